''' <summary>
''' Describes one routing step: an identifier, the work center and the next one, a run time, and
''' scheduled and actual start and finish times. All members are plain properties except ToString.
''' ToString makes the object show as its work center name wherever it is converted to text.
''' </summary>
Public Class scSectionsRoutingInfo

  Private _RoutingId As Integer = 0
  Private _RoutingWorkCenter As String = ""
  ''' <summary>
  ''' Holds the next work center as a plain string, not as a reference to another instance.
  ''' </summary>
  Private _RoutingNextWorkCtr As String = ""
  ''' <summary>
  ''' Stored as a whole number.
  ''' </summary>
  Private _RoutingRunTimeMin As Integer = 0
  ''' <summary>
  ''' The scheduled and actual pairs all start at the same default converted from a string literal,
  ''' so until they are set they compare equal and any duration computed from them is zero.
  ''' </summary>
  Private _RoutingSchStartDt As DateTime = "01/01/1901"
  Private _RoutingSchFinishDt As DateTime = "01/01/1901"
  Private _RoutingActStartDt As DateTime = "01/01/1901"
  Private _RoutingActFinishDt As DateTime = "01/01/1901"

  Public Property RoutingId As Integer
    Get
      Return _RoutingId
    End Get
    Set(ByVal Value As Integer)
      _RoutingId = Value
    End Set
  End Property

  Public Property RoutingWorkCenter As String
    Get
      Return _RoutingWorkCenter
    End Get
    Set(ByVal Value As String)
      _RoutingWorkCenter = Value
    End Set
  End Property

  Public Property RoutingNextWorkCtr As String
    Get
      Return _RoutingNextWorkCtr
    End Get
    Set(ByVal Value As String)
      _RoutingNextWorkCtr = Value
    End Set
  End Property

  Public Property RoutingRunTimeMin As Integer
    Get
      Return _RoutingRunTimeMin
    End Get
    Set(ByVal Value As Integer)
      _RoutingRunTimeMin = Value
    End Set
  End Property

  Public Property RoutingSchStartDt As DateTime
    Get
      Return _RoutingSchStartDt
    End Get
    Set(ByVal Value As DateTime)
      _RoutingSchStartDt = Value
    End Set
  End Property

  Public Property RoutingSchFinishDt As DateTime
    Get
      Return _RoutingSchFinishDt
    End Get
    Set(ByVal Value As DateTime)
      _RoutingSchFinishDt = Value
    End Set
  End Property

  Public Property RoutingActStartDt As DateTime
    Get
      Return _RoutingActStartDt
    End Get
    Set(ByVal Value As DateTime)
      _RoutingActStartDt = Value
    End Set
  End Property

  Public Property RoutingActFinishDt As DateTime
    Get
      Return _RoutingActFinishDt
    End Get
    Set(ByVal Value As DateTime)
      _RoutingActFinishDt = Value
    End Set
  End Property

  ''' <summary>
  ''' Returns only the work center, which may be empty; list controls and string formatting that
  ''' call ToString show this text instead of the type name.
  ''' </summary>
  Public Overrides Function ToString() As String

    Return _RoutingWorkCenter

  End Function


End Class
