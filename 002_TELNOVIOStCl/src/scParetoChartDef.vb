''' <summary>
''' Holds the filter and display settings for one Pareto chart query. These are the plant and
''' assembly line levels, Long codes for reasons, responsible and affected areas, defect, device and
''' area program, and disposition, severity, task associate and a date range. It also holds
''' flow-area grouping, display switches and the Excel export layout. The constructor runs
''' InitParetoDef, which sets every field, and DrillDownMenu turns a drill-down type into its menu
''' label. scParetoGraphData keeps one of these per bar as BarQueryDef.
''' </summary>
Public Class scParetoChartDef
    Private _Plant As scLevels
    Private _AssemblyLine As scLevels
    Private _Reasons As Long
    Private _Responsible As Long
    Private _Affected As Long
    Private _Defect As Long
    Private _Device As Long
    Private _AreaProgram As Long
    Private _Disposition As Integer
    Private _Severity As Short
    Private _TaskAssoc As Integer
    Private _StartDate As Date
    Private _EndDate As Date
    Private _GraphByFlow As Boolean
    Private _FlowAreaName As String
    Private _ActiveOnly As Boolean
    Private _DisplayNames As Boolean
    Private _DisplayAbbrv As Boolean
    Private _NonConformOnly As Boolean
    Private _ExcelExportDef As emExcelReportDef

    ''' <summary>
    ''' Construction and reset share InitParetoDef, so both give the same defaults.
    ''' </summary>
    Sub New()
        Call InitParetoDef()
    End Sub

    Sub InitParetoDef()
        ' A reset allocates new scLevels objects instead of clearing the old ones. A level object
        ' that a caller read earlier from Plant or AssemblyLine keeps its values but is no longer
        ' attached to this definition.
        _Plant = New scLevels
        _AssemblyLine = New scLevels
        _Reasons = 0
        _Responsible = 0
        _Affected = 0
        _Defect = 0
        _Device = 0
        _AreaProgram = 0
        _Disposition = 0
        _Severity = 0
        _TaskAssoc = 0
        ' Both dates convert from "01/01/2000", which is 1 January 2000 under either day/month
        ' order, so a fresh definition has its start equal to its end until the caller sets real
        ' dates.
        _StartDate = "01/01/2000"
        _EndDate = "01/01/2000"
        _GraphByFlow = False
        ' Starts as a single space, not an empty string.
        _FlowAreaName = " "
        _ActiveOnly = False
        ' Names are shown and abbreviations hidden by default. The two switches are separate
        ' fields, so both can be True at once.
        _DisplayNames = True
        _DisplayAbbrv = False
        _NonConformOnly = True '<<------ Default setting for all charts from 6/5/2015
        ' Long_Report is the export layout unless the caller chooses another.
        _ExcelExportDef = emExcelReportDef.Long_Report
    End Sub

    ''' <summary>
    ''' Maps a drill-down type to its menu label; for example, Affected gives "Affected Area" and
    ''' Responsible gives "Responsible Area". Any value with no case, including a number that is not
    ''' an enum member, falls through to "Not Defined". Every branch returns a literal, so the
    ''' result is never Nothing.
    ''' </summary>
    Function DrillDownMenu(ByVal MenuItem As emParetoDrillDownType) As String
        Select Case MenuItem
            Case Is = emParetoDrillDownType.Affected
                Return "Affected Area"
            Case Is = emParetoDrillDownType.Associates
                Return "Associates"
            Case Is = emParetoDrillDownType.Defects
                Return "Defects"
            Case Is = emParetoDrillDownType.Devices
                Return "Devices"
            Case Is = emParetoDrillDownType.Dispositions
                Return "Dispositions"
            ' AreaPrograms appears in the menu as "Area Program".
            Case Is = emParetoDrillDownType.AreaPrograms
                Return "Area Program"
            Case Is = emParetoDrillDownType.Responsible
                Return "Responsible Area"
            Case Is = emParetoDrillDownType.Reasons
                Return "Reasons"
            Case Else
                Return "Not Defined"
        End Select
    End Function

    ''' <summary>
    ''' Returns the stored object itself, so changes a caller makes to the returned scLevels change
    ''' this definition too.
    ''' </summary>
    Public Property Plant() As scLevels
        Get
            Return _Plant
        End Get
        Set(ByVal value As scLevels)
            _Plant = value
        End Set
    End Property

    Public Property AssemblyLine() As scLevels
        Get
            Return _AssemblyLine
        End Get
        Set(ByVal value As scLevels)
            _AssemblyLine = value
        End Set
    End Property

    Public Property Reasons() As Long
        Get
            Return _Reasons
        End Get
        Set(ByVal value As Long)
            _Reasons = value
        End Set
    End Property

    Public Property Responsible() As Long
        Get
            Return _Responsible
        End Get
        Set(ByVal value As Long)
            _Responsible = value
        End Set
    End Property

    Public Property Affected() As Long
        Get
            Return _Affected
        End Get
        Set(ByVal value As Long)
            _Affected = value
        End Set
    End Property

    Public Property Defect() As Long
        Get
            Return _Defect
        End Get
        Set(ByVal value As Long)
            _Defect = value
        End Set
    End Property

    Public Property Device() As Long
        Get
            Return _Device
        End Get
        Set(ByVal value As Long)
            _Device = value
        End Set
    End Property

    Public Property Disposition() As Integer
        Get
            Return _Disposition
        End Get
        Set(ByVal value As Integer)
            _Disposition = value
        End Set
    End Property

    Public Property AreaProgram() As Long
        Get
            Return _AreaProgram
        End Get
        Set(ByVal value As Long)
            _AreaProgram = value
        End Set
    End Property

    ''' <summary>
    ''' Short, so a value above 32767 cannot be stored and an implicit conversion from a larger
    ''' Integer raises OverflowException.
    ''' </summary>
    Public Property Severity() As Short
        Get
            Return _Severity
        End Get
        Set(ByVal value As Short)
            _Severity = value
        End Set
    End Property

    Public Property TaskAssociate() As Integer
        Get
            Return _TaskAssoc
        End Get
        Set(ByVal value As Integer)
            _TaskAssoc = value
        End Set
    End Property

    Public Property ReportStartDate() As Date
        Get
            Return _StartDate
        End Get
        Set(ByVal value As Date)
            _StartDate = value
        End Set
    End Property

    ''' <summary>
    ''' Declared without a type, so it is Object, unlike ReportStartDate. The setter converts its
    ''' argument to Date at run time, parsing a string such as "01/01/2000" and throwing
    ''' InvalidCastException for anything that cannot convert, and the getter returns the boxed
    ''' Date.
    ''' </summary>
    Public Property ReportEndDate()
        Get
            Return _EndDate
        End Get
        Set(ByVal value)
            _EndDate = value
        End Set
    End Property

    Public Property GraphByFlow() As Boolean
        Get
            Return _GraphByFlow
        End Get
        Set(ByVal value As Boolean)
            _GraphByFlow = value
        End Set
    End Property

    Public Property FlowAreaName() As String
        Get
            Return _FlowAreaName
        End Get
        Set(ByVal value As String)
            _FlowAreaName = value
        End Set
    End Property

    Public Property ActiveOnly() As Boolean
        Get
            Return _ActiveOnly
        End Get
        Set(ByVal value As Boolean)
            _ActiveOnly = value
        End Set
    End Property

    Public Property DisplayNames() As Boolean
        Get
            Return _DisplayNames
        End Get
        Set(ByVal value As Boolean)
            _DisplayNames = value
        End Set
    End Property

    Public Property DisplayAbbrv() As Boolean
        Get
            Return _DisplayAbbrv
        End Get
        Set(ByVal value As Boolean)
            _DisplayAbbrv = value
        End Set
    End Property

    ''' <summary>
    ''' Backed by _NonConformOnly, which InitParetoDef sets to True.
    ''' </summary>
    Public Property NonConformingRecordsOnly() As Boolean
        Get
            Return _NonConformOnly
        End Get
        Set(ByVal value As Boolean)
            _NonConformOnly = value
        End Set
    End Property

    Public Property ExcelExportDef() As emExcelReportDef
        Get
            Return _ExcelExportDef
        End Get
        Set(ByVal value As emExcelReportDef)
            _ExcelExportDef = value
        End Set
    End Property
End Class
