' Holds the state of one gate: start and end text, a progress figure and a status that starts as
' NA. Each property reads and writes its own field directly.
Option Explicit On
Imports System.Data.SqlClient
Public Class scGateData

    Private _GateStart As String = ""
    Private _GateEnd As String = ""
    ''' <summary>
    ''' The setter stores any integer as given; nothing here limits it to 0 through 100.
    ''' </summary>
    Private _GateProgress As Integer '% of progress on gate.
    ''' <summary>
    ''' scSectStat shows this default NA as "NOT REQ".
    ''' </summary>
    Private _GateStatus As emSectStat = emSectStat.NA

#Region "Contructors"
    Public Sub New()
    End Sub
#End Region

#Region "Public Properties"

    Public Property GateStart As String
        Get
            Return _GateStart
        End Get
        Set(value As String)
            _GateStart = value
        End Set
    End Property

    Public Property GateEnd As String
        Get
            Return _GateEnd
        End Get
        Set(value As String)
            _GateEnd = value
        End Set
    End Property

    Public Property GateProgress As Integer
        Get
            Return _GateProgress
        End Get
        Set(value As Integer)
            _GateProgress = value
        End Set
    End Property

    Public Property GateStatus As emSectStat
        Get
            Return _GateStatus
        End Get
        Set(value As emSectStat)
            _GateStatus = value
        End Set
    End Property
#End Region

End Class
