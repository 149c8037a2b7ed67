''' <summary>
''' Carries one voucher's identifiers, start and end times and two minute counts as plain properties
''' with no validation, so the class only passes values between whatever code reads and writes them.
''' </summary>
Public Class scLaborVouchersInfo

  ''' <summary>
  ''' Both identifiers start at zero, and the two dates start at the same default converted from a
  ''' string literal, so an unfilled instance reports a zero-length interval.
  ''' </summary>
  Private _LaborVohId As Integer = 0
  Private _LaborVohOperId As Integer = 0
  Private _LaborVohStartDt As DateTime = "01/01/1901"
  Private _LaborVohEndDt As DateTime = "01/01/1901"
  ''' <summary>
  ''' Both minute counts are stored as Integer, so no fractional minutes are kept.
  ''' </summary>
  Private _LaborVohActualMin As Integer = 0
  Private _LaborVohStandardMin As Integer = 0

  Public Property LaborVohId As Integer
    Get
      Return _LaborVohId
    End Get
    Set(ByVal Value As Integer)
      _LaborVohId = Value
    End Set
  End Property

  Public Property LaborVohOperId As Integer
    Get
      Return _LaborVohOperId
    End Get
    Set(ByVal Value As Integer)
      _LaborVohOperId = Value
    End Set
  End Property

  Public Property LaborVohStartDt As DateTime
    Get
      Return _LaborVohStartDt
    End Get
    Set(ByVal Value As DateTime)
      _LaborVohStartDt = Value
    End Set
  End Property

  Public Property LaborVohEndDt As DateTime
    Get
      Return _LaborVohEndDt
    End Get
    Set(ByVal Value As DateTime)
      _LaborVohEndDt = Value
    End Set
  End Property

  Public Property LaborVohActualMin As Integer
    Get
      Return _LaborVohActualMin
    End Get
    Set(ByVal Value As Integer)
      _LaborVohActualMin = Value
    End Set
  End Property

  Public Property LaborVohStandardMin As Integer
    Get
      Return _LaborVohStandardMin
    End Get
    Set(ByVal Value As Integer)
      _LaborVohStandardMin = Value
    End Set
  End Property


End Class
