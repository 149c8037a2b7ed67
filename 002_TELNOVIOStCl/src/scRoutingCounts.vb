''' <summary>
''' Holds per-work-center counts together with a reporting window and a flag, all as plain
''' properties. Each new instance computes its own default window from the current day when it is
''' created. Two instances created on different days therefore get different defaults.
''' </summary>
Public Class scRoutingCounts

  Private _RoutingWorkCenter As String = ""

  ''' <summary>
  ''' The three counts are Int16, so none of them can hold more than 32767.
  ''' </summary>
  Private _RoutingCompletions As Int16 = 0
  Private _RoutingBackLog As Int16 = 0
  Private _RoutingWIP As Int16 = 0

  ''' <summary>
  ''' The date is joined to a time string, and the result is converted back to DateTime. The default
  ''' window runs from yesterday at 06:00:00 AM to today at 05:59:59 AM. That is one second short of
  ''' 24 hours, so consecutive daily windows do not overlap.
  ''' </summary>
  Private _RoutingStartDt As DateTime = Today.AddDays(-1) & " 06:00:00 AM"
  Private _RoutingFinishDt As DateTime = Today & " 05:59:59 AM"
  ''' <summary>
  ''' Starts False; no code in this class reads it.
  ''' </summary>
  Private _ShippedOnly As Boolean = False

  Public Property RoutingWorkCenter As String
    Get
      Return _RoutingWorkCenter
    End Get
    Set(ByVal Value As String)
      _RoutingWorkCenter = Value
    End Set
  End Property

  Public Property RoutingCompletions As Int16
    Get
      Return _RoutingCompletions
    End Get
    Set(ByVal Value As Int16)
      _RoutingCompletions = Value
    End Set
  End Property

  Public Property RoutingBacklog As Int16
    Get
      Return _RoutingBackLog
    End Get
    Set(ByVal Value As Int16)
      _RoutingBackLog = Value
    End Set
  End Property

  Public Property RoutingWIP As Int16
    Get
      Return _RoutingWIP
    End Get
    Set(ByVal Value As Int16)
      _RoutingWIP = Value
    End Set
  End Property

  Public Property RoutingStartDt As DateTime
    Get
      Return _RoutingStartDt
    End Get
    Set(ByVal Value As DateTime)
      _RoutingStartDt = Value
    End Set
  End Property

  Public Property RoutingFinishDt As DateTime
    Get
      Return _RoutingFinishDt
    End Get
    Set(ByVal Value As DateTime)
      _RoutingFinishDt = Value
    End Set
  End Property

  Public Property ShippedOnly As Boolean
    Get
      Return _ShippedOnly
    End Get
    Set(ByVal value As Boolean)
      _ShippedOnly = value
    End Set
  End Property

End Class
