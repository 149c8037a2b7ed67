''' <summary>
''' Job 6: clsEngineMES.MESLoad writes MES routing steps into the CT sections of orders already
''' there; new orders wait behind InsertMESLines' date check (8/8/2016), which stays in force. Then
''' the routing and section deletes.
''' </summary>
<Collection("CT")>
Public Class MesLoadTests

    Private Shared Function RtStep(fo As String, sect As Integer, wc As String, started As Date) As scMESUpdateFull
        Return New scMESUpdateFull With {.FOLineSLSS = fo & "0010001", .AssemblyLineId = 1, .hd_sect_id = sect, .hd_prdn_ord_nbr = "00850000001" & sect,
                                         .dt_eto_workctr = wc, .RoutingNextWorkCtr = "", .due_st = #7/1/2026#, .due_fn = #7/2/2026#, .act_st = started,
                                         .act_fn = #1/1/1901#, .run_tm_tot = 90, .dt_prdn_dtl_status_cd = "25", .od_trgt_dt = #7/10/2026#}
    End Function

    <Fact>
    Public Sub MESLoad_UpdatesKnownSections_NewOrderHeldByDateCheck_ThenDeletes()
        Db.Base()
        Db.Line(1, "55556666", 1, "001", 1, 2)
        Ins("SectionsRouting", "RoutingId,OrdSectsId,RoutingWorkCenter,RoutingRunTimeMin", 1, 11, "FRAMES", 10)
        Dim plant = New clsPlant().rtnPlantById(1)
        Dim swbd = New clsAssemblyLine(plant).rtnAssemblyLineById(1)
        Dim mes As New clsEngineMES(plant.PlantLevel, swbd.AssemLevel)

        ' The first step belongs to an order that CT does not have; the test expects no SEOrder to
        ' be created for it. The other three steps update or add routings of sections 11 and 12.
        mes.MESLoad(plant, swbd, New List(Of scMESUpdateFull) From {
            RtStep("77778888", 1, "FRAMES", #1/1/1901#),
            RtStep("55556666", 1, "FRAMES", #7/1/2026 7:00:00 AM#), RtStep("55556666", 1, "WIRING", #1/1/1901#), RtStep("55556666", 2, "FRAMES", #1/1/1901#)}, True)

        ' The existing FRAMES routing takes the step's 90 minutes and its actual start.
        Assert.Equal(90, CInt(Scalar("SE0085CT", "SELECT RoutingRunTimeMin FROM SectionsRouting WHERE RoutingId = 1")))
        Assert.Equal(#7/1/2026 7:00:00 AM#, CDate(Scalar("SE0085CT", "SELECT RoutingActStartDt FROM SectionsRouting WHERE RoutingId = 1")))
        ' WIRING is new to section 11, so it is added beside FRAMES. Section 12 gains its first
        ' routing.
        Assert.Equal(2, CInt(Scalar("SE0085CT", "SELECT COUNT(*) FROM SectionsRouting WHERE OrdSectsId = 11")))
        Assert.Equal(1, CInt(Scalar("SE0085CT", "SELECT COUNT(*) FROM SectionsRouting WHERE OrdSectsId = 12")))
        Assert.Equal(0, CInt(Scalar("SE0085CT", "SELECT COUNT(*) FROM SEOrder WHERE OrderFO = '77778888'")))

        Dim wiring = CInt(Scalar("SE0085CT", "SELECT RoutingId FROM SectionsRouting WHERE OrdSectsId = 11 AND RoutingWorkCenter = 'WIRING'"))
        ' The first delete removes the row. The second finds nothing to remove and returns False.
        Assert.True(mes.dBDeleteDataByRoutingId(wiring, True))
        Assert.False(mes.dBDeleteDataByRoutingId(wiring, True))
        ' The section delete also removes section 12's routing, so only FRAMES of section 11
        ' remains.
        Assert.True(mes.dBDeleteDataBySectionId(12, True))
        Assert.Equal(0, CInt(Scalar("SE0085CT", "SELECT COUNT(*) FROM OrdSection WHERE OrdSectsId = 12")))
        Assert.Equal(1, CInt(Scalar("SE0085CT", "SELECT COUNT(*) FROM SectionsRouting")))
    End Sub

    <Fact>
    Public Sub MESLoad_LastRowOfAnotherOrder_GetsItsOwnBatch()
        Db.Base()
        Db.Line(1, "55556666", 1, "001", 1, 1)
        Db.Line(2, "99990000", 2, "001", 1, 1)
        Ins("SectionsRouting", "RoutingId,OrdSectsId,RoutingWorkCenter,RoutingRunTimeMin", 1, 11, "FRAMES", 10)
        Ins("SectionsRouting", "RoutingId,OrdSectsId,RoutingWorkCenter,RoutingRunTimeMin", 2, 21, "FRAMES", 10)
        Dim plant = New clsPlant().rtnPlantById(1)
        Dim swbd = New clsAssemblyLine(plant).rtnAssemblyLineById(1)
        ' The list ends with a row of another order and a production number re-pointed at section
        ' 21. Both routings reaching 90 minutes shows the final row is written too.
        Dim last = RtStep("99990000", 1, "FRAMES", #7/1/2026 7:00:00 AM#)
        last.hd_prdn_ord_nbr = "008500000021"

        Call New clsEngineMES(plant.PlantLevel, swbd.AssemLevel).MESLoad(plant, swbd, New List(Of scMESUpdateFull) From {RtStep("55556666", 1, "FRAMES", #1/1/1901#), last}, True)

        Assert.Equal(90, CInt(Scalar("SE0085CT", "SELECT RoutingRunTimeMin FROM SectionsRouting WHERE RoutingId = 1")))
        Assert.Equal(90, CInt(Scalar("SE0085CT", "SELECT RoutingRunTimeMin FROM SectionsRouting WHERE RoutingId = 2")))
    End Sub
End Class
