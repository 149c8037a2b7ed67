Imports System.IO

''' <summary>
''' Job 1: the FAS open-orders export through clsFASorders.ImportFAS, as 010 and 011 call it.
''' </summary>
<Collection("CT")>
Public Class FasImportTests

    Private Shared Function Row(cat As String, qty As Integer, ship As String, pp As Integer, fas As String, parent As String, cmpl As Integer) As String
        Dim f(19) As String
        f(0) = cat : f(1) = "MFG" & cat : f(2) = qty.ToString : f(3) = (qty - cmpl).ToString : f(4) = ship : f(5) = ship : f(6) = "05/01/2026"
        f(7) = pp.ToString : f(11) = "Job" : f(12) = "06/20/2026" : f(14) = fas : f(15) = parent : f(16) = "258" : f(17) = cmpl.ToString
        f(18) = "221B" : f(19) = "221BAS"
        Return String.Join(vbTab, f.Select(Function(s) If(s, "")))
    End Function

    <Fact>
    Public Sub ImportFAS_AddsOrders_CreatesBackOrder_ClosesMissing_AttachesMO()
        Db.Base()
        Db.Line(1, "12345678", 1, "001", 3, 2)
        Ins("OrdFASExt", "OrdFASExtId,OrderLineId,FASOrdNbr,FASAsmblLn,FASOrdQty,FASCmplQty,FASUnfilledQty,FASDueDt,OrdProdLn",
            1, 1, "085-11111111-001-00-01", "221B", 5, 0, 5, #6/10/2026#, "258")
        Dim file = Path.Combine(Path.GetTempPath(), "mpac open orders.txt")
        IO.File.WriteAllLines(file, {"header",
            Row("C1234XX", 3, "06/15/2026", 250, "085-12345678-001-00-01", "", 0),
            Row("C5678XX", 2, "06/15/2026", 250, "MO0001", "Parent: 123456780010001", 0),
            Row("C9999XX", 1, "07/01/2026", 250, "085-87654321-001-00-01", "", 0)})

        Assert.True(New clsFASorders().ImportFAS(file))

        ' The FAS order of line 1 is added with its due date 2 days after assembly start.
        Assert.Equal(#6/3/2026#, CDate(Scalar("SE0085CT", "SELECT FASDueDt FROM OrdFASExt WHERE FASOrdNbr = @p0", "085-12345678-001-00-01")))
        ' The order not in the file is closed.
        Assert.Equal(5, CInt(Scalar("SE0085CT", "SELECT FASCmplQty FROM OrdFASExt WHERE OrdFASExtId = 1")))
        ' The unknown line became a back order on NW221B with one section, and got its FAS order.
        Assert.Equal(3, CInt(Scalar("SE0085CT", "SELECT l.AssemLineId FROM OrderLine l JOIN SEOrder o ON o.OrderId = l.OrderId WHERE o.OrderFO = '87654321'")))
        Assert.Equal(1, CInt(Scalar("SE0085CT", "SELECT COUNT(*) FROM OrdSection s JOIN OrderLine l ON l.OrderLineId = s.OrderLineId JOIN SEOrder o ON o.OrderId = l.OrderId WHERE o.OrderFO = '87654321'")))
        Assert.Equal(1, CInt(Scalar("SE0085CT", "SELECT COUNT(*) FROM OrdFASExt WHERE FASOrdNbr = @p0", "085-87654321-001-00-01")))
        ' The MO is attached to both sections of its parent line.
        Assert.Equal(2, CInt(Scalar("SE0085CT", "SELECT COUNT(*) FROM OrdFASExtDtl d JOIN OrdFASExt f ON f.OrdFASExtId = d.OrdFASExtId WHERE f.FASOrdNbr = 'MO0001'")))
    End Sub

    <Fact>
    Public Sub ImportFAS_ShortCatalogOn221B_IsAdded()
        Db.Base()
        Db.Line(1, "12345678", 1, "001", 3, 2)
        Dim file = Path.Combine(Path.GetTempPath(), "mpac open orders.txt")
        IO.File.WriteAllLines(file, {"header", Row("C12", 3, "06/15/2026", 250, "085-12345678-001-00-01", "", 0)})
        Assert.True(New clsFASorders().ImportFAS(file))
        ' Too short to be returnable: due 2 days after assembly start.
        Assert.Equal(#6/3/2026#, CDate(Scalar("SE0085CT", "SELECT FASDueDt FROM OrdFASExt WHERE FASOrdNbr = @p0", "085-12345678-001-00-01")))
    End Sub
End Class
