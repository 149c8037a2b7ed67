''' <summary>
''' Holds one order section's identifiers alongside a single routing step's work centers, series
''' codes, run time, scheduled and actual dates, processed flag and status code, so they can be
''' passed around as one object. Every property reads or writes its own backing field directly, with
''' no validation and no link between properties. Numbers start at zero, strings empty, dates at a
''' fixed early default and the flag False, so an unassigned member always has a predictable value.
''' </summary>
Public Class scMESUpdateQH
    ''' <summary>
    ''' Both ids start at 0, which is what an instance reports until a caller assigns a real id.
    ''' </summary>
    Private _OrdSectsId As Integer = 0
    Private _OrdSectsProdNum As String = ""
    Private _OrdSectsCurrWorkCtr As String = ""
    Private _RoutingId As Integer = 0
    ''' <summary>
    ''' The series pair and the work-center pair are stored separately, and nothing here keeps
    ''' series and next_series consistent with RoutingWorkCenter and RoutingNextWorkCtr.
    ''' </summary>
    Private _series As String = ""
    Private _RoutingWorkCenter As String = ""
    Private _next_series As String = ""
    Private _RoutingNextWorkCtr As String = ""
    ''' <summary>
    ''' Held as a whole number, so any fractional run time must be rounded or truncated by the
    ''' caller before assignment.
    ''' </summary>
    Private _RoutingRunTimeMin As Integer = 0
    ''' <summary>
    ''' All four dates share the same fixed early default rather than DateTime.MinValue, so code
    ''' comparing against an unset date must use this value.
    ''' </summary>
    Private _RoutingSchStartDt As System.DateTime = CDate("01/01/1900")
    Private _RoutingSchFinishDt As System.DateTime = CDate("01/01/1900")
    Private _RoutingActStartDt As System.DateTime = CDate("01/01/1900")
    Private _RoutingActFinishDt As System.DateTime = CDate("01/01/1900")
    ''' <summary>
    ''' Starts False and is only changed through the RoutingProcessed setter.
    ''' </summary>
    Private _RoutingProcessed As Boolean = False
    ''' <summary>
    ''' Free text with no format check; whatever the caller stores is returned unchanged.
    ''' </summary>
    Private _prdn_dtl_status_cd As String = ""

    Public Property OrdSectsId() As Integer
        Get
            Return _OrdSectsId
        End Get
        Set(ByVal value As Integer)
            _OrdSectsId = value
        End Set
    End Property

    Public Property OrdSectsProdNum() As String
        Get
            Return _OrdSectsProdNum
        End Get
        Set(ByVal value As String)
            _OrdSectsProdNum = value
        End Set
    End Property

    Public Property OrdSectsCurrWorkCtr() As String
        Get
            Return _OrdSectsCurrWorkCtr
        End Get
        Set(ByVal value As String)
            _OrdSectsCurrWorkCtr = value
        End Set
    End Property

    Public Property RoutingId() As Integer
        Get
            Return _RoutingId
        End Get
        Set(ByVal value As Integer)
            _RoutingId = value
        End Set
    End Property

    Public Property series() As String
        Get
            Return _series
        End Get
        Set(ByVal value As String)
            _series = value
        End Set
    End Property

    Public Property RoutingWorkCenter() As String
        Get
            Return _RoutingWorkCenter
        End Get
        Set(ByVal value As String)
            _RoutingWorkCenter = value
        End Set
    End Property

    Public Property next_series() As String
        Get
            Return _next_series
        End Get
        Set(ByVal value As String)
            _next_series = value
        End Set
    End Property

    Public Property RoutingNextWorkCtr() As String
        Get
            Return _RoutingNextWorkCtr
        End Get
        Set(ByVal value As String)
            _RoutingNextWorkCtr = value
        End Set
    End Property

    Public Property RoutingRunTimeMin() As Integer
        Get
            Return _RoutingRunTimeMin
        End Get
        Set(ByVal value As Integer)
            _RoutingRunTimeMin = value
        End Set
    End Property

    ''' <summary>
    ''' The setters accept any DateTime, so a finish date earlier than its start date is not
    ''' rejected.
    ''' </summary>
    Public Property RoutingSchStartDt() As System.DateTime
        Get
            Return _RoutingSchStartDt
        End Get
        Set(ByVal value As System.DateTime)
            _RoutingSchStartDt = value
        End Set
    End Property

    Public Property RoutingSchFinishDt() As System.DateTime
        Get
            Return _RoutingSchFinishDt
        End Get
        Set(ByVal value As System.DateTime)
            _RoutingSchFinishDt = value
        End Set
    End Property

    Public Property RoutingActStartDt() As System.DateTime
        Get
            Return _RoutingActStartDt
        End Get
        Set(ByVal value As System.DateTime)
            _RoutingActStartDt = value
        End Set
    End Property

    Public Property RoutingActFinishDt() As System.DateTime
        Get
            Return _RoutingActFinishDt
        End Get
        Set(ByVal value As System.DateTime)
            _RoutingActFinishDt = value
        End Set
    End Property

    Public Property RoutingProcessed() As Boolean
        Get
            Return _RoutingProcessed
        End Get
        Set(ByVal value As Boolean)
            _RoutingProcessed = value
        End Set
    End Property

    Public Property prdn_dtl_status_cd() As String
        Get
            Return _prdn_dtl_status_cd
        End Get
        Set(ByVal value As String)
            _prdn_dtl_status_cd = value
        End Set
    End Property

End Class
