''' <summary>
''' Holds one associate's identity and contact details as trimmed strings, along with ids, a 64-bit
''' privilege value and two flags, and renders them in one of seven layouts chosen by
''' ToStringSelect. The constructor calls InitAssoc to give every field a non-null default; after
''' that each string setter trims its input and the getters trim again on the way out. Nothing is
''' validated, so zero ids and empty names are accepted as they are.
''' </summary>
Public Class scAssociateData
#Region "Constructor"
    'Constructor for scAssociateData.

    Public Sub New()
        ' Every field is set in InitAssoc rather than by initializers, so a later InitAssoc call
        ' puts an existing object back into the state a new one starts in.
        InitAssoc()
    End Sub
    ''' <summary>
    ''' Strings start as empty, not Nothing, because each getter calls Trim on its field; phone and
    ''' extension get placeholder text.
    ''' </summary>
    Public Sub InitAssoc()
        _AssocId = 0
        _AssocEmpId = 0
        _AssocLaborName = ""
        _AssocFirstName = ""
        _AssocLastName = ""
        _AssocLogin = ""
        _AssocNORTALIO = ""
        _AssocUserPriv = 0
        _AssocEmail = ""
        _AssocQCInsp = False
        _AssocActive = False
        _AssocPhone = "(555)555-0100"
        _AssocExt = "x"
        _ToStringSelect = emToStringSelect.NameExt
    End Sub

    'End of constructor for scAssociateData.
#End Region
#Region "Properties"
    Private _AssocId As Integer
    Public Property AssocId() As Integer
        Set(ByVal value As Integer)
            _AssocId = value
        End Set
        Get
            Return _AssocId
        End Get
    End Property

    Private _AssocEmpId As Integer
    Public Property AssocEmpId() As Integer
        Set(ByVal value As Integer)
            _AssocEmpId = value
        End Set
        Get
            Return _AssocEmpId
        End Get
    End Property

    Private _AssocLaborName As String
    Public Property AssocLaborName() As String
        Set(ByVal value As String)
            ' Trims on entry and again in the getter; passing Nothing throws because Trim is
            ' called on it.
            _AssocLaborName = value.Trim
        End Set
        Get
            Return _AssocLaborName.Trim
        End Get
    End Property

    Private _AssocFirstName As String
    Public Property AssocFirstName() As String
        Set(ByVal value As String)
            _AssocFirstName = value.Trim
        End Set
        Get
            Return _AssocFirstName.Trim
        End Get
    End Property

    Private _AssocLastName As String
    Public Property AssocLastName() As String
        Set(ByVal value As String)
            _AssocLastName = value.Trim
        End Set
        Get
            Return _AssocLastName.Trim
        End Get
    End Property

    Private _AssocLogin As String
    Public Property AssocLogin() As String
        Set(ByVal value As String)
            ' Login alone is upper-cased as well as trimmed, so " abc " is stored and read back as
            ' "ABC".
            _AssocLogin = value.Trim.ToUpper
        End Set
        Get
            Return _AssocLogin.Trim
        End Get
    End Property

    Private _AssocNORTALIO As String
    Public Property AssocNORTALIO() As String
        Set(ByVal value As String)
            _AssocNORTALIO = value.Trim
        End Set
        Get
            Return _AssocNORTALIO.Trim
        End Get
    End Property

    ''' <summary>
    ''' Stored as given; this class defines no meaning for its bits.
    ''' </summary>
    Private _AssocUserPriv As Int64
    Public Property AssocUserPriv() As Int64
        Set(ByVal value As Int64)
            _AssocUserPriv = value
        End Set
        Get
            Return _AssocUserPriv
        End Get
    End Property

    Private _AssocEmail As String
    Public Property AssocEmail() As String
        Set(ByVal value As String)
            _AssocEmail = value.Trim
        End Set
        Get
            Return _AssocEmail.Trim
        End Get
    End Property

    Private _AssocQCInsp As Boolean
    Public Property AssocQCInsp() As Boolean
        Set(ByVal value As Boolean)
            _AssocQCInsp = value
        End Set
        Get
            Return _AssocQCInsp
        End Get
    End Property

    Private _AssocActive As Boolean
    Public Property AssocActive() As Boolean
        Set(ByVal value As Boolean)
            _AssocActive = value
        End Set
        Get
            Return _AssocActive
        End Get
    End Property

    Private _AssocPhone As String
    Public Property AssocPhone() As String
        Set(ByVal value As String)
            _AssocPhone = value.Trim
        End Set
        Get
            Return _AssocPhone.Trim
        End Get
    End Property

    Private _AssocExt As String
    Public Property AssocExt() As String
        Set(ByVal value As String)
            _AssocExt = value.Trim
        End Set
        Get
            Return _AssocExt.Trim
        End Get
    End Property

    'it is expected that the individual using the record will know which link
    'they what to use. Since there are a few different ways to identify a record
    Public Enum emToStringSelect
        ''' <summary>
        ''' ToString switches on these numbers; a value outside 0 to 6 in ToStringSelect falls
        ''' through to the NameExt layout.
        ''' </summary>
        NameExt = 0
        EmpIdName = 1
        NORTALIOName = 2
        NameEmail = 3
        LoginName = 4
        LaborName = 5
        BusinessCard = 6
    End Enum

    Public ReadOnly Property AssocName() As String
        Get
            ' Joins the trimmed names with one space, so with only a last name "B" the result is "
            ' B"; ToString trims it again.
            Return _AssocFirstName.Trim & " " & _AssocLastName.Trim
        End Get
    End Property
    Public ReadOnly Property AssocNameExt() As String
        Get
            ' Gives the NameExt text without the final trim, so a new record returns "  - Ext: x"
            ' with two leading spaces, where ToString returns " - Ext: x".
            Return _AssocFirstName.Trim & " " _
                & _AssocLastName.Trim & " - Ext: " _
                & _AssocExt.Trim
        End Get
    End Property

    ''' <summary>
    ''' Defaults to NameExt through InitAssoc and is the only input that changes which ToString
    ''' layout is used.
    ''' </summary>
    Private _ToStringSelect As emToStringSelect
    Public Property ToStringSelect() As emToStringSelect
        Get
            Return _ToStringSelect
        End Get
        Set(ByVal value As emToStringSelect)
            _ToStringSelect = value
        End Set
    End Property

    'End of properties for scAssociateData.
