''' <summary>
''' Holds the details of one order line: its ids, line number, quantity, SS and SL codes, its
''' target, ship, shipped and assembly-start dates, and a shipped flag. Every value is a plain read
''' and write except the shipped flag, which is exposed in two forms over one field.
''' </summary>
Public Class scOrderLinesInfo

    Private _OrderLineId As Integer = 0
    Private _AssemLineId As Integer = 0
    Private _OrderLineNum As String = ""
    Private _OrderLineQty As Integer = 0
    Private _OrderLineSS As String = ""
    Private _OrderLineSL As String = ""
    ''' <summary>
    ''' The date fields start at a fixed early value parsed by CDate, and it differs from the
    ''' default used in scMESUpdateFull, so an unset date here does not equal an unset date there.
    ''' </summary>
    Private _OrderLineTargetDt As Date = CDate("01/01/1901")
    Private _OrderLineShipDt As Date = CDate("01/01/1901")
    Private _OrderLineShippedDt As Date = CDate("01/01/1901")
    Private _OrderLineShipped As Boolean = False
    Private _OrderLineAssyStartDt As Date = CDate("01/01/1901")

    Public Property OrderLineId() As Integer
        Get
            Return _OrderLineId
        End Get
        Set(ByVal Value As Integer)
            _OrderLineId = Value
        End Set
    End Property

    Public Property AssemblyLineId() As Integer
        Get
            Return _AssemLineId
        End Get
        Set(ByVal Value As Integer)
            _AssemLineId = Value
        End Set
    End Property

    Public Property OrderLineNum() As String
        Get
            Return _OrderLineNum
        End Get
        Set(ByVal Value As String)
            _OrderLineNum = Value
        End Set
    End Property

    Public Property OrderLineQty() As Integer
        Get
            Return _OrderLineQty
        End Get
        Set(ByVal Value As Integer)
            _OrderLineQty = Value
        End Set
    End Property

    Public Property OrderLineSS() As String
        Get
            Return _OrderLineSS
        End Get
        Set(ByVal Value As String)
            _OrderLineSS = Value
        End Set
    End Property

    Public Property OrderLineSL() As String
        Get
            Return _OrderLineSL
        End Get
        Set(ByVal Value As String)
            _OrderLineSL = Value
        End Set
    End Property

    Public Property OrderLineTargetDt() As Date
        Get
            Return _OrderLineTargetDt
        End Get
        Set(ByVal Value As Date)
            _OrderLineTargetDt = Value
        End Set
    End Property

    Public Property OrderLineShipDt() As Date
        Get
            Return _OrderLineShipDt
        End Get
        Set(ByVal Value As Date)
            _OrderLineShipDt = Value
        End Set
    End Property

    Public Property OrderLineShippedDt() As Date
        Get
            Return _OrderLineShippedDt
        End Get
        Set(ByVal Value As Date)
            _OrderLineShippedDt = Value
        End Set
    End Property

    ''' <summary>
    ''' Byte view of _OrderLineShipped, returning 1 or 0. On write, any non-zero value such as 2 or
    ''' 255 counts as shipped and only 0 clears it. The field is shared with OrderLineShippedbln, so
    ''' either form can be set and the other read.
    ''' </summary>
    Public Property OrderLineShipped() As Byte
        Get
            If _OrderLineShipped = True Then
                Return 1
            Else
                Return 0
            End If
        End Get
        Set(ByVal Value As Byte)
            If Value > 0 Then
                _OrderLineShipped = True
            Else
                _OrderLineShipped = False
            End If
        End Set
    End Property

    ''' <summary>
    ''' Boolean view of the same flag, for callers that do not need the 0/1 form.
    ''' </summary>
    Public Property OrderLineShippedbln() As Boolean
        Get
            Return _OrderLineShipped
        End Get
        Set(ByVal Value As Boolean)
            _OrderLineShipped = Value
        End Set
    End Property

    Public Property OrderLineAssyStartDt() As Date
        Get
            Return _OrderLineAssyStartDt
        End Get
        Set(ByVal Value As Date)
            _OrderLineAssyStartDt = Value
        End Set
    End Property

End Class
