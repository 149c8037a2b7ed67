''' <summary>
''' Each read of clsT2Q2CdB through New clsT2Q2CdB, as its callers make it, on the rows of Q2CData.
''' </summary>
Public Class ReadTests
    Implements IClassFixture(Of Q2CData)

    ''' <summary>
    ''' xUnit creates a new instance of the class for each test, so every test gets a fresh reader,
    ''' while the fixture's rows are loaded only once.
    ''' </summary>
    Private ReadOnly Q2C As New clsT2Q2CdB

    ''' <summary>
    ''' The argument is unused. Requesting it makes xUnit build Q2CData, and so load the rows,
    ''' before any test runs.
    ''' </summary>
    Public Sub New(data As Q2CData)
    End Sub

    <Fact>
    Public Sub LinesByPO_OrderedByPromiseDate_NullShipDateAndCarrierDefaulted()
        Dim lines = Q2C.getByPOmdsbodq2c("PO-1")
        Assert.Equal({"002", "001"}, lines.Select(Function(l) l.ln_itm).ToArray)
        Assert.Equal(#1/1/1901#, lines(1).shpd_dt)
        Assert.Equal(" ", lines(1).carr)
        Assert.Empty(Q2C.getByPOmdsbodq2c("NONE"))
    End Sub

    <Fact>
    Public Sub LinesShippedSince_OnlyPlant085()
        Dim lines = Q2C.getByShipDtmdsbodq2c(#4/1/2015#)
        ' Only 10000001-002 both shipped after the cutoff and was made at 085. 10000002 shipped
        ' later but at 040, and the sentinel-dated lines are excluded.
        Assert.Equal("10000001-002", String.Join(",", lines.Select(Function(l) l.q2c_nbr & "-" & l.ln_itm)))
        Assert.Equal(#4/10/2015#, lines(0).shpd_dt)
    End Sub

    <Fact>
    Public Sub ProjectionByPO()
        Dim lines = Q2C.savegetByPOmdsbodq2c("PO-2")
        Assert.Single(lines)
        Assert.Equal(#4/20/2015#, lines(0).shpd_dt)
        Assert.Equal("DHL", lines(0).carr)
        ' The projection replaces a null ship date with the same default as the full read.
        Assert.Equal(#1/1/1901#, Q2C.savegetByPOmdsbodq2c("PO-1")(1).shpd_dt)
    End Sub

    <Fact>
    Public Sub LinesByKey_CarryLineCode()
        Dim lines = Q2C.getByQ2Cmdsbodq2c("10000001", "002", "00", "01")
        Assert.Equal("279", Assert.Single(lines).ln_cd)
        Assert.Empty(Q2C.getByQ2Cmdsbodq2c("10000001", "009", "00", "01"))
    End Sub

    <Fact>
    Public Sub LinesByPromiseDate()
        Dim lines = Q2C.getByCurrDtmdsbodq2c(#3/2/2015#)
        ' Both lines promised on that day come back, including another plant's, so this read does
        ' not filter by plant.
        Assert.Equal({"10000001", "10000002"}, lines.Select(Function(l) l.q2c_nbr).ToArray)
    End Sub

    <Fact>
    Public Sub OpenLinesOfLineCode_WithinPromiseWindow()
        Dim lines = Q2C.getOpenByLineCdmdsbodq2c("258")
        ' Among the 258 lines, A has a null rather than a sentinel ship date, C belongs to another
        ' plant, and E is promised past the window. That leaves only 10000003.
        Assert.Equal("10000003", Assert.Single(lines).q2c_nbr)
    End Sub

    <Fact>
    Public Sub LatestBackOrderByLoadDate_EmptyObjectWhenNoRow()
        Dim td = Q2C.getByQ2Cmdsbodtd("20000001", "001", "00", "01")
        Assert.Equal("250", td.prgrs_pnt)
        Assert.Equal(1, td.tot_bo_qty)
        ' A key with no row returns an object with empty fields rather than Nothing.
        Assert.Null(Q2C.getByQ2Cmdsbodtd("20000009", "001", "00", "01").q2c_nbr)
    End Sub

    <Fact>
    Public Sub BackOrderByHighestProgressPoint()
        Dim td = Q2C.getByQ2CmdsbodtdCOV("20000001", "001", "00", "01")
        Assert.Equal("300", td.prgrs_pnt)
        Assert.Equal(#5/1/2015#, td.load_dt)
    End Sub

    <Fact>
    Public Sub ProgressPointDescription()
        Assert.Equal("Packed Order", Q2C.getByPPmdsq2ccd("440"))
        ' An unknown code yields an empty string rather than Nothing.
        Assert.Equal("", Q2C.getByPPmdsq2ccd("999"))
    End Sub

    <Fact>
    Public Sub ProgressPointHashtable_OnlyPrgrsPntCodes()
        Dim hash = Q2C.getHashmdsq2ccd
        ' The count is two because the OTHER_COL row is left out. Keys are Short, so lookups must
        ' cast.
        Assert.Equal(2, hash.Count)
        Assert.Equal("Released", hash(CShort(240)))
    End Sub
End Class