#End Region
#Region "Methods"

    ''' <summary>
    ''' Builds the string fresh from the getters on every call, so the output tracks later edits.
    ''' </summary>
    Public Overrides Function ToString() As String
        Select Case _ToStringSelect
            Case emToStringSelect.NameExt
                Dim str As String
                str = AssocName.Trim _
                    & " - Ext: " _
                    & AssocExt.Trim
                Return str
            Case emToStringSelect.EmpIdName
                Dim str As String
                ' The Integer id is turned into text by &, so id 42 with name "A B" gives "42 - A
                ' B"; an unset id shows as 0.
                str = AssocEmpId _
                    & " - " _
                    & AssocName.Trim
                Return str
            Case emToStringSelect.NORTALIOName
                Dim str As String
                str = AssocNORTALIO _
                    & " - " _
                    & AssocName.Trim
                Return str
            Case emToStringSelect.NameEmail
                Dim str As String
                str = AssocName.Trim _
                    & " - Email: " _
                    & AssocEmail.Trim
                Return str
            Case emToStringSelect.LoginName
                Dim str As String
                str = AssocLogin _
                    & " - " _
                    & AssocName.Trim
                Return str
            Case emToStringSelect.LaborName
                Dim str As String
                str = AssocLaborName _
                    & " - " _
                    & AssocName.Trim
                Return str
            Case emToStringSelect.BusinessCard
                Dim str As String
                ' The literal " x" comes before the extension, so the default "x" prints as "xx"
                ' and a new record reads " - Phone: " then the default phone, then " xx - Email:
                ' ".
                str = AssocName.Trim _
                    & " - Phone: " _
                    & AssocPhone.Trim _
                    & " x" _
                    & AssocExt.Trim _
                    & " - Email: " _
                    & AssocEmail.Trim
                Return str
            ' Reached only when ToStringSelect holds an unnamed number, since each named value has
            ' its own Case; output matches NameExt.
            Case Else
                Dim str As String
                str = AssocName.Trim _
                    & " - Ext: " _
                    & AssocExt.Trim
                Return str
        End Select

    End Function
    'End of methods for associate data.
#End Region
End Class
