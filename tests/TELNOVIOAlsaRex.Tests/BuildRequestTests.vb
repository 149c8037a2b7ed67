''' <summary>
''' Job 3: breaker/cradle build requests of clsFASorders, as 003's pages call them.
''' </summary>
<Collection("CT")>
Public Class BuildRequestTests
    ''' <summary>
    ''' Due is computed for each test instance as three days from today, moved forward to Monday
    ''' when that lands on a Saturday or Sunday, because Db.Weekday skips both weekend days.
    ''' </summary>
    Private ReadOnly Due As Date = Weekday(Date.Today.AddDays(3))

    Private Function Order() As scOrderData
        Return New scOrderData With {.FOLineSLSS = "123456780010001"}
    End Function

    Private Sub Load()
        Db.Base()
        Db.Line(1, "12345678", 1, "001", 3, 2)
        ' One FAS order for 2 units, none complete, at progress point 250, which Db.Base lists as
        ' Picked.
        Ins("OrdFASExt", "OrdFASExtId,OrderLineId,FASOrdNbr,FASAsmblLn,FASOrdQty,FASCmplQty,FASUnfilledQty,FASDueDt,OrdProdLn,OrdCatlgNbr,OrdCdDesc,FASPrgrsPnt,FASWorkCtr,OrdMfgPartNbr",
            1, 1, "MO0001", "221B", 2, 0, 2, Due, "258", "C1", "Picked", 250, "221BAS", "M1")
    End Sub

    <Fact>
    Public Sub InternalRequest_ListedUntilBuiltComplete()
        Load()
        Dim fas As New clsFASorders
        ' With 0 as the second argument and the ML type, one request is made for each section, so
        ' numbers 1 and 2 come back.
        Dim sects = fas.Set221InternalBuildReq(Order(), 0, Due, em221BldReqtype.e221BldML)
        Assert.Equal({1, 2}, sects.Select(Function(s) s.OrdSectsNum).ToArray)
        ' Callers must tell the results apart: an unhandled request type on a known line gives an
        ' empty list, while an unknown line or the cradle type gives Nothing.
        Assert.Empty(fas.Set221InternalBuildReq(Order(), 0, Due, em221BldReqtype.e221BldQCtest))
        Assert.Null(fas.Set221InternalBuildReq(New scOrderData With {.FOLineSLSS = "999999990010001"}, 0, Due, em221BldReqtype.e221BldML))
        Assert.Null(fas.Set221InternalBuildReq(Order(), 0, Due, em221BldReqtype.eCradleBuild))
        Assert.Equal(2, fas.rtnFASBuildReqLongInternal(clsFASorders.emFASAsmblyLn._2210).Count)

        ' The build completes (history sync), then the requests are stamped complete.
        Assert.Equal(1, fas.UpdateFASQH(New scOrdFASExt With {.FASOrdNbr = "MO0001", .FASCmplQty = 2, .OrdCdDesc = "complete", .OrdCatlgNbr = "C1"}))
        ' This must follow the UpdateFASQH call, which records the full quantity; after it the
        ' requests drop off the 2210 listing and the progress point reads 440, the Packed Order
        ' code.
        fas.UpdateFASInternalComplete()
        Assert.Empty(fas.rtnFASBuildReqLongInternal(clsFASorders.emFASAsmblyLn._2210))
        Assert.Equal(440, CInt(Scalar("SE0085CT", "SELECT FASPrgrsPnt FROM OrdFASExt WHERE OrdFASExtId = 1")))
    End Sub

    <Fact>
    Public Sub CancelRequest_OnlyWhenRequested()
        Load()
        Dim fas As New clsFASorders
        ' Here the second argument is 2, and the cancel below returns only section 2, so only that
        ' section's request is open to cancel.
        fas.Set221InternalBuildReq(Order(), 2, Due, em221BldReqtype.e221BldML)
        Assert.Equal(2, Assert.Single(fas.Set221InternalBuildReq(Order(), 0, Due, em221BldReqtype.e221CnclML)).OrdSectsNum)
        Assert.Empty(fas.rtnFASBuildReqLongInternal(clsFASorders.emFASAsmblyLn.e221B))
    End Sub

    <Fact>
    Public Sub LoadingCountsAndSchedule()
        Load()
        Dim fas As New clsFASorders
        fas.Set221InternalBuildReq(Order(), 0, Due, em221BldReqtype.e221BldML)
        ' Counts run over the next 28 days on X221B. The line's product line "258" puts both
        ' section requests into I258Cnt, and every count sits on the row whose date is Due.
        Dim sched = fas.rtnFASCountsScheduled(Date.Now.AddDays(28), clsFASorders.emFASAsmblyLn.X221B)
        Assert.Equal(2, sched.Sum(Function(c) c.I258Cnt))
        Assert.Equal(Due, sched.Single(Function(c) c.TotalCnt > 0).DueDate)
        Dim bs = fas.rtnFASCountsBSLogic(Date.Now.AddDays(28), clsFASorders.emFASAsmblyLn.X221B)
        ' The BS-logic count over the same window is expected to total 4, not the 2 from the
        ' scheduled count.
        Assert.Equal(4, bs.Sum(Function(c) c.TotalCnt))
        ' The order line is on 221B, so the X221C schedule has no row with a count.
        Assert.Empty(fas.rtnFASCountsScheduled(Date.Now.AddDays(28), clsFASorders.emFASAsmblyLn.X221C).Where(Function(c) c.TotalCnt > 0))
        Dim all = fas.rtnFASScheduleAll(DateTime.Now.AddDays(14), clsFASorders.emFASAsmblyLn._2210)
        ' The two section requests of one order come back as a single row with the section numbers
        ' joined as "1,2".
        Assert.Equal("1,2", Assert.Single(all).SectionList)
    End Sub

    <Fact>
    Public Sub OEMRequest_ListedThenClosed()
        Load()
        Dim fas As New clsFASorders
        ' The two rebuild types give different return values, 32766 and 1, and the test fixes
        ' both.
        Assert.Equal(32766, fas.Set221OEMBuildReq(Order(), Due, em221BldReqtype.OEM221Rebuild))
        Assert.Equal(1, fas.Set221OEMBuildReq(Order(), Due, em221BldReqtype.BkrDrawoutRebuild))
        Assert.Equal("MO0001", Assert.Single(fas.rtnFASBuildReq(clsFASorders.emFASAsmblyLn.Plant221B)).FASOrdNbr)
        fas.Set221InternalBuildReq(Order(), 0, Due, em221BldReqtype.e221BldML)
        ' After this close, the Breakers listing keeps only the request for section 2, and the FAS
        ' order shows 1 completed unit.
        fas.updCloseFasOrder("221B", "MO0001", 1, 1)
        Assert.Equal(2, Assert.Single(fas.rtnFASBuildReqLongInternal(clsFASorders.emFASAsmblyLn.Breakers)).OrdSectsNum)
        Assert.Equal(1, CInt(Scalar("SE0085CT", "SELECT FASCmplQty FROM OrdFASExt WHERE OrdFASExtId = 1")))
    End Sub
End Class
