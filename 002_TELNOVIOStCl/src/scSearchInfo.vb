''' <summary>
''' Carries search criteria: everything inherited from scPVNonConfPlusDisp, plus a date range and
''' two flags, all stored without checks.
''' </summary>
Public Class scSearchInfo
    Inherits scPVNonConfPlusDisp

    ''' <summary>
    ''' The string literal is converted to a Date when each instance is created; together with
    ''' EndDate the defaults run from the start of 2009 to the end of 2100, and nothing here stops
    ''' EndDate being earlier than StartDate.
    ''' </summary>
    Private _startDate As Date = "01/01/2009"
    Public Property StartDate() As Date
        Get
            Return _startDate
        End Get
        Set(ByVal value As Date)
            _startDate = value
        End Set
    End Property

    Private _endDate As Date = "12/31/2100"
    Public Property EndDate() As Date
        Get
            Return _endDate
        End Get
        Set(ByVal value As Date)
            _endDate = value
        End Set
    End Property

    ''' <summary>
    ''' Both flags default to False and carry no logic in this class.
    ''' </summary>
    Private _openDispositionOnly As Boolean = False
    Public Property OpenDispositionOnly() As Boolean
        Get
            Return _openDispositionOnly
        End Get
        Set(ByVal value As Boolean)
            _openDispositionOnly = value
        End Set
    End Property

    Private _appendData As Boolean = False
    Public Property AppendData() As Boolean
        Get
            Return _appendData
        End Get
        Set(ByVal value As Boolean)
            _appendData = value
        End Set
    End Property

End Class
