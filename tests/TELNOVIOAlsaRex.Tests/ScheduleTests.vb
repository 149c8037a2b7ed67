''' <summary>
''' Job 6 (scheduling): clsEngineMES.ScheduleOrder backward-schedules MES routing steps over the
''' assembly line's routing sequence, skipping weekends and holidays, as 010's Cola_DMS calls it.
''' </summary>
<Collection("CT")>
Public Class ScheduleTests

    Private Shared Function RtStep(wc As String, target As Date) As scMESUpdateFull
        Return New scMESUpdateFull With {.FOLineSLSS = "555566660010001", .hd_q2c_nbr = "55556666", .od_ln_dsply_seq_nbr = "001", .hd_sub_ln_itm_id = "00", .hd_orig_shpschd_id = "01", .hd_eto_ln = "SWBD", .hd_sect_id = 1, .dt_eto_workctr = wc, .od_trgt_dt = target}
    End Function

    <Fact>
    Public Sub ScheduleOrder_WalksSeriesBackwards_AroundHoliday()
        Db.Base()
        Db.Line(1, "55556666", 1, "001", 1, 1)
        Ins("OrderLinesExt", "OrderLineExtId,OrderLineId,OrderLineSER,OrderLineElecClpx,OrderLineMechClpx", 1, 1, "", "1", "1")
        Dim seq = "RtSeqId,AssemLineId,RtSeqWorkCenter,RtSeqNextWorkCtr,RtSeqSeries,RtSeqQueueTm,RtSeqLeadTm,RtSeqBaseTm,RtSeqFeatureTm1,RtSeqFeatureTm2,RtSeqFeatureTm3,RtSeqFeatureTm4,RtSeqFeatureTm5,RtSeqFeatureKey"
        Ins("RoutingSeq", seq, 1, 1, "TEST", "", "A", 120, 0, 240, 0, 0, 0, 0, 0, "")
        Ins("RoutingSeq", seq, 2, 1, "ASSY", "TEST", "A", 0, 0, 480, 0, 0, 0, 0, 0, "")
        ' ASSY has a labour entry whose hours are null (no rate for the gate), which adds nothing.
        Ins("GatexRef", "GatexRefId,GateMESWorkCtr,GateName,GateOpsPerHour", 1, "ASSY", "Assembly", 0)
        Ins("SectLaborContent", "GatexRefId,OrdSectsId,SectTotalOperations", 1, 11, 30)
        ' A Monday at least two weeks ahead, which is a holiday.
        Dim mon = Date.Today.AddDays(14)
        Do Until mon.DayOfWeek = DayOfWeek.Monday
            mon = mon.AddDays(1)
        Loop
        Ins("HolidayList", "HolidayId,HolidayDate,HolidayDesc,HolidayGroup,HolidayAdjDays", 1, mon, "Plant holiday", 1, 1)
        Dim plant = New clsPlant().rtnPlantById(1)
        Dim swbd = New clsAssemblyLine(plant).rtnAssemblyLineByAbbrv(1, "SWBD")
        Dim steps As New List(Of scMESUpdateFull) From {RtStep("ASSY", mon), RtStep("TEST", mon)}

        Dim mes As New clsEngineMES(plant.PlantLevel, swbd.AssemLevel)
        mes.ScheduleOrder(steps)

        ' TEST is due on the Monday holiday, so it finishes the Friday before; 240 minutes of work
        ' take 360 calendar minutes.
        Assert.Equal(mon.AddDays(-3), steps(1).due_fn)
        Assert.Equal(mon.AddDays(-4).AddHours(18), steps(1).due_st)
        ' ASSY finishes TEST's queue time (120 min) before TEST starts.
        Assert.Equal(mon.AddDays(-4).AddHours(16), steps(0).due_fn)
        Assert.Equal(mon.AddDays(-4).AddHours(4), steps(0).due_st)
        Assert.Equal("TEST", steps(0).RoutingNextWorkCtr)
    End Sub
End Class
