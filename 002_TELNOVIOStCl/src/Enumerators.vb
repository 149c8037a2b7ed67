' Names the numeric codes the program uses for report kinds, control-chart kinds and definitions,
' Pareto layouts and drill-downs, Excel report variants and section status. Every member carries
' an explicit value, so any code that stores or compares the numbers depends on those values
' staying fixed.
Option Explicit On
Option Strict On
Imports System.Data.SqlClient

Public Enum emReportType
    Export2Excel = 0
    ParetoReasons = 1
    ParetoDefects = 2
    ParetoDevices = 3
    ParetoResponsible = 4
    ParetoAffected = 5
    ParetoAreaProgram = 6
    ParetoDispositions = 7
    ParetoAssociates = 8
    ControlCharts = 9
    ProductionWCCompletions = 10
    AssociateProductivity = 11
    DefinedPareto = 12
    ByOrderNumber = 13
    WOPartTypes = 14
    WOPriority = 15
    WOGroup = 16
    WOParts = 17
    WORequestor = 18

End Enum
Public Enum emControlChartType
    Cchart = 1
    Pchart = 2
    NpChart = 3
    Uchart = 4
End Enum

''' <summary>
''' Bit flags meant to be combined with Or: each day is one bit from 8 to 14, YieldMethod is bit 15,
''' and DaysIncluded covers bits 0 to 7, overlapping none of them; for example Monday Or Friday
''' gives 512 + 8192 = 8704, and 8704 And Friday is nonzero.
''' </summary>
Public Enum emCCUpdateMask As Integer
    Sunday = &H100              ' 256
    Monday = &H200              ' 512
    Tuesday = &H400             ' 1024
    Wednesday = &H800           ' 2048
    Thursday = &H1000           ' 4096
    Friday = &H2000             ' 8192
    Saturday = &H4000           ' 16384
    DaysIncluded = &HFF         ' 255
    YieldMethod = &H8000        ' 32768
End Enum

''' <summary>
''' Values are grouped by thousands: 1 to 4, 2001 to 2002, and 3001 to 3007.
''' </summary>
Public Enum emCChartDef
    CountFPY = 1
    PercentFPY = 2
    CountDPU = 3
    PercentDPU = 4
    ProductivityCount = 2001
    ProductivityStdMinutes = 2002
    DefinedParetoResp = 3001
    DefinedParetoAffected = 3002
    DefinedParetoDefect = 3003
    DefinedParetoDevice = 3004
    DefinedParetoQCProg = 3005
    DefinedParetoDisp = 3006
    DefinedParetoAssoc = 3007

End Enum

Public Enum emParetoChartType
    Horz = 1
    Vert = 2
    HorzDrillDown = 3
    VertDrillDown = 4
End Enum

Public Enum emExcelReportDef
    Long_Report = 0
    Short_Report = 1
End Enum
Public Enum emExcelReportType
    ReportByDate = 0
    ReportByComposite = 1
    ReportByFOPO = 2
    ReportSIMByFOPO = 3
    ReportByPartSum = 4
End Enum

Public Enum emParetoDrillDownType
    Responsible = 0
    Affected = 1
    Defects = 2
    Devices = 3
    AreaPrograms = 4
    Dispositions = 5
    Associates = 6
    Reasons = 7
    TotalCount = 8
End Enum

Public Enum emSectStat
    NA = 0
    NotAvailable = 1
    InQueue = 2
    InProcess = 3
    Complete = 4
End Enum
