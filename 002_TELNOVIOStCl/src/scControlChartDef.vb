''' <summary>
''' Describes how one control chart is built: definition and header ids, Long filter codes for
''' responsible and affected area, defect, device and area program, the chart type, update schedule,
''' minimum sample size and two work-center strings. Fields start at zero, CountFPY and "?" unless
''' set. ControlChartDef and CChartDef both read and write the single chart-type field, one as
''' Integer and one as the emCChartDef enumeration, so a value set through either is seen by the
''' other.
''' </summary>
Public Class scControlChartDef
    Private _CCdefId As Integer = 0
    Private _CChdrId As Integer = 0
    Private _Responsible As Long = 0
    Private _Affected As Long = 0
    Private _Defect As Long = 0
    Private _Device As Long = 0
    Private _AreaProgram As Long = 0
    ''' <summary>
    ''' Backs both ControlChartDef and CChartDef.
    ''' </summary>
    Private _ChartDef As emCChartDef = emCChartDef.CountFPY
    Private _ChartUpdateSched As Integer = 0
    Private _MinSampleSize As Integer = 0
    ''' <summary>
    ''' Both work-center strings start as "?" rather than empty, so a test for an empty string will
    ''' not catch an unset value.
    ''' </summary>
    Private _ChartWorkCenter As String = "?"
    Private _ChartWorkCtrFilter As String = "?"

    Public Property CCdefId() As Integer
        Get
            Return _CCdefId
        End Get
        Set(ByVal value As Integer)
            _CCdefId = value
        End Set
    End Property

    Public Property CChdrId() As Integer
        Get
            Return _CChdrId
        End Get
        Set(ByVal value As Integer)
            _CChdrId = value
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

    Public Property AreaProgram() As Long
        Get
            Return _AreaProgram
        End Get
        Set(ByVal value As Long)
            _AreaProgram = value
        End Set
    End Property

    ''' <summary>
    ''' Integer view of the chart type. The getter converts the enum to its numeric value, and the
    ''' setter converts any Integer back to emCChartDef. That conversion does not check for a
    ''' defined member, so an out-of-range number is stored and is also returned by CChartDef.
    ''' </summary>
    Public Property ControlChartDef() As Integer
        Get
            Return _ChartDef
        End Get
        Set(ByVal value As Integer)
            _ChartDef = value
        End Set
    End Property

    Public Property CCUpdateSched() As Integer
        Get
            Return _ChartUpdateSched
        End Get
        Set(ByVal value As Integer)
            _ChartUpdateSched = value
        End Set
    End Property

    ''' <summary>
    ''' Stored without a range check; zero is the default.
    ''' </summary>
    Public Property MinimumSampleSize() As Integer
        Get
            Return _MinSampleSize
        End Get
        Set(ByVal value As Integer)
            _MinSampleSize = value
        End Set
    End Property

    Public Property CChartDef() As emCChartDef
        Get
            Return _ChartDef
        End Get
        Set(ByVal value As emCChartDef)
            _ChartDef = value
        End Set
    End Property

    Public Property ChartWorkCenter() As String
        Get
            Return _ChartWorkCenter
        End Get
        Set(ByVal value As String)
            _ChartWorkCenter = value
        End Set
    End Property

    Public Property ChartWorkCtrFilter() As String
        Get
            Return _ChartWorkCtrFilter
        End Get
        Set(ByVal value As String)
            _ChartWorkCtrFilter = value
        End Set
    End Property
End Class
