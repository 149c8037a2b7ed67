Imports System.Data.SqlClient

''' <summary>
''' Loads test rows into the SQL stand-in: DELETE, then INSERT with parameters.
''' </summary>
Module Db
    Public Sub Exec(catalog As String, sql As String, ParamArray p() As Object)
        Scalar(catalog, sql, p)
    End Sub

    Public Function Scalar(catalog As String, sql As String, ParamArray p() As Object) As Object
        Using cn As New SqlConnection("Data Source=127.0.0.1;Initial Catalog=" & catalog & ";User Id=ct;Password=ct")
            cn.Open()
            Using cmd As New SqlCommand(sql, cn)
                For i = 0 To p.Length - 1
                    cmd.Parameters.AddWithValue("@p" & i, If(p(i), DBNull.Value))
                Next
                Return cmd.ExecuteScalar
            End Using
        End Using
    End Function

    ''' <summary>The first weekday on or after d.</summary>
    Public Function Weekday(d As Date) As Date
        Do While d.DayOfWeek = DayOfWeek.Saturday Or d.DayOfWeek = DayOfWeek.Sunday
            d = d.AddDays(1)
        Loop
        Return d
    End Function

    ''' <summary>
    ''' One row of table (CT catalog unless given as "Catalog:Table") with the listed columns.
    ''' </summary>
    Public Sub Ins(table As String, cols As String, ParamArray vals() As Object)
        Dim catalog = "SE0085CT"
        If table.Contains(":") Then catalog = table.Split(":"c)(0) : table = table.Split(":"c)(1)
        Exec(catalog, "INSERT INTO " & table & " (" & cols & ") VALUES (" & String.Join(",", vals.Select(Function(v, i) "@p" & i)) & ")", vals)
    End Sub

    ''' <summary>
    ''' Empties the CT tables the jobs use and loads plant 0085 with its assembly lines and the
    ''' progress-point codes.
    ''' </summary>
    Public Sub Base()
        For Each t In {"OrdFASExtDtl", "OrdFASExt", "LaborVoucher", "SectionsRouting", "ProdFlowLane", "SectLaborContent", "OrdSection",
                       "OrderLinesExt", "OrderLineComment", "OrderLine", "SEOrder", "AssemblyLine", "SEPlant", "HolidayList", "RoutingSeq",
                       "GatexRef", "ProductionCount", "AssyPart", "Associate", "TPickLoc1", "TPickType", "PartAttr1", "PartType", "FlowLaneType"}
            Exec("SE0085CT", "DELETE FROM " & t)
        Next
        Ins("SEPlant", "SEPlantId,SEPlantDesin,SEPlantName,SEPlantActive", 1, "0085", "Plant 85", True)
        For Each al In {"1,SWBD", "2,LVDO", "3,NW221B", "4,NW221C"}
            Ins("AssemblyLine", "AssemLineId,AssemLineAbbrv,AssemLineName,AssemLineActive,SEPlantId", CInt(al.Split(","c)(0)), al.Split(","c)(1), al.Split(","c)(1), True, 1)
        Next
        Exec("SE0085Q2C02", "DELETE FROM mdsq2ccd")
        For Each pp In {"240,Released", "250,Picked", "440,Packed Order"}
            Ins("SE0085Q2C02:mdsq2ccd", "col_nm,col_nm_cd_nbr,col_nm_cd_char,cd_desc_seq_nbr,cd_desc,lng_cd,last_chg_dt,last_chg_rsn_cd",
                "PRGRS_PNT", CShort(pp.Split(","c)(0)), pp.Split(","c)(0), CShort(1), pp.Split(","c)(1), "EN", #1/1/2015#, "A")
        Next
    End Sub

    ''' <summary>
    ''' An order line with its sections (ids from LineId*10+1).
    ''' </summary>
    Public Sub Line(orderId As Integer, fo As String, lineId As Integer, num As String, alId As Integer, sections As Integer,
                    Optional ship As Date = #6/15/2026#, Optional assyStart As Date = #6/1/2026#)
        If Scalar("SE0085CT", "SELECT COUNT(*) FROM SEOrder WHERE OrderId = @p0", orderId) = 0 Then
            Ins("SEOrder", "OrderId,OrderFO,OrderJobName,OrderPurchaser", orderId, fo, "Job " & fo, "Buyer")
        End If
        Ins("OrderLine", "OrderLineId,OrderId,AssemLineId,OrderLineNum,OrderLineSL,OrderLineSS,OrderLineQty,OrderLineShipDt,OrderLineTargetDt,OrderLineAssyStartDt,OrderLineShipped,OrderLineShippedDt",
            lineId, orderId, alId, num, "00", "01", 1, ship, ship, assyStart, False, #1/1/1901#)
        For s = 1 To sections
            Ins("OrdSection", "OrdSectsId,OrderLineId,OrdSectsNum,OrdSectsProdNum,OrdSectShipSpt,OrdSectsRelMfg", lineId * 10 + s, lineId, s, "0085" & (lineId * 10 + s).ToString("00000000"), 0, #1/1/1901#)
        Next
    End Sub
End Module

''' <summary>
''' All tests share the CT data, so they run one after another in one collection, in a scratch
''' working directory: the code writes its logs and the summary workbook under Windows-style
''' relative names (C:\LogFiles\..., C:\Snafas\...).
''' </summary>
<CollectionDefinition("CT")>
Public Class CTCollection
    Implements ICollectionFixture(Of WorkDir)
End Class

Public Class WorkDir
    Implements IDisposable
    Private ReadOnly Previous As String = Environment.CurrentDirectory

    Public Sub New()
        Dim dir = IO.Path.Combine(IO.Path.GetTempPath(), "TELNOVIOAlsaRex.Tests")
        IO.Directory.CreateDirectory(dir)
        Environment.CurrentDirectory = dir
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Environment.CurrentDirectory = Previous
    End Sub
End Class
