' Holds one work order priority level: its key, level number, description, alert value, active
' flag and response time. No field has an initializer, so the integers start at 0, the flag at
' False, the TimeSpan at zero and the strings at Nothing.
Imports SE0085.SqlDBC.scGetSQLData

Public Class scWOPriority
    Private _PKPriorityID As Integer
    Private _PriorityLvl As Integer
    Private _PriorityDesc As String
    Private _PriorityAlert As Integer
    Private _PriorityActive As Boolean
    Private _ResponseTime As TimeSpan

    Private _ResponsedB As String

    Public Property PKPriorityID() As Integer
        Get
            Return _PKPriorityID
        End Get
        Set(ByVal value As Integer)
            _PKPriorityID = value
        End Set
    End Property

    Public Property PriorityLvl() As Integer
        Get
            Return _PriorityLvl
        End Get
        Set(ByVal value As Integer)
            _PriorityLvl = value
        End Set
    End Property

    Public Property PriorityDesc() As String
        Get
            Return _PriorityDesc
        End Get
        Set(ByVal value As String)
            _PriorityDesc = value
        End Set
    End Property

    Public Property PriorityAlert() As Integer
        Get
            Return _PriorityAlert
        End Get
        Set(ByVal value As Integer)
            _PriorityAlert = value
        End Set
    End Property

    Public Property PriorityActive() As Boolean
        Get
            Return _PriorityActive
        End Get
        Set(ByVal value As Boolean)
            _PriorityActive = value
        End Set
    End Property

    ''' <summary>
    ''' A TimeSpan, so it holds a duration; TimeSpan.Zero until set.
    ''' </summary>
    Public Property ResponseTime() As TimeSpan
        Get
            Return _ResponseTime
        End Get
        Set(ByVal value As TimeSpan)
            _ResponseTime = value
        End Set
    End Property

    Public ReadOnly Property SetResponsedB() As String
        Get
            Return _ResponsedB
        End Get
    End Property

    ''' <summary>
    ''' Priorities display by description in list controls. Before PriorityDesc is set, this returns
    ''' Nothing.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me._PriorityDesc
    End Function

End Class
