''' <summary>
''' Job 6 (MES reads): clsEngineMES reads the Sybase catalog dbmes through ODBC: the grouped
''' routing steps of an order line, its NW components, the flow lane from the parent part, and the
''' quick-labour list of clsLaborVouchers, and the changed steps synced to the CT routings.
''' </summary>
<Collection("CT")>
Public Class MesOdbcTests

    Private Shared Sub Detail(wc As String, min As Integer, started As Date)
        Ins("dbmes:mespodtl", "prdn_ord_nbr,series,eto_workctr,next_series,next_eto_workctr,run_tm_mins,due_to_strt_dt,due_to_fnsh_dt,act_strt_dt,act_fnsh_dt,prdn_dtl_status_cd,update_dt",
            "008500000011", "A", wc, "A", "", min, #7/1/2026#, #7/2/2026#, started, #1/1/1901#, "25", Date.Now)
    End Sub

    <Fact>
    Public Sub MESOrderStepsComponentsFlowLaneAndQuickLabor()
        Db.Base()
        ' Empties the five dbmes tables the reads use, so rows from other tests cannot add to the
        ' sums.
        For Each t In {"mespohdr", "mespodtl", "messordr", "mesbomdtl", "meslabordtl"}
            Exec("dbmes", "DELETE FROM " & t)
        Next
        Ins("dbmes:mespohdr", "plnt,eto_ln,q2c_nbr,ln_nbr,bom_nbr,sub_ln_itm_id,orig_shpschd_id,shp_splt,sect_id,prdn_ord_nbr,disp_dt",
            "0085", "SWBD", "55556666", 1S, 10, "00", "01", 0, 1, "008500000011", #6/1/2026#)
        Ins("dbmes:messordr", "plnt,q2c_nbr,ln_nbr,bom_nbr,ln_dsply_seq_nbr,sub_ln_itm_id,orig_shpschd_id,curr_prom_dt,trgt_dt,bom_ref_msg",
            "0085", "55556666", 1S, 10, "001", "00", "01", #7/15/2026#, #7/10/2026#, "OK")
        ' Two FRAMES rows of 30 and 45 minutes and one WIRING row of 60. The grouped read is
        ' expected to give FRAMES:75 and WIRING:60.
        Detail("FRAMES", 30, #7/1/2026#)
        Detail("FRAMES", 45, #7/1/2026#)
        Detail("WIRING", 60, #1/1/1901#)
        ' The parent part here matches the AssyPart row below, which ties the section to flow lane
        ' type 1 (GRN).
        Ins("dbmes:mesbomdtl", "bom_nbr,ln_nbr,sect_id,shp_splt,cell_nbr,parent_part_nbr,comp_part_nbr,qty_per,ext_qty_per", 10, 1S, 1, "0", "C1", "80237-191-5", "NW123", 1D, 2D)
        Ins("dbmes:meslabordtl", "plnt,prdn_ord_nbr,eto_workctr,operator,strt_dt,total_tm", "0085", "008500000011", "FRAMES", "SMITH J", #7/1/2026 8:00:00 AM#, 30)
        Db.Line(1, "55556666", 1, "001", 1, 1)
        ' Section 11's only CT routing is FRAMES, so only one of the changed steps has a routing
        ' to update.
        Ins("SectionsRouting", "RoutingId,OrdSectsId,RoutingWorkCenter,RoutingActStartDt,RoutingActFinishDt", 1, 11, "FRAMES", #7/1/2026#, #1/1/1901#)
        Ins("AssyPart", "AssyPartId,AssyPartNum,AssyPartActive,BuyMake,ItemType,Routing", 1, "80237-191-5", 1, 1, 1, 1)
        Ins("FlowLaneType", "FLTypeId,FLTypeAbbr,FLTypeValue,FLTypeActive", 1, "GRN", 2, True)
        Dim plant = New clsPlant().rtnPlantById(1)
        Dim swbd = New clsAssemblyLine(plant).rtnAssemblyLineById(1)
        Dim mes As New clsEngineMES(plant.PlantLevel, swbd.AssemLevel)

        Dim steps = mes.LoadMESOrders("SWBD", "55556666", "001", "00", "01")
        Assert.Equal({"FRAMES:75", "WIRING:60"}, steps.Select(Function(s) s.dt_eto_workctr & ":" & s.run_tm_tot).ToArray)
        Assert.Equal("NW123", Assert.Single(mes.FindNW("008500000011")).comp_part_nbr)
        ' Besides returning Green, FindFlowLane is expected to store a ProdFlowLane row for
        ' section 11 with type 1.
        Assert.Equal(emSWBDFlowLane.Green, mes.FindFlowLane("008500000011"))
        Assert.Equal(1, CInt(Scalar("SE0085CT", "SELECT COUNT(*) FROM ProdFlowLane WHERE OrdSectsId = 11 AND FLTypeId = 1")))
        ' The steps changed in the last hour reach the CT routing of the same work center.
        Dim changed = mes.LoadMESQH(Date.Now.AddHours(-1))
        ' The three detail rows updated just now come back as 2 entries. UpdateProdQH then updates
        ' 1 routing, FRAMES, which gets status "25".
        Assert.Equal(2, changed.Count)
        Assert.Equal(1, mes.UpdateProdQH(changed))
        Assert.Equal("25", Scalar("SE0085CT", "SELECT RoutingStatusCD FROM SectionsRouting WHERE RoutingId = 1"))
        Assert.Null(mes.LoadMESQH(Date.Now.AddHours(-50)))
        ' The quick-labour list is expected to hold only the single meslabordtl row.
        Dim labor = Assert.Single(New clsLaborVouchers(plant.PlantLevel, swbd).LoadQuickLabor)
        Assert.Equal("SMITH J", labor.OperatorName)
    End Sub
End Class
