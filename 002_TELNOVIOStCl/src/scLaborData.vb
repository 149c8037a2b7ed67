''' <summary>
''' Holds one labor record as a set of read/write properties, each backed by a private field with no
''' checks or conversions, so any value a caller assigns is returned unchanged. The identifying
''' strings start as a single space rather than empty. The two dates start at a fixed default
''' converted from a string literal, and both time counts start at zero, so a record that was never
''' filled still returns those values.
''' </summary>
Public Class scLaborData

  ''' <summary>
  ''' Text fields default to one space, so a caller testing for an empty string will not see an
  ''' unfilled record as empty.
  ''' </summary>
  Private _FactoryOrder As String = " "
  Private _LineItem As String = " "
  Private _SLNumber As String = " "
  Private _SSNumber As String = " "
  Private _Section As Integer = 0
  Private _ProductionOrder As String = " "
  Private _WorkCenter As String = " "
  Private _OperatorName As String = " "
  ''' <summary>
  ''' The string literal is converted to DateTime when each instance is created; StartDate and
  ''' EndDate share the same default, so the span between them is zero until either one is set.
  ''' </summary>
  Private _StartDate As DateTime = "01/01/2000"
  Private _EndDate As DateTime = "01/01/2000"
  ''' <summary>
  ''' Whole-number counts with no unit enforced here; the two are stored independently and nothing
  ''' in this class compares them.
  ''' </summary>
  Private _ActualTime As Integer = 0
  Private _StandardTime As Integer = 0

  Public Property FactoryOrder As String
    Get
      Return _FactoryOrder
    End Get
    Set(ByVal Value As String)
      _FactoryOrder = Value
    End Set
  End Property

  Public Property LineItem As String
    Get
      Return _LineItem
    End Get
    Set(ByVal Value As String)
      _LineItem = Value
    End Set
  End Property

  Public Property SLNumber As String
    Get
      Return _SLNumber
    End Get
    Set(ByVal Value As String)
      _SLNumber = Value
    End Set
  End Property

  Public Property SSNumber As String
    Get
      Return _SSNumber
    End Get
    Set(ByVal Value As String)
      _SSNumber = Value
    End Set
  End Property

  Public Property Section As Integer
    Get
      Return _Section
    End Get
    Set(ByVal Value As Integer)
      _Section = Value
    End Set
  End Property

  Public Property ProductionOrder As String
    Get
      Return _ProductionOrder
    End Get
    Set(ByVal Value As String)
      _ProductionOrder = Value
    End Set
  End Property

  Public Property WorkCenter As String
    Get
      Return _WorkCenter
    End Get
    Set(ByVal Value As String)
      _WorkCenter = Value
    End Set
  End Property

  Public Property OperatorName As String
    Get
      Return _OperatorName
    End Get
    Set(ByVal Value As String)
      _OperatorName = Value
    End Set
  End Property

  Public Property StartDate As DateTime
    Get
      Return _StartDate
    End Get
    Set(ByVal Value As DateTime)
      _StartDate = Value
    End Set
  End Property

  Public Property EndDate As DateTime
    Get
      Return _EndDate
    End Get
    Set(ByVal Value As DateTime)
      _EndDate = Value
    End Set
  End Property

  Public Property ActualTime As Integer
    Get
      Return _ActualTime
    End Get
    Set(ByVal Value As Integer)
      _ActualTime = Value
    End Set
  End Property

  Public Property StandardTime As Integer
    Get
      Return _StandardTime
    End Get
    Set(ByVal Value As Integer)
      _StandardTime = Value
    End Set
  End Property


End Class
