''' <summary>
''' Holds one bar of a Pareto graph: its code, abbreviation and description, the bar quantity with
''' left and right sub-bar quantities, the date range, the SQL text and title for the bar, and the
''' scParetoChartDef behind it. The constructor sets the strings to empty, the quantities to zero
''' and both dates to 1 January 2000. The query definition comes from its field initializer, which
''' runs before the constructor body and builds a fresh scParetoChartDef with that class's defaults.
''' </summary>
Public Class scParetoGraphData
    Private RptCode As Integer
    Private RptAbbrv As String
    Private RptDescription As String
    ''' <summary>
    ''' The three quantities are Short, so each holds at most 32767, and assigning a larger count
    ''' raises OverflowException.
    ''' </summary>
    Private RptQuantity As Short
    Private RptLeftSubBarQuantity As Short
    Private RptRightSubBarQuantity As Short
    Private RptStartDate As Date
    Private RptEndDate As Date
    Private RptBarSQLstring As String
    ''' <summary>
    ''' Each bar starts with its own definition object. BarQueryDef's setter stores the reference it
    ''' is given, so bars handed the same object share any later change to it.
    ''' </summary>
    Private RptBarQueryDef As New scParetoChartDef
    Private RptBarTitle As String

    Sub New()
        RptCode = 0
        RptAbbrv = ""
        RptDescription = ""
        RptQuantity = 0
        RptLeftSubBarQuantity = 0
        RptRightSubBarQuantity = 0
        RptStartDate = "01/01/2000"
        RptEndDate = "01/01/2000"
        RptBarSQLstring = ""
        RptBarTitle = ""
    End Sub

    Public Property Code() As Integer
        Get
            Return RptCode
        End Get
        Set(ByVal value As Integer)
            RptCode = value
        End Set
    End Property

    Public Property Abbreviation() As String
        Get
            Return RptAbbrv
        End Get
        Set(ByVal value As String)
            RptAbbrv = value
        End Set
    End Property

    Public Property Description() As String
        Get
            Return RptDescription
        End Get
        Set(ByVal value As String)
            RptDescription = value
        End Set
    End Property

    Public Property Quantity() As Short
        Get
            Return RptQuantity
        End Get
        Set(ByVal value As Short)
            RptQuantity = value
        End Set
    End Property

    Public Property LeftSubBarQuantity() As Short
        Get
            Return RptLeftSubBarQuantity
        End Get
        Set(ByVal value As Short)
            RptLeftSubBarQuantity = value
        End Set
    End Property

    Public Property RightSubBarQuantity() As Short
        Get
            Return RptRightSubBarQuantity
        End Get
        Set(ByVal value As Short)
            RptRightSubBarQuantity = value
        End Set
    End Property

    Public Property ReportStartDate() As Date
        Get
            Return RptStartDate
        End Get
        Set(ByVal value As Date)
            RptStartDate = value
        End Set
    End Property

    ''' <summary>
    ''' Untyped like ReportEndDate on scParetoChartDef: values arrive as Object and are converted to
    ''' Date when stored.
    ''' </summary>
    Public Property ReportEndDate()
        Get
            Return RptEndDate
        End Get
        Set(ByVal value)
            RptEndDate = value
        End Set
    End Property

    Public Property BarSQLstring() As String
        Get
            Return RptBarSQLstring
        End Get
        Set(ByVal value As String)
            RptBarSQLstring = value
        End Set
    End Property

    Public Property BarQueryDef() As scParetoChartDef
        Get
            Return RptBarQueryDef
        End Get
        Set(ByVal value As scParetoChartDef)
            RptBarQueryDef = value
        End Set
    End Property

    Public Property BarTitle() As String
        Get
            Return RptBarTitle
        End Get
        Set(ByVal value As String)
            RptBarTitle = value
        End Set
    End Property
End Class
