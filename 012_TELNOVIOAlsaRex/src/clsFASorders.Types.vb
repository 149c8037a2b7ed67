' Nested data types of clsFASorders that only hold state: their members are properties over
' private fields plus two computed totals, and none of them queries a database or calls outside
' code. scOrderFas bundles one order's three records, and scFASFAB keeps open and completed orders
' apart, each side with its own hashtable, list of scOrderFas and scFABSummary counters.
' scFABSummary stores integer counters and derives two totals from them on every read.
' scUpdProgress pairs an emUpdateProgType with a status string.
Imports ZALVITRO.StCl
Imports ZALVITRO.StCl.clsDimensions
Imports ZALVITRO.Sqldb
Imports System.Data.SqlClient
Imports ZALVITRO.BWT2
Imports ZALVITRO.DB2
Imports ZALVITRO.AppInterfaces
Imports SE0085.BdBc
Imports TELNOVIO.StCl
Imports Appl = TELNOVIO.Q2CdB.clsGlobal

Partial Public Class clsFASorders

    ''' <summary>
    ''' Groups the three records of one order so they travel as a single object.
    ''' </summary>
    Public Class scOrderFas
        Private _OrderData As scOrderData
        Private _OrdFASExt As scOrdFASExt
        Private _OrdFASExtDtl As scOrdFASExtDtl

        ''' <summary>
        ''' Creating all three parts here means a new instance never starts with Nothing in any
        ''' part, though the setters below accept any value, including Nothing.
        ''' </summary>
        Public Sub New()
            _OrderData = New scOrderData
            _OrdFASExt = New scOrdFASExt
            _OrdFASExtDtl = New scOrdFASExtDtl
        End Sub

        Public Property OrderData() As scOrderData
            Get
                Return _OrderData
            End Get
            Set(ByVal value As scOrderData)
                _OrderData = value
            End Set
        End Property

        Public Property OrdFASExt() As scOrdFASExt
            Get
                Return _OrdFASExt
            End Get
            Set(ByVal value As scOrdFASExt)
                _OrdFASExt = value
            End Set
        End Property

        Public Property OrdFASExtDtl() As scOrdFASExtDtl
            Get
                Return _OrdFASExtDtl
            End Get
            Set(ByVal value As scOrdFASExtDtl)
                _OrdFASExtDtl = value
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Open and completed orders are kept in two parallel sets of hashtable, list and summary, and
    ''' nothing in this class ties an entry in one to an entry in the other.
    ''' </summary>
    Public Class scFASFAB
        ''' <summary>
        ''' Every collection and summary is created at declaration, so a fresh instance exposes
        ''' empty containers rather than Nothing.
        ''' </summary>
        Private _OpenOrdersHash As New Hashtable
        Private _CompOrdersHash As New Hashtable
        Private _OpenOrderFas As New List(Of scOrderFas)
        Private _CompOrderFas As New List(Of scOrderFas)
        ''' <summary>
        ''' Both summaries start with every counter at zero because each field in scFABSummary is
        ''' initialised to 0.
        ''' </summary>
        Private _OpenFABSummary As New scFABSummary
        Private _CompFABSummary As New scFABSummary

        ''' <summary>
        ''' The setter swaps the whole Hashtable, so code still holding the previous instance keeps
        ''' reading the old contents.
        ''' </summary>
        Public Property OpenOrdersHash() As Hashtable
            Get
                Return _OpenOrdersHash
            End Get
            Set(ByVal value As Hashtable)
                _OpenOrdersHash = value
            End Set
        End Property

        Public Property CompOrdersHash() As Hashtable
            Get
                Return _CompOrdersHash
            End Get
            Set(ByVal value As Hashtable)
                _CompOrdersHash = value
            End Set
        End Property

        ''' <summary>
        ''' Assigning a new list replaces it outright; entries are not merged with the current list.
        ''' </summary>
        Public Property OpenOrderFas() As List(Of scOrderFas)
            Get
                Return _OpenOrderFas
            End Get
            Set(ByVal value As List(Of scOrderFas))
                _OpenOrderFas = value
            End Set
        End Property

        Public Property CompOrderFas() As List(Of scOrderFas)
            Get
                Return _CompOrderFas
            End Get
            Set(ByVal value As List(Of scOrderFas))
                _CompOrderFas = value
            End Set
        End Property

        Public Property OpenFABSummary() As scFABSummary
            Get
                Return _OpenFABSummary
            End Get
            Set(ByVal value As scFABSummary)
                _OpenFABSummary = value
            End Set
        End Property

        Public Property CompFABSummary() As scFABSummary
            Get
                Return _CompFABSummary
            End Get
            Set(ByVal value As scFABSummary)
                _CompFABSummary = value
            End Set
        End Property

    End Class
    ''' <summary>
    ''' Each counter is independent, and the two read-only totals are computed from the fields on
    ''' each read, so they cannot fall out of step with the counters.
    ''' </summary>
    Public Class scFABSummary

        Private _158FRAN As Integer = 0
        Private _158CBUS As Integer = 0

        Private _114EMK As Integer = 0

        Private _114SKR As Integer = 0

        Private _114AMA42 As Integer = 0

        Private _11550TON As Integer = 0

        Private _115SHR51 As Integer = 0

        Private _11548X48 As Integer = 0
        Private _11596X48 As Integer = 0

        Private _115AMA51 As Integer = 0

        Private _115PERM As Integer = 0

        Private _118TECH As Integer = 0

        Private _118BRK81 As Integer = 0

        Public Property WC158Fran() As Integer
            Get
                Return _158FRAN
            End Get
            Set(ByVal value As Integer)
                _158FRAN = value
            End Set
        End Property

        Public Property WC158CBUS() As Integer
            Get
                Return _158CBUS
            End Get
            Set(ByVal value As Integer)
                _158CBUS = value
            End Set
        End Property

        Public Property WC114EMK() As Integer
            Get
                Return _114EMK
            End Get
            Set(ByVal value As Integer)
                _114EMK = value
            End Set
        End Property

        Public Property WC114SKR() As Integer
            Get
                Return _114SKR
            End Get
            Set(ByVal value As Integer)
                _114SKR = value
            End Set
        End Property

        ''' <summary>
        ''' Sums exactly two counters, so with WC114EMK = 3 and WC114SKR = 4 it returns 7;
        ''' WC114AMA42 is not part of it.
        ''' </summary>
        Public ReadOnly Property WCEMKTotal() As Integer
            Get
                Return _114EMK + _114SKR
            End Get
        End Property

        Public Property WC114AMA42() As Integer
            Get
                Return _114AMA42
            End Get
            Set(ByVal value As Integer)
                _114AMA42 = value
            End Set
        End Property

        Public Property WC11550TON() As Integer
            Get
                Return _11550TON
            End Get
            Set(ByVal value As Integer)
                _11550TON = value
            End Set
        End Property


        Public Property WC115SHR51() As Integer
            Get
                Return _115SHR51
            End Get
            Set(ByVal value As Integer)
                _115SHR51 = value
            End Set
        End Property

        Public Property WC11548X48() As Integer
            Get
                Return _11548X48
            End Get
            Set(ByVal value As Integer)
                _11548X48 = value
            End Set
        End Property

        Public Property WC11596X48() As Integer
            Get
                Return _11596X48
            End Get
            Set(ByVal value As Integer)
                _11596X48 = value
            End Set
        End Property

        Public Property WC115AMA51() As Integer
            Get
                Return _115AMA51
            End Get
            Set(ByVal value As Integer)
                _115AMA51 = value
            End Set
        End Property

        Public Property WC115PERM() As Integer
            Get
                Return _115PERM
            End Get
            Set(ByVal value As Integer)
                _115PERM = value
            End Set
        End Property

        Public Property WC118TECH() As Integer
            Get
                Return _118TECH
            End Get
            Set(ByVal value As Integer)
                _118TECH = value
            End Set
        End Property


        Public Property WC118BRK81() As Integer
            Get
                Return _118BRK81
            End Get
            Set(ByVal value As Integer)
                _118BRK81 = value
            End Set
        End Property

        ''' <summary>
        ''' Adds five counters and leaves out WC11550TON, WC115SHR51, WC114AMA42, WC118BRK81 and
        ''' both 158 counters; with values 1, 2, 3, 4, 5 the result is 15. Under Visual Basic's
        ''' default overflow checking, a sum past Integer.MaxValue throws OverflowException.
        ''' </summary>
        Public ReadOnly Property WCAmadaTotal() As Integer
            Get
                Return _11548X48 + _11596X48 + _115AMA51 + _115PERM + _118TECH
            End Get
        End Property

    End Class
    ''' <summary>
    ''' Carries one progress message made of an update kind and its status text.
    ''' </summary>
    Public Class scUpdProgress

        ''' <summary>
        ''' Leaves both fields at their initialised values, emUpdateProgType.OrderInfo and an empty
        ''' string.
        ''' </summary>
        Public Sub New()
        End Sub

        ''' <summary>
        ''' Field initialisers run before this body, so the arguments overwrite the defaults;
        ''' UpdStatus is stored as given, so passing Nothing leaves Nothing rather than "".
        ''' </summary>
        Public Sub New(ByVal UpdType As emUpdateProgType, ByVal UpdStatus As String)
            _UpdateType = UpdType
            _UpdateStatus = UpdStatus
        End Sub

        ''' <summary>
        ''' OrderInfo is the value only when the parameterless constructor is used or the property
        ''' is never set.
        ''' </summary>
        Private _UpdateType As emUpdateProgType = emUpdateProgType.OrderInfo
        Public Property UpdateType() As emUpdateProgType
            Get
                Return _UpdateType
            End Get

            Set(ByVal value As emUpdateProgType)
                _UpdateType = value
            End Set
        End Property

        ''' <summary>
        ''' Starts as an empty string, so readers see "" rather than Nothing unless a caller assigns
        ''' Nothing.
        ''' </summary>
        Private _UpdateStatus As String = ""
        Public Property UpdateStatus() As String
            Get
                Return _UpdateStatus
            End Get

            Set(ByVal value As String)
                _UpdateStatus = value
            End Set
        End Property
    End Class

End Class
