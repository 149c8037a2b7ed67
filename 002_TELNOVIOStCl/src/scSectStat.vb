' Tracks one section's six gates plus barrier and ECN counters for display. The constructor fills
' all six gate slots with fresh scGateData objects, so the Gate1 to Gate6 read-only properties can
' map each slot's status to a fixed display word without a null check. The default indexed
' property gives direct access to the slot objects, and BarrierStat combines the two barrier
' counters into one text value.
Option Explicit On
Imports System.Data.SqlClient
Public Class scSectStat

    ''' <summary>
    ''' Declared with upper bound 5, so the array has six slots, indexes 0 through 5.
    ''' </summary>
    Private _Gate(5) As scGateData
    ''' <summary>
    ''' Starts at 1 rather than 0 and is stored as given; the gate slots use zero-based indexes that
    ''' are independent of this number.
    ''' </summary>
    Private _SectNum As Integer = 1
    Private _BarriersOpen As Integer = 0
    Private _BarriersTotal As Integer = 0
    Private _ECNcount As Integer = 0

#Region "Contructors"
    Public Sub New()

        ' After this loop each of the six slots refers to its own scGateData, so no two gates
        ' share state and every slot reads as NA until changed.
        For Each gateItem As scGateData In _Gate
            _Gate(0) = New scGateData()
            _Gate(1) = New scGateData()
            _Gate(2) = New scGateData()
            _Gate(3) = New scGateData()
            _Gate(4) = New scGateData()
            _Gate(5) = New scGateData()
        Next
        _BarriersOpen = 0
        _BarriersTotal = 0
        _ECNcount = 0
    End Sub
#End Region

#Region "Public Properties"

    Public Property SectNum As Integer
        Get
            Return _SectNum
        End Get
        Set(value As Integer)
            _SectNum = value
        End Set
    End Property

    ''' <summary>
    ''' Being Default, it lets callers write section(2) for the third gate; an index outside 0 to 5
    ''' throws IndexOutOfRangeException, and setting a slot to Nothing makes the matching GateN
    ''' property throw NullReferenceException when read.
    ''' </summary>
    Default Public Property Gate(ByVal index As Integer) As scGateData
        Get
            Return _Gate(index)
        End Get
        Set(ByVal value As scGateData)
            _Gate(index) = value
        End Set
    End Property
    ''' <summary>
    ''' Gate1 through Gate6 read slots 0 through 5 respectively and turn the status into display
    ''' text; for example a status of InProcess gives "IN PROCESS", while an integer cast to
    ''' emSectStat outside 0 to 4 matches no case and gives an empty string.
    ''' </summary>
    Public ReadOnly Property Gate1 As String
        Get
            Dim result As String = ""
            Select Case _Gate(0).GateStatus
                Case emSectStat.NA
                    result = "NOT REQ"
                Case emSectStat.NotAvailable
                    result = "NOT AVAIL"
                Case emSectStat.InQueue
                    result = "IN QUEUE"
                Case emSectStat.InProcess
                    result = "IN PROCESS"
                Case emSectStat.Complete
                    result = "COMPLETE"
            End Select
            Return result
        End Get
    End Property
    Public ReadOnly Property Gate2 As String
        Get
            Dim result As String = ""
            Select Case _Gate(1).GateStatus
                Case emSectStat.NA
                    result = "NOT REQ"
                Case emSectStat.NotAvailable
                    result = "NOT AVAIL"
                Case emSectStat.InQueue
                    result = "IN QUEUE"
                Case emSectStat.InProcess
                    result = "IN PROCESS"
                Case emSectStat.Complete
                    result = "COMPLETE"
            End Select
            Return result
        End Get
    End Property
    Public ReadOnly Property Gate3 As String
        Get
            Dim result As String = ""
            Select Case _Gate(2).GateStatus
                Case emSectStat.NA
                    result = "NOT REQ"
                Case emSectStat.NotAvailable
                    result = "NOT AVAIL"
                Case emSectStat.InQueue
                    result = "IN QUEUE"
                Case emSectStat.InProcess
                    result = "IN PROCESS"
                Case emSectStat.Complete
                    result = "COMPLETE"
            End Select
            Return result
        End Get
    End Property
    Public ReadOnly Property Gate4 As String
        Get
            Dim result As String = ""
            Select Case _Gate(3).GateStatus
                Case emSectStat.NA
                    result = "NOT REQ"
                Case emSectStat.NotAvailable
                    result = "NOT AVAIL"
                Case emSectStat.InQueue
                    result = "IN QUEUE"
                Case emSectStat.InProcess
                    result = "IN PROCESS"
                Case emSectStat.Complete
                    result = "COMPLETE"
            End Select
            Return result
        End Get
    End Property
    Public ReadOnly Property Gate5 As String
        Get
            Dim result As String = ""
            Select Case _Gate(4).GateStatus
                Case emSectStat.NA
                    result = "NOT REQ"
                Case emSectStat.NotAvailable
                    result = "NOT AVAIL"
                Case emSectStat.InQueue
                    result = "IN QUEUE"
                Case emSectStat.InProcess
                    result = "IN PROCESS"
                Case emSectStat.Complete
                    result = "COMPLETE"
            End Select
            Return result
        End Get
    End Property
    ''' <summary>
    ''' The last of the six, reading slot 5, which is the array's upper bound.
    ''' </summary>
    Public ReadOnly Property Gate6 As String
        Get
            Dim result As String = ""
            Select Case _Gate(5).GateStatus
                Case emSectStat.NA
                    result = "NOT REQ"
                Case emSectStat.NotAvailable
                    result = "NOT AVAIL"
                Case emSectStat.InQueue
                    result = "IN QUEUE"
                Case emSectStat.InProcess
                    result = "IN PROCESS"
                Case emSectStat.Complete
                    result = "COMPLETE"
            End Select
            Return result
        End Get
    End Property

    'utilize for barrier status display.
    Public Property BarriersOpen As Integer
        Get
            Return _BarriersOpen
        End Get
        Set(value As Integer)
            _BarriersOpen = value
        End Set
    End Property

    ''' <summary>
    ''' Nothing ties BarriersOpen to BarriersTotal, so the open count can exceed the total; both
    ''' start at 0.
    ''' </summary>
    Public Property BarriersTotal As Integer
        Get
            Return _BarriersTotal
        End Get
        Set(value As Integer)
            _BarriersTotal = value
        End Set
    End Property

    ''' <summary>
    ''' Built on each read from the two counters; for example 2 open of 5 total gives "2/5", and a
    ''' new instance gives "0/0".
    ''' </summary>
    Public ReadOnly Property BarrierStat As String
        Get
            Return (_BarriersOpen.ToString & "/" & _BarriersTotal.ToString)
        End Get
    End Property

    'utilize for tracking number of ECN Barriers during loadup.
    Public Property ECNcount As Integer
        Get
            Return _ECNcount
        End Get
        Set(value As Integer)
            _ECNcount = value
        End Set
    End Property
#End Region


End Class
