''' <summary>
''' Job 7: clsEngineAlsaRex status, part-attribute and pick-location reads.
''' </summary>
<Collection("CT")>
Public Class EngineReadTests

    <Fact>
    Public Sub StatusAttributeAndPickLocationReads()
        Db.Base()
        ' Assembly starts two days from today, so for any time of day the span to it from now
        ' falls between 1 and 2 days.
        Db.Line(1, "12345678", 1, "001", 3, 1, assyStart:=Date.Today.AddDays(2))
        ' Two FAS orders on 221B: F1 with quantity 6 and 4 unfilled, and F2 with quantity 4 and 3
        ' unfilled.
        For Each f In {"1,4,6", "2,3,4"}
            Dim v = f.Split(","c)
            Ins("OrdFASExt", "OrdFASExtId,OrderLineId,FASOrdNbr,FASAsmblLn,FASOrdQty,FASUnfilledQty", CInt(v(0)), 1, "F" & v(0), "221B", CInt(v(2)), CInt(v(1)))
        Next
        ' Two part types whose codes differ. Each has an attribute with code 5, and
        ' rtnAttrPaintColors is expected to return only the one under part type 1.
        Ins("PartType", "PartTypeId,PartTypeCode,PartTypeDesc,PartTypeActive", 1, CLng(&H1000001), "Paint", True)
        Ins("PartType", "PartTypeId,PartTypeCode,PartTypeDesc,PartTypeActive", 2, CLng(&H3000001), "Other", True)
        Ins("PartAttr1", "PartAttr1Id,PartTypeId,PartAttrCode,PartAttrDesc,PartAttrActive", 1, 1, 5L, "Gray", True)
        Ins("PartAttr1", "PartAttr1Id,PartTypeId,PartAttrCode,PartAttrDesc,PartAttrActive", 2, 2, 5L, "Not paint", True)
        Ins("AssyPart", "AssyPartId,AssyPartNum,AssyPartActive,BuyMake,ItemType,Routing", 1, "NW100", 1, 1, 1, 1)
        Ins("TPickType", "PickTypeId,PTypeAbbr,PTypeDesc,POrder,PControl", 1, "BIN", "Bin", 1, 0)
        Ins("TPickLoc1", "TPkLoc1Id,AssyPartId,PartTypeId,PickTypeId,GroupNum,Location,SpNotes", 1, 1, 1, 1, 2, "A-01", "Top shelf")
        Dim eng As New clsEngineAlsaRex

        ' The result reads as completed over ordered: (6−4)+(4−3)=3 completed out of 6+4=10. The
        ' next call asks for "221", which matches neither order, and gets "0/0".
        Assert.Equal("3/10", eng.rtnFASOrdStatus(1, "221B"))
        Assert.Equal("0/0", eng.rtnFASOrdStatus(1, "221"))
        ' The production number is the one Db.Line builds for section 11: "0085" followed by 11
        ' padded to eight digits.
        Dim toStart = eng.rtnOrderStatusByPO("008500000011")
        Assert.InRange(toStart.TotalDays, 1.0, 2.0)
        Assert.Equal("Gray", Assert.Single(eng.rtnAttrPaintColors).PartAttrDesc)
        Dim loc = Assert.Single(eng.rtnByAssyPartLocPick("NW100"))
        Assert.Equal("A-01", loc.plLocation)
        Assert.Equal("BIN", loc.ptPTypeAbbr)
        ' The pick location's group is 2, so asking for group 9 finds nothing.
        Assert.Empty(eng.rtnByAssyPartLocPick("NW100", 9))
        Assert.Equal("BIN", eng.rtnPickTypesById(1).ptPTypeAbbr)
    End Sub
End Class
