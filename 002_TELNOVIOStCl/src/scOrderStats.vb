''' <summary>
''' Holds one set of verification results tied to an integer identifier. The constructor calls
''' initOrderData, which sets every field back to its default. Callers can call it again later to
''' clear an instance for reuse instead of creating a new one.
''' </summary>
Public Class scOrderStats


  Public Sub New()

    initOrderData()

  End Sub

  Private _OrdSectsId As Integer = 0
  Private _AreaVerification As Boolean = False
  ''' <summary>
  ''' Int16 caps the count at 32767.
  ''' </summary>
  Private _AreaVerNonConfCount As Int16 = 0
  Private _ProdVerId As Integer = 0
  Private _ProdVerComments As String = ""

  ''' <summary>
  ''' Repeats the field initializers' values; any field added to the class needs a matching line
  ''' here, or reusing an instance carries the old value forward.
  ''' </summary>
  Public Sub initOrderData()

    _OrdSectsId = 0
    _AreaVerification = False
    _AreaVerNonConfCount = 0
    _ProdVerId = 0
    _ProdVerComments = ""

  End Sub

  Public Property OrdSectsId As Integer
    Get
      Return _OrdSectsId
    End Get
    Set(ByVal Value As Integer)
      _OrdSectsId = Value
    End Set
  End Property

  Public Property AreaVerification As Boolean
    Get
      Return _AreaVerification
    End Get
    Set(ByVal Value As Boolean)
      _AreaVerification = Value
    End Set
  End Property

  Public Property AreaVerNonConfCount As Int16
    Get
      Return _AreaVerNonConfCount
    End Get
    Set(ByVal Value As Int16)
      _AreaVerNonConfCount = Value
    End Set
  End Property

  ''' <summary>
  ''' The public name differs from the backing field _ProdVerId, but both refer to the same value.
  ''' </summary>
  Public Property ProdVerificationId As Integer
    Get
      Return _ProdVerId
    End Get
    Set(ByVal Value As Integer)
      _ProdVerId = Value
    End Set
  End Property

  Public Property ProdVerificationComments As String
    Get
      Return _ProdVerComments
    End Get
    Set(ByVal Value As String)
      _ProdVerComments = Value
    End Set
  End Property


End Class
