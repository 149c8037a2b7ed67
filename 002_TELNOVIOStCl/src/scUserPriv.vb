''' <summary>
''' Holds one privilege record for an associate: two ids, three 64-bit privilege words, a
''' description, history text, and who last changed it and when. Every field has an initializer, so
''' strings are empty and numbers zero on a new object; nothing is validated.
''' </summary>
Public Class scUserPriv
#Region "Properties"
    Private _UserPrivId As Integer = 0
    ''' <summary>
    ''' Properties with no access modifier are Public in Visual Basic, so every property here is
    ''' open to callers.
    ''' </summary>
    Property UserPrivId() As Integer
        Set(ByVal value As Integer)
            _UserPrivId = value
        End Set
        Get
            Return _UserPrivId
        End Get
    End Property

    Private _AssocId As Integer = 0
    Property AssocId() As Integer
        Set(ByVal value As Integer)
            _AssocId = value
        End Set
        Get
            Return _AssocId
        End Get
    End Property

    ''' <summary>
    ''' The three privilege words are stored as given; this class gives no meaning to their bits.
    ''' </summary>
    Private _UserPriv01 As Int64 = 0
    Property UserPriv01() As Int64
        Set(ByVal value As Int64)
            _UserPriv01 = value
        End Set
        Get
            Return _UserPriv01
        End Get
    End Property

    Private _UserPriv02 As Int64 = 0
    Property UserPriv02() As Int64
        Set(ByVal value As Int64)
            _UserPriv02 = value
        End Set
        Get
            Return _UserPriv02
        End Get
    End Property

    Private _UserPriv03 As Int64 = 0
    Property UserPriv03() As Int64
        Set(ByVal value As Int64)
            _UserPriv03 = value
        End Set
        Get
            Return _UserPriv03
        End Get
    End Property

    Private _UserPrivDesc As String = ""
    Property UserPrivDesc() As String
        Set(ByVal value As String)
            _UserPrivDesc = value
        End Set
        Get
            Return _UserPrivDesc
        End Get
    End Property

    Private _UserPrivUpdatedLogin As String = ""
    Property UserPrivUpdatedLogin() As String
        Set(ByVal value As String)
            _UserPrivUpdatedLogin = value
        End Set
        Get
            Return _UserPrivUpdatedLogin
        End Get
    End Property

    ''' <summary>
    ''' The literal is converted to a Date when the object is created, so an unset record carries
    ''' that fixed early date instead of Date.MinValue.
    ''' </summary>
    Private _UserPrivUpdatedDt As Date = "01/01/1901"
    Property UserPrivUpdatedDt() As Date
        Set(ByVal value As Date)
            _UserPrivUpdatedDt = value
        End Set
        Get
            Return _UserPrivUpdatedDt
        End Get
    End Property

    ''' <summary>
    ''' Plain text with no length limit or formatting applied here.
    ''' </summary>
    Private _UserPrivHistory As String = ""
    Property UserPrivHistory() As String
        Set(ByVal value As String)
            _UserPrivHistory = value
        End Set
        Get
            Return _UserPrivHistory
        End Get
    End Property
#End Region
End Class
