''' <summary>
''' Carries the figures for one control chart report: the defect and conforming counts, the total
''' inspected, the first-pass yield and defects-per-unit values, and the report date range. Every
''' field has an inline default, so a new instance reads as zeros with both dates at 1 January 2000.
''' </summary>
Public Class scControlChartData
    Private _NonConfDefectQuantity As Integer = 0
    Private _NonConformingCount As Integer = 0
    Private _ConformingCount As Integer = 0
    Private _TotalInspected As Integer = 0
    ''' <summary>
    ''' Stored exactly as supplied. No property here derives FPY or DPU from the counts, and nothing
    ''' keeps ConformingCount plus NonConformingCount equal to TotalInspected.
    ''' </summary>
    Private _ReportFPY As Double = 0.0
    Private _ReportDPU As Double = 0.0
    ''' <summary>
    ''' Converted from text; day and month are both 01, so the result does not depend on the
    ''' culture's date order.
    ''' </summary>
    Private _StartDate As Date = "01/01/2000"
    Private _EndDate As Date = "01/01/2000"

    Public Property NonConfDefectQuantity() As Integer
        Get
            Return _NonConfDefectQuantity
        End Get
        Set(ByVal value As Integer)
            _NonConfDefectQuantity = value
        End Set
    End Property

    Public Property NonConformingCount() As Integer
        Get
            Return _NonConformingCount
        End Get
        Set(ByVal value As Integer)
            _NonConformingCount = value
        End Set
    End Property

    Public Property ConformingCount() As Integer
        Get
            Return _ConformingCount
        End Get
        Set(ByVal value As Integer)
            _ConformingCount = value
        End Set
    End Property

    Public Property TotalInspected() As Integer
        Get
            Return _TotalInspected
        End Get
        Set(ByVal value As Integer)
            _TotalInspected = value
        End Set
    End Property

    Public Property ReportFPY() As Double
        Get
            Return _ReportFPY
        End Get
        Set(ByVal value As Double)
            _ReportFPY = value
        End Set
    End Property

    Public Property ReportDPU() As Double
        Get
            Return _ReportDPU
        End Get
        Set(ByVal value As Double)
            _ReportDPU = value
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

    Public Property ReportEndDate() As Date
        Get
            Return _EndDate
        End Get
        Set(ByVal value As Date)
            _EndDate = value
        End Set
    End Property
End Class
