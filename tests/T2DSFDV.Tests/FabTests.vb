Imports System.IO
Imports System.IO.Compression
Imports System.Text.RegularExpressions

''' <summary>One test per job of the FAB web app, through HTTP against the running app on the rows Data.Load puts in.</summary>
Public Class FabTests
    ''' <summary>
    ''' Computed once per run. The mail exports and their cleanup read files from AppDir\Pdf.
    ''' </summary>
    Private Shared ReadOnly AppDir As String = FindAppDir()

    ''' <summary>
    ''' xUnit creates a new instance for each test, so the data is reloaded before every test.
    ''' </summary>
    Public Sub New()
        Data.Load()
    End Sub

    <Fact>
    Public Sub Dashboard_ShowsChartsAndPercentagesOfTheChosenNode()
        Dim web = New Web().Get("FabMain.aspx?AssemblyLine=FAB")
        Dim d = Date.Today.AddDays(-2).ToString("MM/dd/yyyy")
        Assert.Contains("alt=""SM PRODUCTIVITY""", web.Html)
        ' These are the seeded SM completions from two days ago, 300 + 200 pieces.
        Assert.Contains("title=""" & d & ", 500 Pieces""", web.Html)
        Assert.Contains("title=""" & StartDay.ToString("MM/dd/yyyy") & ", 210 Pieces""", web.Html)
        Assert.Equal("50.00", web.Text("lblWeekToDate"))
        Assert.Equal("50.00", web.Text("lblYrDt"))

        ' Finds the tree link whose text is CU and captures its __doPostBack target and argument.
        ' The quotes appear in the page HTML-encoded as &#39;.
        Dim cu = Regex.Match(web.Html, "__doPostBack\(&#39;([^&]+)&#39;,&#39;([^&]+)&#39;\)"">CU<")
        web.Post("__EVENTTARGET", cu.Groups(1).Value, "__EVENTARGUMENT", cu.Groups(2).Value)
        Assert.Contains("alt=""CU PRODUCTIVITY""", web.Html)
        Assert.Contains("title=""" & Date.Today.AddDays(-1).ToString("MM/dd/yyyy") & ", 900 Pieces""", web.Html)
        Assert.Equal("0.00", web.Text("lblYrDt"))

        ' Unchecking a checked node goes back to SM: its title and its figures.
        Dim cuBox = Regex.Match(web.Html, "name=""([^""]+)"" type=""checkbox""[^>]*/><a[^>]*>CU<").Groups(1).Value
        web.Post(cuBox, "on")
        ' A Nothing value removes the field from the form, which is how a browser posts an
        ' unchecked box.
        web.Post(cuBox, Nothing)
        Assert.Contains("alt=""SM PRODUCTIVITY""", web.Html)
        Assert.Contains("title=""" & d & ", 500 Pieces""", web.Html)
    End Sub

    <Fact>
    Public Sub Dashboard_Pdf()
        Dim web = New Web().Get("FabMain.aspx?AssemblyLine=FAB")
        ' An image button click is posted as name.x and name.y coordinates.
        web.Post("imgPdf.x", "3", "imgPdf.y", "3")
        Assert.Equal("application/pdf", web.ContentType)
        Assert.EndsWith("%%EOF", Text.Encoding.ASCII.GetString(web.Body).TrimEnd()) ' nothing of the page after it
        Dim pdf = PdfText(web.Body)
        Assert.Contains("/Rotate 90", pdf)
        Assert.Contains("(FAB DASHBOARD)", pdf)
        Assert.Contains("Future Days : 14", pdf)
        Assert.Contains("(50.00)", pdf)
        Assert.Equal(4, Regex.Matches(pdf, "/Subtype\s*/Image").Count) ' two chart PNGs, each with its alpha mask
    End Sub

    <Fact>
    Public Sub Schedule_FiltersPagesAndShowsOrderDetails()
        Dim web = New Web().Get("FabSchedule.aspx")
        ' Six headers are released and the grid shows five per page.
        Assert.Contains("Displaying 1-5 of 6", web.Html)
        Assert.Contains("Q2C-16-005", web.Grid("grdCommonHeader"))
        Assert.DoesNotContain("Q2C-16-006", web.Grid("grdCommonHeader"))
        Assert.Contains("K-CU-1", web.Grid("grdFasOrderDetails"))
        Assert.Equal("1", Regex.Match(web.Html, "hdfieldFabHdrId"" value=""([^""]*)""").Groups(1).Value)

        ' Moves to the second page, which holds only header 6.
        web.Post("ImageButton3.x", "1", "ImageButton3.y", "1")
        Assert.Contains("Displaying 6-6 of 6", web.Html)
        Assert.Contains("Q2C-16-006", web.Grid("grdCommonHeader"))

        ' Naming the radio list in __EVENTTARGET makes it fire its change postback. Choice 2 keeps
        ' only Q2C-16-001, the one header with a copper order.
        web.Post("__EVENTTARGET", web.Name("rdbMetalList"), "rdbMetalList", "2")
        Assert.Contains("Displaying 1-1 of 1", web.Html)
        Assert.Contains("Q2C-16-001", web.Grid("grdCommonHeader"))

        web.Post("rdbMetalList", "0", "txtQ2C", "Q2C-16-003", "ImgQ2CNestListView.x", "1", "ImgQ2CNestListView.y", "1")
        Assert.Contains("Displaying 1-1 of 1", web.Html)
        Assert.Contains("Q2C-16-003", web.Grid("grdCommonHeader"))
        ' An unknown number opens the popup panel with its message.
        web.Post("txtQ2C", "Q2C-NONE", "ImgQ2CNestListView.x", "1", "ImgQ2CNestListView.y", "1")
        Assert.Matches("pnlpopup"" style=""[^""]*display:block", web.Html)
        Assert.Equal("Data not available.", web.Text("lblMessage"))
        ' IB filters with no records give an empty grid, on a repeated search too.
        For i = 1 To 2
            web.Post("rdbMetalList", "3", "txtQ2C", "Q2C-NONE", "ImgQ2CNestListView.x", "1", "ImgQ2CNestListView.y", "1")
            Assert.DoesNotContain("Q2C-16-", web.Grid("grdCommonHeader"))
        Next

        web.Post("btnClear", "Clear")
        Assert.Contains("Displaying 1-5 of 6", web.Html)
    End Sub

    <Fact>
    Public Sub Schedule_ExcelMailAndCuFolders()
        Dim web = New Web().Get("FabSchedule.aspx")
        Dim parts = {"P-1", "P-3", "CU-1", "IB-2"}
        For metal = 0 To 3
            ' Each export uses a fresh page, because the previous export's response is a sheet,
            ' not a form to post back.
            Dim xls = New Web().Get("FabSchedule.aspx")
            xls.Post("rdbMetalList", metal.ToString(), "ImgExcel.x", "1", "ImgExcel.y", "1")
            Assert.Equal("application/vnd.ms-excel", xls.ContentType)
            Assert.Contains(">K-" & parts(metal) & "<", xls.Html)
            If metal = 0 Then ' the sheet-metal and copper order rows of one Q2C make one row with both piece totals
                Assert.Single(Regex.Matches(xls.Html, ">Q2C-16-001<").Cast(Of Match)())
                Assert.Contains("<td>SER-1</td><td>10</td><td>4</td>", xls.Html)
            End If
        Next

        ' Each mail export writes a file of its own that holds its table once.
        Dim files As New List(Of String)
        ' The file name is read from the SendMail link. Its stem carries today's date as
        ' MM_dd_yyyy.
        For i = 0 To 1
            web.Post("ImgSendMail.x", "1", "ImgSendMail.y", "1")
            files.Add(Regex.Match(web.Html, "SendMail.aspx\?filename=(FabSchedule_" & Date.Now.ToString("MM_dd_yyyy") & "\w*\.xls)&Flag=2").Groups(1).Value)
            Assert.Single(Regex.Matches(IO.File.ReadAllText(IO.Path.Combine(AppDir, "Pdf", files(i))), ">Q2C-16-006<").Cast(Of Match)())
        Next
        Assert.NotEqual(files(0), files(1))
        ' The exported files are deleted so they do not build up in the app's Pdf folder.
        files.ForEach(Sub(f) IO.File.Delete(IO.Path.Combine(AppDir, "Pdf", f)))

        web.Post("__EVENTTARGET", web.Name("rdbMetalList"), "rdbMetalList", "2")
        ' With copper chosen, checking the RCV box posts straight away. It stamps header 1's
        ' receive date and leaves its MRP date NULL.
        web.Post("__EVENTTARGET", web.Name("chkRCV"), "chkRCV", "on")
        Assert.Contains("RCV Updated Successfully.", web.Html)
        Assert.NotEqual(DBNull.Value, Scalar("SELECT FABHdrFolderRcvDt FROM FABHeaderData WHERE FABHdrId = 1"))
        Assert.Equal(DBNull.Value, Scalar("SELECT FABHdrFolderMRPDt FROM FABHeaderData WHERE FABHdrId = 1"))
    End Sub

    <Fact>
    Public Sub LineItemNotes_LoadAndSave()
        Dim web = New Web().Get("FabSchedule.aspx")
        ' Clicks the first row's Q2C link button. Its postback target is the name ending in
        ' $lnkQ2C.
        web.Post("__EVENTTARGET", Regex.Match(web.Html, "&#39;([^&]*\$lnkQ2C)&#39;").Groups(1).Value)
        Assert.Contains("window.open('LineItemNote.aspx?Q2C=Q2C-16-001&Id=1'", web.Html)
        web.Get("LineItemNote.aspx?Q2C=Q2C-16-001&Id=1")
        Assert.Contains("first note", web.Html)
        web.Post("txtNewNotes", "cut the blanks again", "btnSave", "Save")
        Assert.Contains("Line Item Notes Saved Successfully.", web.Html)
        Assert.Contains("cut the blanks again", web.Html)
        ' Saving stores exactly one comment row for header 1.
        Assert.Equal(1, CInt(Scalar("SELECT COUNT(*) FROM FABHdrComment WHERE FABHdrId = 1 AND FABHdrCmt = 'cut the blanks again'")))

        ' Loading by Q2C from header 2's page brings up header 1's notes.
        web.Get("LineItemNote.aspx?Q2C=Q2C-16-002&Id=2").Post("txtQ2C", "Q2C-16-001", "btnLoad", "Load")
        Assert.Contains("cut the blanks again", web.Html)
        ' An order with no notes shows none of the previous order's.
        Assert.DoesNotContain("cut the blanks again", web.Post("txtQ2C", "Q2C-16-002", "btnLoad", "Load").Html)
        ' The order number goes into the popup's address encoded.
        Exec("UPDATE FabOpenOrder SET fb_q2c_nbr = 'Q2C 16&1' WHERE FABHdrId = 1")
        web.Get("FabSchedule.aspx").Post("__EVENTTARGET", Regex.Match(web.Html, "&#39;([^&]*\$lnkQ2C)&#39;").Groups(1).Value)
        ' The space becomes "+" and "&" becomes "%26", so the number cannot break the query
        ' string.
        Assert.Contains("window.open('LineItemNote.aspx?Q2C=Q2C+16%261&Id=1'", web.Html)
    End Sub

    <Fact>
    Public Sub NestLists_GridsAndExports()
        Dim web = New Web().Get("FabSchedule.aspx").Post("ImgQ2CSpecificViewNestList.x", "1", "ImgQ2CSpecificViewNestList.y", "1")
        Assert.Contains("window.open('Q2CSpecificViewNestList.aspx?Q2C=1'", web.Html)
        web.Get("Q2CSpecificViewNestList.aspx?Q2C=1")
        Assert.Contains("N-1", web.Grid("grdQ2CSpecificViewNestList"))
        Dim xls = New Web().Get("Q2CSpecificViewNestList.aspx?Q2C=1").Post("ImgExcel.x", "1", "ImgExcel.y", "1")
        Assert.Equal("application/vnd.ms-excel", xls.ContentType)
        Assert.Contains(">N-1<", xls.Html)
        web.Post("ImgEmail.x", "1", "ImgEmail.y", "1")
        ' The emailed nest list is written to AppDir\Pdf and then removed once it has been
        ' checked.
        Dim file = Regex.Match(web.Html, "SendMail.aspx\?filename=(NestList_[0-9_]+\.xls)&Flag=2").Groups(1).Value
        Assert.Contains(">N-1<", IO.File.ReadAllText(IO.Path.Combine(AppDir, "Pdf", file)))
        IO.File.Delete(IO.Path.Combine(AppDir, "Pdf", file))

        ' Release status 0, metal type 1, every assembly line, and no Q2C or date filter.
        Const metal = "MetalSpecificViewNestList.aspx?RelStatus=0&MetalType=1&AssyLine=ALL&Q2C=&FABStDue=0&FabStFromDt=&FabStToDt="
        web.Get(metal)
        Dim grid = web.Grid("grdMetalSpecificViewNestList")
        ' Only the released SM nests appear. N-7 belongs to unreleased header 7. The grid text is
        ' the failure message.
        Assert.True(grid.Contains("N-1") AndAlso grid.Contains("N-3") AndAlso grid.Contains("N-5") AndAlso Not grid.Contains("N-7"), grid)
        xls = New Web().Get(metal).Post("ImgExcel.x", "1", "ImgExcel.y", "1")
        Assert.Contains(">N-5<", xls.Html)
    End Sub

    <Fact>
    Public Sub SendMail_ValidatesTheForm()
        ' Flag=2 gives the schedule heading.
        Dim web = New Web().Get("SendMail.aspx?filename=FabTest.xls&Flag=2")
        Assert.Equal("Email Fab Schedule", web.Text("lblHeading"))
        ' Both required fields empty produce one summary item each and the invalid-data alert.
        web.Post("txtTo", "", "txtSubject", "", "btnSend", "Send")
        Assert.Contains("<li>To is required.</li>", web.Html)
        Assert.Contains("<li>Subject is required.</li>", web.Html)
        Assert.Contains("alert('Invalid Data.')", web.Html)
        web.Post("txtTo", "not-an-address", "txtSubject", "FAB", "btnSend", "Send")
        Assert.Contains("<li>Enter a valid e-mail address.</li>", web.Html)
        ' With a subject given, only the address error remains.
        Assert.DoesNotContain("<li>Subject is required.</li>", web.Html)
    End Sub

    <Fact>
    Public Sub DemoPrint_PieChartPdf()
        Dim web = New Web().Get("DemoPrint.aspx")
        web.Post("btnExportPDF", "Export to PDF")
        Assert.Equal("application/pdf", web.ContentType)
        Assert.Equal(2, Regex.Matches(PdfText(web.Body), "/Subtype\s*/Image").Count) ' the pie PNG and its alpha mask
        Assert.EndsWith("%%EOF", Text.Encoding.ASCII.GetString(web.Body).TrimEnd())
    End Sub

    ''' <summary>The PDF's text with its compressed streams inflated.</summary>
    Private Shared Function PdfText(pdf As Byte()) As String
        ' Code page 28591 maps each byte to one char, so a match index in raw is also the byte
        ' offset in pdf.
        Dim raw = System.Text.Encoding.GetEncoding(28591).GetString(pdf)
        Dim sb As New System.Text.StringBuilder(raw)
        ' Non-greedy, so each match ends at the first "stream" line after its /FlateDecode.
        For Each m As Match In Regex.Matches(raw, "/FlateDecode.*?stream\r?\n", RegexOptions.Singleline)
            Try
                ' The extra 2 bytes skip the zlib header, because DeflateStream reads raw deflate
                ' data. The stream is given the rest of the file, and inflation stops at the end
                ' of the deflate data.
                Using z As New DeflateStream(New MemoryStream(pdf, m.Index + m.Length + 2, pdf.Length - m.Index - m.Length - 2), CompressionMode.Decompress), r As New StreamReader(z, System.Text.Encoding.GetEncoding(28591))
                    Dim buf(65535) As Char
                    ' At most 65,536 chars of each stream are read.
                    sb.Append(buf, 0, r.ReadBlock(buf, 0, buf.Length))
                End Using
            Catch ex As InvalidDataException
            End Try
        Next
        ' The inflated text is added after the raw text, so the tests search both.
        Return sb.ToString()
    End Function

    Private Shared Function FindAppDir() As String
        Dim d = New DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
        ' Walks up from the test binaries until a folder contains 016_T2DSFDV.
        While Not Directory.Exists(IO.Path.Combine(d.FullName, "016_T2DSFDV"))
            d = d.Parent
        End While
        Return IO.Path.Combine(d.FullName, "016_T2DSFDV", "src")
    End Function
End Class
