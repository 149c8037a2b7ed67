Imports System.IO
Imports ClosedXML.Excel

''' <summary>
''' Job 7: item master, labour import and production dashboard through their public calls.
''' </summary>
<Collection("CT")>
Public Class PlantDataTests

    ''' <summary>
    ''' Builds an item in which only the part number, first description and unit cost vary. Every
    ''' other field is fixed, so the imports below differ only in what the assertions check.
    ''' </summary>
    Private Shared Function Item(num As String, desc As String, cost As Decimal) As scItemMaster
        Return New scItemMaster With {.AssyPartNumber = num, .Description1 = desc, .Description2 = "", .OFOKanban = "", .CostCode = "CC", .UOM = "EA",
                                      .Vendor = "V", .UnitCost = cost, .BuyMake = 1, .AssyPartActive = 1, .ItemType = 1, .Routing = 1}
    End Function

    <Fact>
    Public Sub ItemMaster_ImportAddsThenUpdates_ReadsByNumberAndLike()
        Db.Base()
        Dim im As New clsItemMaster
        ' Three distinct part numbers go in. The assertion only requires a positive return, not a
        ' particular count.
        Assert.True(im.ImportItemsData(New ArrayList From {Item("NW100", "Breaker 100", 10D), Item("NW200", "Breaker 200", 20D), Item("CU300", "Copper", 3D)}) > 0)
        ' NW100 is imported again with a new description and cost. It must update the existing row
        ' rather than add one, which the total of three below confirms.
        im.ImportItemsData(New ArrayList From {Item("NW100", "Breaker 100 A", 12D)})
        Dim nw100 = im.rtnByAssyPartNum("NW100")
        Assert.Equal("Breaker 100 A", nw100.Description1)
        Assert.Equal(12D, nw100.UnitCost)
        ' The matches are sorted before comparing because the test does not rely on the order they
        ' come back in. "NW" matches the two NW parts but not CU300.
        Assert.Equal({"NW100", "NW200"}, im.rtnLikeAssyParts("NW").Select(Function(i) i.AssyPartNumber).OrderBy(Function(s) s).ToArray)
        ' The total is three, not four, because the second import replaced NW100 instead of adding
        ' it.
        Assert.Equal(3, im.rtnAllAssyParts.Count)
    End Sub

    <Fact>
    Public Sub Labour_WorkbookImportedAndVouchersWritten()
        Db.Base()
        Db.Line(1, "12345678", 1, "001", 1, 1)
        Ins("SectionsRouting", "RoutingId,OrdSectsId,RoutingWorkCenter,RoutingRunTimeMin", 1, 11, "ASSY", 60)
        Ins("Associate", "AssocId,AssocEmpId,AssocLaborName,AssocActive", 1, 12345678, "SMITH J", True)
        ' The workbook is written to a fixed name in the temp folder, so each run overwrites the
        ' previous file.
        Dim file = Path.Combine(Path.GetTempPath(), "labor.xlsx")
        Using wb As New XLWorkbook
            Dim ws = wb.AddWorksheet("Labor")
            ' Row 1 holds only a header cell, and the data row is row 2.
            ws.Cell(1, 1).Value = "PO"
            ' The second column starts with the factory order number given to Db.Line. The third
            ' column names ASSY, the work center of the routing row inserted above.
            Dim row = {"008500000011", "12345678-001-00-01-01", "ASSY", "SMITH J", "07/01/2026 08:00", "07/01/2026 09:00", "45", "60"}
            For c = 0 To 7
                ws.Cell(2, c + 1).Value = row(c)
            Next
            wb.SaveAs(file)
        End Using
        Dim plant = New clsPlant().rtnPlantById(1)
        ' The voucher loader needs the plant level and the assembly line, both looked up by id 1.
        Dim lv As New clsLaborVouchers(plant.PlantLevel, New clsAssemblyLine(plant).rtnAssemblyLineById(1))
        Dim data = lv.ImportLaborData(file)
        Assert.Equal("ASSY", Assert.Single(data).WorkCenter)
        ' The data is written twice, with a changed actual time the second time. The assertions
        ' then require exactly one voucher row holding 50 minutes, so the second write must update
        ' the row instead of inserting another.
        lv.UpdatedBLabor(data)
        data(0).ActualTime = 50
        lv.UpdatedBLabor(data)
        Assert.Equal(1, CInt(Scalar("SE0085CT", "SELECT COUNT(*) FROM LaborVoucher WHERE RoutingId = 1 AND LaborVohOperId = 12345678")))
        Assert.Equal(50, CInt(Scalar("SE0085CT", "SELECT LaborVohActualMin FROM LaborVoucher WHERE RoutingId = 1")))
    End Sub

    <Fact>
    Public Sub Dashboard_CountsUpsertedAndRead()
        Db.Base()
        Dim plant = New clsPlant().rtnPlantById(1)
        Dim swbd = New clsAssemblyLine(plant).rtnAssemblyLineById(1)
        Dim dash As New clsDashBoard
        ' Both updates use this same start time for ASSY, so the second count replaces the first
        ' and leaves 4 completions.
        Dim day = #7/1/2026 6:00:00 AM#
        ' The TEST entry has zero completions, and the TEST read below returns Nothing for it.
        dash.UpdateProdDash(plant.PlantLevel, swbd, New List(Of scRoutingCounts) From {
            New scRoutingCounts With {.RoutingWorkCenter = "ASSY", .RoutingStartDt = day, .RoutingCompletions = 3, .RoutingBacklog = 5, .RoutingWIP = 2},
            New scRoutingCounts With {.RoutingWorkCenter = "TEST", .RoutingStartDt = day, .RoutingCompletions = 0}})
        dash.UpdateProdDash(plant.PlantLevel, swbd, New List(Of scRoutingCounts) From {
            New scRoutingCounts With {.RoutingWorkCenter = "ASSY", .RoutingStartDt = day, .RoutingCompletions = 4, .RoutingBacklog = 4, .RoutingWIP = 1}})
        ' The range runs from the day before the start time to the day after it.
        Dim counts = dash.rtnProdDashBoard(plant.PlantLevel, swbd, "ASSY", #6/30/2026#, #7/2/2026#)
        Assert.Equal(4, Assert.Single(counts).RoutingCompletions)
        Assert.Null(dash.rtnProdDashBoard(plant.PlantLevel, swbd, "TEST", #6/30/2026#, #7/2/2026#))
        ' Only one row comes back across all work centers, matching the TEST entry not being
        ' returned.
        Assert.Single(dash.rtnProdDashBoardAllWC(plant.PlantLevel, swbd, #6/30/2026#, #7/2/2026#))
    End Sub
End Class
