''' <summary>
''' Job 7: routing work centres, order costing, engineering-release statistics and the
''' clsEngineAlsaRex status and audit reads, on one switchboard order line.
''' </summary>
<Collection("CT")>
Public Class OrderStatusTests

    ''' <summary>
    ''' Adds a routing with fixed schedule dates. A step whose finish date is the fixtures' default
    ''' unset value is taken as not finished.
    ''' </summary>
    Private Shared Sub Routing(id As Integer, sect As Integer, wc As String, min As Integer, start As Date, finish As Date)
        Ins("SectionsRouting", "RoutingId,OrdSectsId,RoutingWorkCenter,RoutingRunTimeMin,RoutingActStartDt,RoutingActFinishDt,RoutingSchStartDt,RoutingSchFinishDt",
            id, sect, wc, min, start, finish, #6/1/2026#, #6/5/2026#)
    End Sub

    ''' <summary>
    ''' Line 12345678-001-00-01 on SWBD, sections 11 and 12: section 11 has FRAMES done and DEVMOUNT
    ''' in process, section 12 has not started.
    ''' </summary>
    Private Shared Sub Load()
        Db.Base()
        Db.Line(1, "12345678", 1, "001", 1, 2)
        ' Net 4000 and book 5000 for the line, in engineering group ICS. Net is the figure the
        ' costing spreads.
        Ins("OrderLinesExt", "OrderLineExtId,OrderLineId,OrderLineNet,OrderLineBook,OrderLineEngrGrp,OrderLineCurEngrRelDt,OrderLineActEngrRelDt,OrderLineOrgEngrRelDt",
            1, 1, 4000D, 5000D, "ICS", #6/2/2026#, #6/1/2026#, #6/1/2026#)
        Routing(1, 11, "FRAMES", 100, #6/1/2026#, #6/2/2026#)
        Routing(2, 11, "DEVMOUNT", 200, #6/3/2026#, #1/1/1901#)
        Routing(3, 12, "FRAMES", 100, #1/1/1901#, #1/1/1901#)
    End Sub

    <Fact>
    Public Sub Routings_CurrentWorkCenterAndWIP()
        Load()
        Dim rt As New clsRoutings
        ' FRAMES of section 11 has finished and DEVMOUNT has started but not finished, so DEVMOUNT
        ' is the current work centre.
        Assert.Equal("DEVMOUNT", rt.rtnCurrentWC("SWBD", 11))
        Assert.Equal("DEVMOUNT", rt.rtnCurrentWCbyPO("SWBD", "008500000011"))
        Dim plant = New clsPlant().rtnPlantById(1)
        Dim wip = New clsRoutings(plant.PlantLevel, New clsAssemblyLine(plant).rtnAssemblyLineById(1)).rtnWIP4QuickLabor(plant.PlantLevel, New clsAssemblyLine(plant).rtnAssemblyLineById(1), "x")
        ' Only section 11 appears in the WIP list. Section 12's single step has no actual start.
        Assert.Equal("008500000011/DEVMOUNT", String.Join(",", wip.Select(Function(w) w.ProductionOrder & "/" & w.WorkCenter)))
    End Sub

    <Fact>
    Public Sub OrderCosting_SpreadsWIPBySectionMinutes()
        Load()
        Dim cost As New clsOrderCosting("123456780010001", #6/10/2026#)
        ' Standard minutes are the sum over all routings: 100+200+100=400.
        Assert.Equal(400, cost.OrderLineSTDMin)
        Dim s11 = cost.OrderSections.Single(Function(s) s.OrdSectsId = 11)
        ' Section 11 holds 300 of the 400 minutes, so it carries 300/400 × 4000 = 3000 of the net
        ' value.
        Assert.Equal(3000.0, s11.OrdSectWIPCostNet)
        Assert.Equal(200, s11.OrdSectCompleteMin)
        Assert.Equal("DEVMOUNT", s11.OrdSectsCurrWorkCtr)
    End Sub

    <Fact>
    Public Sub EngineeringRelease_OnTimeAndAudits()
        Load()
        ' Clears the four VMS tables in one batch so the audit counts see only the rows added
        ' here.
        Exec("SE0085VMS", "DELETE FROM ProductNonConformance; DELETE FROM ProductVerification; DELETE FROM Disposition; DELETE FROM QCVerificationPoint")
        Ins("SE0085VMS:QCVerificationPoint", "VPointId,VPointName", 28, "Mech audit")
        Ins("SE0085VMS:Disposition", "DispositionId,DispositionValue", 1, 1)
        ' Section 11 passed the audit at point 28 with no nonconformance. Section 12 has one
        ' nonconformance of quantity 3. This gives 2 sections audited, 1 with no nonconformance
        ' flag and 3 defects.
        Ins("SE0085VMS:ProductVerification", "ProdVerId,OrdSectsId,VPointId,ProdVerNonConfExist,ProdVerUpdatedDt", 1, 11, 28, False, #6/1/2026#)
        Ins("SE0085VMS:ProductVerification", "ProdVerId,OrdSectsId,VPointId,ProdVerNonConfExist,ProdVerUpdatedDt", 2, 12, 28, True, #6/1/2026 3:00:00 PM#)
        Ins("SE0085VMS:ProductNonConformance", "NonConfId,ProdVerId,DispositionId,NonConfQty", 1, 2, 1, CShort(3))
        Dim stats As New scEngrRelStats("SWBD", #5/1/2026#, #6/30/2026#)
        Assert.Equal(1S, stats.ICSSchRel)
        Assert.Equal(2S, stats.ICSMechAuditStats.SectCnt)
        Assert.Equal(2S, stats.ICSMechAuditStats.Audited)
        Assert.Equal(1S, stats.ICSMechAuditStats.AuditNPF)
        Assert.Equal(3S, stats.ICSMechAuditStats.AuditDefects)
        Assert.Equal(1S, stats.ICSMechAuditStats.AuditPreRM)
        Dim sect As New scSectStat
        ' The counts are written into the scSectStat passed in, not returned. Section 12's one
        ' nonconformance is expected to show as one barrier in total and one open.
        Call New clsEngineAlsaRex().rtnOrderSectsBarrierCounts(12, sect)
        Assert.Equal(1, sect.BarriersTotal)
        Assert.Equal(1, sect.BarriersOpen)
    End Sub
End Class
