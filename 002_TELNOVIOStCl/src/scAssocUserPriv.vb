''' <summary>
''' Combines an associate's identity and contact fields with the privilege fields it inherits from
''' scUserPriv, in one object. InitAssoc gives every associate field a non-null default, the string
''' setters trim, and ToString picks one of seven layouts from ToStringSelect. AssocData and
''' UserPriv move values to and from scAssociateData and scUserPriv as new, separate objects, so a
''' record read in either shape can be merged here and split out again.
''' </summary>
Public Class scAssocUserPriv
    Inherits scUserPriv

#Region "Constructor"
    'Constructor for scAssocUserPriv.

    Public Sub New()
        ' The base scUserPriv fields get their own initial values before this runs; InitAssoc
        ' touches only the associate half.
        InitAssoc()
    End Sub
    ''' <summary>
    ''' Public, so a caller can also use it to blank an existing record; strings start as empty
    ''' rather than Nothing because every string getter calls Trim on its field.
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
        ' Phone and extension get placeholder text instead of empty strings, so a new record's
        ' NameExt output is " - Ext: x".
        _AssocPhone = "(555)555-0100"
        _AssocExt = "x"
        _ToStringSelect = emToStringSelect.NameExt
    End Sub

    'End of constructor for scAssocUserPriv.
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
            ' Like the other string setters, this trims on entry and the getter trims again;
            ' passing Nothing throws because Trim is called on it.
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
            ' Login is the only field upper-cased on entry, so " abc " is stored as "ABC"; values
            ' filled through AssocData skip this setter and keep whatever case the source returns.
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
    ''' A single 64-bit privilege value kept apart from the three inherited UserPriv words; nothing
    ''' here keeps them in step.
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
        ''' These numbers are what ToString switches on; a value outside 0 to 6 stored in
        ''' ToStringSelect falls through to the NameExt layout.
        ''' </summary>
        NameExt = 0
        EmpIdName = 1
        NORTALIOName = 2
        NameEmail = 3
        LoginName = 4
        LaborName = 5
        BusinessCard = 6
    End Enum

    ''' <summary>
    ''' Joins the trimmed names with one space, so with only a last name "B" the result is " B";
    ''' ToString trims it again.
    ''' </summary>
    Public ReadOnly Property AssocName() As String
        Get
            Return _AssocFirstName.Trim & " " & _AssocLastName.Trim
        End Get
    End Property
    ''' <summary>
    ''' Gives the NameExt text without the final trim, so with both names empty and the default
    ''' extension it returns "  - Ext: x" with two leading spaces.
    ''' </summary>
    Public ReadOnly Property AssocNameExt() As String
        Get
            Return _AssocFirstName.Trim & " " _
                & _AssocLastName.Trim & " - Ext: " _
                & _AssocExt.Trim
        End Get
    End Property

    Public Property AssocData() As scAssociateData
        Set(ByVal value As scAssociateData)
            ' Copies straight into the backing fields, bypassing this class's setters; the source
            ' getters have already trimmed each string. ToStringSelect is not copied, and a
            ' Nothing value throws on the first line.
            _AssocId = value.AssocId
            _AssocEmpId = value.AssocEmpId
            _AssocLaborName = value.AssocLaborName
            _AssocFirstName = value.AssocFirstName
            _AssocLastName = value.AssocLastName
            _AssocLogin = value.AssocLogin
            _AssocNORTALIO = value.AssocNORTALIO
            _AssocUserPriv = value.AssocUserPriv
            _AssocEmail = value.AssocEmail
            _AssocQCInsp = value.AssocQCInsp
            _AssocActive = value.AssocActive
            _AssocPhone = value.AssocPhone
            _AssocExt = value.AssocExt
        End Set
        Get
            ' Returns a new scAssociateData on each read, so changing it does not alter this
            ' record; its ToStringSelect is the NameExt default from its own constructor, not this
            ' object's choice.
            Dim assocInfo As New scAssociateData
            assocInfo.AssocId = _AssocId
            assocInfo.AssocEmpId = _AssocEmpId
            assocInfo.AssocLaborName = _AssocLaborName
            assocInfo.AssocFirstName = _AssocFirstName
            assocInfo.AssocLastName = _AssocLastName
            assocInfo.AssocLogin = _AssocLogin
            assocInfo.AssocNORTALIO = _AssocNORTALIO
            assocInfo.AssocUserPriv = _AssocUserPriv
            assocInfo.AssocEmail = _AssocEmail
            assocInfo.AssocQCInsp = _AssocQCInsp
            assocInfo.AssocActive = _AssocActive
            assocInfo.AssocPhone = _AssocPhone
            assocInfo.AssocExt = _AssocExt
            Return assocInfo
        End Get
    End Property

    Public Property UserPriv() As scUserPriv
        Set(ByVal value As scUserPriv)
            ' AssocId here is this class's own property, which hides the one declared on
            ' scUserPriv, so the id goes into this class's _AssocId and the base field keeps its
            ' value.
            AssocId = value.AssocId
            ' The remaining eight members are the inherited ones, so these lines overwrite this
            ' object's privilege words, description, history and update stamp with the source's
            ' values.
            UserPriv01 = value.UserPriv01
            UserPriv02 = value.UserPriv02
            UserPriv03 = value.UserPriv03
            UserPrivDesc = value.UserPrivDesc
            UserPrivHistory = value.UserPrivHistory
            UserPrivId = value.UserPrivId
            UserPrivUpdatedDt = value.UserPrivUpdatedDt
            UserPrivUpdatedLogin = value.UserPrivUpdatedLogin
        End Set
        Get
            ' Builds a detached scUserPriv; its AssocId comes from this class's own AssocId, the
            ' same field AssocData fills.
            Dim priv As New scUserPriv
            priv.AssocId = AssocId
            priv.UserPriv01 = UserPriv01
            priv.UserPriv02 = UserPriv02
            priv.UserPriv03 = UserPriv03
            priv.UserPrivDesc = UserPrivDesc
            priv.UserPrivHistory = UserPrivHistory
            priv.UserPrivId = UserPrivId
            priv.UserPrivUpdatedDt = UserPrivUpdatedDt
            priv.UserPrivUpdatedLogin = UserPrivUpdatedLogin
            Return priv
        End Get
    End Property

    ''' <summary>
    ''' Defaults to NameExt through InitAssoc; it is the only input that changes which ToString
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
#End Region

#Region "Methods"
    ''' <summary>
    ''' Builds the text fresh from the current getters on every call, so later edits show up at
    ''' once.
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
                ' AssocEmpId is an Integer turned into text by &, so id 42 with name "A B" gives
                ' "42 - A B"; an unset id shows as 0.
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
                ' Login is already upper-case and trimmed, so "ABC" with name "A B" gives "ABC - A
                ' B".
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
                ' The literal " x" comes before the extension, so the default extension "x" shows
                ' as "xx" and a new record reads " - Phone: " then the default phone, then " xx -
                ' Email: ".
                str = AssocName.Trim _
                    & " - Phone: " _
                    & AssocPhone.Trim _
                    & " x" _
                    & AssocExt.Trim _
                    & " - Email: " _
                    & AssocEmail.Trim
                Return str
            ' Reached only when ToStringSelect holds a number the enum does not name, since each
            ' named value has its own Case; output matches NameExt.
            Case Else
                Dim str As String
                str = AssocName.Trim _
                    & " - Ext: " _
                    & AssocExt.Trim
                Return str
        End Select

    End Function
#End Region

End Class
