''' <summary>
''' Job 4: breaker build history from the Sybase catalog dbb2a (through ODBC) and its sync into the
''' FAS orders (clsFASorders.LoadFASQH, LoadFASQHBldNbr, LoadFASByBldNbr, UpdateFASQH).
''' </summary>
<Collection("CT")>
Public Class HistoryTests

    ''' <summary>
    ''' Adds one completed build of quantity 1 on 221B for the given order number to order_history
    ''' in the dbb2a catalog.
    ''' </summary>
    Private Shared Sub Build(nbr As Integer, q2c As String, ended As Date)
        Ins("dbb2a:order_history", "bld_nbr,mfg_loc,catlg_nbr,bld_qty,asmbly_ln,q2c_nbr,ln_nbr,sub_ln_itm_id,orig_shpschd_id,status,order_cnt,end_dt",
            nbr, "085", "NW08H1", 1, "221B", q2c, "1", "00", "01", "complete", 1, ended)
    End Sub

    <Fact>
    Public Sub BreakerHistory_ReadAndSyncedToFASOrder()
        Db.Base()
        Exec("dbb2a", "DELETE FROM order_history")
        ' Builds 101 and 102 of the same order both fall inside a two-day window. Build 103 is
        ' five days old.
        Build(101, "12345678", Date.Now.AddDays(-1))
        Build(102, "12345678", Date.Now.AddHours(-3))
        Build(103, "87654321", Date.Now.AddDays(-5))
        Db.Line(1, "12345678", 1, "001", 3, 1)
        Ins("OrdFASExt", "OrdFASExtId,OrderLineId,FASOrdNbr,FASAsmblLn,FASOrdQty,FASCmplQty,FASUnfilledQty,FASPrgrsPnt", 1, 1, "12345678-001-00-01", "221B", 2, 0, 2, 250)
        Dim fas As New clsFASorders

        ' The two recent builds of one order merge into a single record with 1+1=2 completed units
        ' and progress point 440.
        Dim done = Assert.Single(fas.LoadFASQH(Date.Now.AddDays(-2), clsFASorders.emFASAsmblyLn.Breakers))
        Assert.Equal("12345678-001-00-01", done.FASOrdNbr)
        Assert.Equal(2, done.FASCmplQty)
        Assert.Equal(440, done.FASPrgrsPnt)
        ' Build numbers are trimmed before the comparison, so the call may return them padded.
        Assert.Equal({"101", "102"}, fas.LoadFASQHBldNbr(Date.Now.AddDays(-2), clsFASorders.emFASAsmblyLn.Breakers).Select(Function(b) b.Trim).ToArray)
        ' Finding an order by build number ignores the date window, so five-day-old build 103 is
        ' still found.
        Assert.Equal("87654321-001-00-01", fas.LoadFASByBldNbr("103", clsFASorders.emFASAsmblyLn.Breakers).FASOrdNbr)
        ' An empty result comes back as Nothing, not as an empty list.
        Assert.Null(fas.LoadFASQH(Date.Now, clsFASorders.emFASAsmblyLn.Fabrication))

        Assert.Equal(1, fas.UpdateFASQH(done))
        ' The update writes the description that Db.Base ties to progress point 440.
        Assert.Equal("Packed Order", Scalar("SE0085CT", "SELECT OrdCdDesc FROM OrdFASExt WHERE OrdFASExtId = 1"))
    End Sub
End Class
