' Code-behind for a page that filters header records by the RelUnRel, metal-type and rdbFabStDue
' radio lists, a line, Q2C text and a start-date range. It shows those records in a paged header
' grid and shows the order-detail lines of one header in a second paged grid. Every filter change,
' page change and page-size change reads the metal-type list and calls one of four refresh methods
' (types 0 to 3). Each refresh method sets the headers, bound fields and visibility of the shared
' columns, binds the header grid, then loads details for the first row shown. Page sizes live in
' instance fields that start over on each request, so Page_Load rebuilds them from the pager
' drop-downs, and the DataBound handlers draw the custom pagers from those sizes and from counts
' the refresh methods store in hidden fields. The same filters drive an Excel download and a mail
' export, both rendered as HTML through a detached GridView.
Imports System.Data
Imports System.Drawing
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.IO
Imports System.Linq
Imports System.Reflection


Public Class FabSchedule
    Inherits Page

    ''' <summary>
    ''' Header grid page size for the current request only. ASP.NET builds a new page object per
    ''' request, so Page_Load restores this from the pager's ddlPageSize, and the refresh and
    ''' DataBound methods read it from here.
    ''' </summary>
    Dim Pagesize As Integer
    ''' <summary>
    ''' Page size of the order-detail grid, kept the same way and restored from
    ''' ddlPageSizeOrderDetail.
    ''' </summary>
    Dim OrderDetailPagesize As Integer

    Protected Sub Page_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Any exception raised anywhere in the load is caught and dropped, so the page still
        ' renders with whatever state was reached before it.
        Try
            ' First request only. The defaults must be set before RefreshCommonHeader, which
            ' applies Pagesize to the grid. SelectLine must fill ddlLine first because the refresh
            ' passes ddlLine.SelectedValue as the line filter.
            If Not Page.IsPostBack Then
                Pagesize = 5
                OrderDetailPagesize = 5
                ' Both hidden fields start at 1; hdfieldPageIndex holds a 1-based page number that
                ' grdCommonHeader_DataBound rewrites on every bind.
                hdFieldMetalListValue.Value = "1"
                hdfieldPageIndex.Value = "1"
                SelectLine()
                RefreshCommonHeader()
            End If
            ' Runs on postbacks as well as the first request, because the ScriptManager
            ' registration applies only to the request that makes it.
            RegisterPostBackControl()
            grdCommonHeader.Attributes.Add("bordercolor", "#009530")
            grdFasOrderDetails.Attributes.Add("bordercolor", "#009530")
            Dim MetalType As Integer = Integer.Parse(rdbMetalList.SelectedValue.ToString())
            'Pagesize
            Try
                ' On postbacks the pager row is rebuilt from view state, so its drop-down carries
                ' the size the user chose; this is how Pagesize outlives a request. An empty grid
                ' has no pager row, so the lookup throws and the size falls back to 5.
                Dim ddlPageSize = DirectCast(grdCommonHeader.BottomPagerRow.Cells(0).FindControl("ddlPageSize"), DropDownList)
                Pagesize = Integer.Parse(ddlPageSize.SelectedValue.ToString())
                ddlPageSize.SelectedValue = Pagesize.ToString()
            Catch ex As Exception
                Pagesize = 5
            End Try
            Try
                ' Same restore for the detail grid; with no pager row there, OrderDetailPagesize
                ' falls back to 5.
                Dim ddlPageSize = DirectCast(grdFasOrderDetails.BottomPagerRow.Cells(0).FindControl("ddlPageSizeOrderDetail"), DropDownList)
                OrderDetailPagesize = Integer.Parse(ddlPageSize.SelectedValue.ToString())
                ddlPageSize.SelectedValue = OrderDetailPagesize.ToString()
            Catch ex As Exception
                OrderDetailPagesize = 5
            End Try
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Fills the line drop-down with each record's Line value as both text and value. When the
    ''' lookup returns Nothing or no rows the list is not rebound and keeps its items, so on first
    ''' load it stays empty and the refresh methods pass an empty string as the line.
    ''' </summary>
    Private Sub SelectLine()
        Dim FAB As New T2_FDL.FAB_Schedule
        Dim record As New List(Of T2_FDL.FAB_Schedule.LinesRecord)
        record = FAB.SelectLines()
        If record IsNot Nothing AndAlso record.Count > 0 Then
            ddlLine.DataSource = record
            ddlLine.DataTextField = "Line"
            ddlLine.DataValueField = "Line"
            ddlLine.DataBind()
        End If
    End Sub

    ''' <summary>
    ''' Builds the same export as ImgExcel_Click, but saves it under ~/Pdf/ instead of streaming it,
    ''' then opens SendMail.aspx in a popup with the file name and Flag=2. The metal type picks one
    ''' of four record queries; a value outside 0 to 3 matches no branch, and the click only makes
    ''' sure the folder exists.
    ''' </summary>
    Protected Sub ImgSendMail_Click(sender As Object, e As ImageClickEventArgs)
        Dim path As String = Server.MapPath("~/Pdf/")
        ' Creates the export folder on first use; CreateDirectory also creates any missing parent
        ' folders.
        If Not System.IO.Directory.Exists(path) Then
            System.IO.Directory.CreateDirectory(path)
        End If
        ' These filter reads recur in every refresh method. Integer.Parse needs each radio list to
        ' have a selection, and rdbFabStDue.SelectedItem is Nothing without one, so a missing
        ' selection throws.
        Dim RelUnRel As Integer = Integer.Parse(rdbRelUnRel.SelectedValue.ToString())
        Dim MetalType As Integer = Integer.Parse(rdbMetalList.SelectedValue.ToString())
        Dim Line As String = ddlLine.SelectedValue.ToString()
        ' A blank or whitespace-only Q2C box is passed as Nothing, not as an empty string. The two
        ' date boxes below follow the same rule and are passed on as text without being parsed
        ' here.
        Dim Q2C As String
        If txtQ2C.Text.Trim = "" Then
            Q2C = Nothing
        Else
            Q2C = txtQ2C.Text.Trim
        End If
        Dim FabStatusDue As Integer = Integer.Parse(rdbFabStDue.SelectedItem.Value.ToString())
        Dim FabStartFromDt As String
        If txtFabStartFromDt.Text.Trim = "" Then
            FabStartFromDt = Nothing
        Else
            FabStartFromDt = txtFabStartFromDt.Text.Trim
        End If
        Dim FabStartToDt As String
        If txtFabStartToDt.Text.Trim = "" Then
            FabStartToDt = Nothing
        Else
            FabStartToDt = txtFabStartToDt.Text.Trim
        End If
        ' The file is HTML with an .xls name, and Excel opens it as a sheet. A GUID after the day's
        ' name gives each mail export a file of its own.
        Dim FileName As String = ReturnFileName() + "_" + Guid.NewGuid().ToString("N") + ".xls"
        Dim FAB As New T2_FDL.FAB_Schedule
        If MetalType = 0 Then
            Dim record As New List(Of T2_FDL.FAB_Schedule.CommonHeaderRecord)
            record = FAB.SelectCommonHeaderRecordsExcel(RelUnRel, MetalType, Line, Q2C, FabStatusDue, FabStartFromDt, FabStartToDt)
            ' With no records, the red alert popup is shown and no file is written. Count is read
            ' without a null check, so the query must return a list, even an empty one.
            If record.Count > 0 Then
                Using sw As New StringWriter()
                    Using htw As New HtmlTextWriter(sw)
                        ' This style is written ahead of the table and gives every cell Excel's
                        ' text number format, so values such as numbers with leading zeros keep
                        ' their text form when the sheet opens.
                        htw.WriteLine("<style> TD { mso-number-format:\@; } </style> ")
                        ' The name is new for each export, so AppendText creates the file.
                        Dim writer As StreamWriter = File.AppendText(path & FileName)
                        Dim grid As New GridView
                        grid.DataSource = record
                        grid.DataBind()
                        grid.RenderControl(htw)
                        ' The file receives the style line and the table in one write, plus a
                        ' trailing newline. Closing the writer flushes the file before the popup
                        ' can ask for it.
                        writer.WriteLine(sw.ToString())
                        writer.Close()
                        writer.Dispose()
                        ' The name holds only letters, digits and underscores, so it goes into the
                        ' query string without encoding.
                        Dim url As String = "SendMail.aspx?" + "filename=" + FileName + "&Flag=2"
                        Dim script As String = Convert.ToString("window.open('") & url & "', 'popup_window', 'width=600,height=300,left=200,top=200,resizable=no');"
                        ' Startup scripts run when the returned page loads. The key "script" is
                        ' shared with the other popup handlers, and only the first registration of
                        ' a key in a request is emitted.
                        ClientScript.RegisterStartupScript(Me.[GetType](), "script", script, True)
                    End Using
                End Using
            Else
                lblMessage.Text = "Data not available."
                imgInfo.ImageUrl = "~/Images/warning-red.png"
                ModalPopupAlertMsg.Show()
                Exit Sub
            End If
        End If
        ' Metal type 1: the same steps, using the SM record query and record type.
        If MetalType = 1 Then
            Dim record As New List(Of T2_FDL.FAB_Schedule.SMHeaderRecord)
            record = FAB.SelectSMHeaderRecordsExcel(RelUnRel, MetalType, Line, Q2C, FabStatusDue, FabStartFromDt, FabStartToDt)
            If record.Count > 0 Then
                Using sw As New StringWriter()
                    Using htw As New HtmlTextWriter(sw)
                        htw.WriteLine("<style> TD { mso-number-format:\@; } </style> ")
                        Dim writer As StreamWriter = File.AppendText(path & FileName)
                        Dim grid As New GridView
                        grid.DataSource = record
                        grid.DataBind()
                        grid.RenderControl(htw)
                        writer.WriteLine(sw.ToString())
                        writer.Close()
                        writer.Dispose()
                        Dim url As String = "SendMail.aspx?" + "filename=" + FileName + "&Flag=2"
                        Dim script As String = Convert.ToString("window.open('") & url & "', 'popup_window', 'width=600,height=300,left=200,top=200,resizable=no');"
                        ClientScript.RegisterStartupScript(Me.[GetType](), "script", script, True)
                    End Using
                End Using
            Else
                lblMessage.Text = "Data not available."
                imgInfo.ImageUrl = "~/Images/warning-red.png"
                ModalPopupAlertMsg.Show()
                Exit Sub
            End If
        End If
        ' Metal type 2: the same steps, using the Cu record query and record type.
        If MetalType = 2 Then
            Dim record As New List(Of T2_FDL.FAB_Schedule.CuHeaderRecord)
            record = FAB.SelectCuHeaderRecordsExcel(RelUnRel, MetalType, Line, Q2C, FabStatusDue, FabStartFromDt, FabStartToDt)
            If record.Count > 0 Then
                Using sw As New StringWriter()
                    Using htw As New HtmlTextWriter(sw)
                        htw.WriteLine("<style> TD { mso-number-format:\@; } </style> ")
                        Dim writer As StreamWriter = File.AppendText(path & FileName)
                        Dim grid As New GridView
                        grid.DataSource = record
                        grid.DataBind()
                        grid.RenderControl(htw)
                        writer.WriteLine(sw.ToString())
                        writer.Close()
                        writer.Dispose()
                        Dim url As String = "SendMail.aspx?" + "filename=" + FileName + "&Flag=2"
                        Dim script As String = Convert.ToString("window.open('") & url & "', 'popup_window', 'width=600,height=300,left=200,top=200,resizable=no');"
                        ClientScript.RegisterStartupScript(Me.[GetType](), "script", script, True)
                    End Using
                End Using
            Else
                lblMessage.Text = "Data not available."
                imgInfo.ImageUrl = "~/Images/warning-red.png"
                ModalPopupAlertMsg.Show()
                Exit Sub
            End If
        End If
        ' Metal type 3: the same steps, using the IB record query and record type.
        If MetalType = 3 Then
            Dim record As New List(Of T2_FDL.FAB_Schedule.IBHeaderRecord)
            record = FAB.SelectIBHeaderRecordsExcel(RelUnRel, MetalType, Line, Q2C, FabStatusDue, FabStartFromDt, FabStartToDt)
            If record.Count > 0 Then
                Using sw As New StringWriter()
                    Using htw As New HtmlTextWriter(sw)
                        htw.WriteLine("<style> TD { mso-number-format:\@; } </style> ")
                        Dim writer As StreamWriter = File.AppendText(path & FileName)
                        Dim grid As New GridView
                        grid.DataSource = record
                        grid.DataBind()
                        grid.RenderControl(htw)
                        writer.WriteLine(sw.ToString())
                        writer.Close()
                        writer.Dispose()
                        Dim url As String = "SendMail.aspx?" + "filename=" + FileName + "&Flag=2"
                        Dim script As String = Convert.ToString("window.open('") & url & "', 'popup_window', 'width=600,height=300,left=200,top=200,resizable=no');"
                        ClientScript.RegisterStartupScript(Me.[GetType](), "script", script, True)
                    End Using
                End Using
            Else
                lblMessage.Text = "Data not available."
                imgInfo.ImageUrl = "~/Images/warning-red.png"
                ModalPopupAlertMsg.Show()
                Exit Sub
            End If
        End If

    End Sub

    ''' <summary>
    ''' Streams the filtered records of the chosen metal type to the browser as an .xls attachment.
    ''' The name carries no GUID, so every download on the same day gets the same file name.
    ''' </summary>
    Protected Sub ImgExcel_Click(sender As Object, e As ImageClickEventArgs)
        Dim RelUnRel As Integer = Integer.Parse(rdbRelUnRel.SelectedValue.ToString())
        Dim MetalType As Integer = Integer.Parse(rdbMetalList.SelectedValue.ToString())
        Dim Line As String = ddlLine.SelectedValue.ToString()
        Dim Q2C As String
        If txtQ2C.Text.Trim = "" Then
            Q2C = Nothing
        Else
            Q2C = txtQ2C.Text.Trim
        End If
        Dim FabStatusDue As Integer = Integer.Parse(rdbFabStDue.SelectedItem.Value.ToString())
        Dim FabStartFromDt As String
        If txtFabStartFromDt.Text.Trim = "" Then
            FabStartFromDt = Nothing
        Else
            FabStartFromDt = txtFabStartFromDt.Text.Trim
        End If
        Dim FabStartToDt As String
        If txtFabStartToDt.Text.Trim = "" Then
            FabStartToDt = Nothing
        Else
            FabStartToDt = txtFabStartToDt.Text.Trim
        End If
        Dim FileName As String = ReturnFileName() + ".xls"
        Dim FAB As New T2_FDL.FAB_Schedule
        If MetalType = 0 Then
            Dim record As New List(Of T2_FDL.FAB_Schedule.CommonHeaderRecord)
            record = FAB.SelectCommonHeaderRecordsExcel(RelUnRel, MetalType, Line, Q2C, FabStatusDue, FabStartFromDt, FabStartToDt)
            If record.Count > 0 Then
                ' Clear drops any page output buffered so far, so the response body holds only the
                ' style line and the table.
                Response.Clear()
                Response.Charset = ""
                Response.ContentType = "application/vnd.ms-excel"
                ' The attachment disposition makes the browser save the response under FileName
                ' instead of showing it.
                Response.AppendHeader("content-disposition", "attachment; filename=" & FileName)
                Using sw As New StringWriter()
                    Using htw As New HtmlTextWriter(sw)
                        htw.WriteLine("<style> TD { mso-number-format:\@; } </style> ")
                        'Create a dummy GridView
                        Dim grid As New GridView()
                        grid.DataSource = record
                        grid.DataBind()
                        grid.RenderControl(htw)
                        Response.Write(sw.ToString())
                        ' Response.End ends the request by throwing ThreadAbortException, so the
                        ' page's own HTML is never appended and the Using blocks are left through
                        ' that exception.
                        Response.[End]()
                    End Using
                End Using
            Else
                ' With no records, the normal page returns with the alert popup and no download.
                lblMessage.Text = "Data not available."
                imgInfo.ImageUrl = "~/Images/warning-red.png"
                ModalPopupAlertMsg.Show()
                Exit Sub
            End If
        End If
        ' Metal type 1: the same download, using the SM query and record type.
        If MetalType = 1 Then
            Dim record As New List(Of T2_FDL.FAB_Schedule.SMHeaderRecord)
            record = FAB.SelectSMHeaderRecordsExcel(RelUnRel, MetalType, Line, Q2C, FabStatusDue, FabStartFromDt, FabStartToDt)
            If record.Count > 0 Then
                Response.Clear()
                Response.Charset = ""
                Response.ContentType = "application/vnd.ms-excel"
                Response.AppendHeader("content-disposition", "attachment; filename=" & FileName)
                Using sw As New StringWriter()
                    Using htw As New HtmlTextWriter(sw)
                        htw.WriteLine("<style> TD { mso-number-format:\@; } </style> ")
                        'Create a dummy GridView
                        Dim grid As New GridView()
                        grid.DataSource = record
                        grid.DataBind()
                        grid.RenderControl(htw)
                        Response.Write(sw.ToString())
                        Response.[End]()
                    End Using
                End Using
            Else
                lblMessage.Text = "Data not available."
                imgInfo.ImageUrl = "~/Images/warning-red.png"
                ModalPopupAlertMsg.Show()
                Exit Sub
            End If
        End If
        ' Metal type 2: the same download, using the Cu query and record type.
        If MetalType = 2 Then
            Dim record As New List(Of T2_FDL.FAB_Schedule.CuHeaderRecord)
            record = FAB.SelectCuHeaderRecordsExcel(RelUnRel, MetalType, Line, Q2C, FabStatusDue, FabStartFromDt, FabStartToDt)
            If record.Count > 0 Then
                Response.Clear()
                Response.Charset = ""
                Response.ContentType = "application/vnd.ms-excel"
                Response.AppendHeader("content-disposition", "attachment; filename=" & FileName)
                Using sw As New StringWriter()
                    Using htw As New HtmlTextWriter(sw)
                        htw.WriteLine("<style> TD { mso-number-format:\@; } </style> ")
                        'Create a dummy GridView
                        Dim grid As New GridView()
                        grid.DataSource = record
                        grid.DataBind()
                        grid.RenderControl(htw)
                        Response.Write(sw.ToString())
                        Response.[End]()
                    End Using
                End Using
            Else
                lblMessage.Text = "Data not available."
                imgInfo.ImageUrl = "~/Images/warning-red.png"
                ModalPopupAlertMsg.Show()
                Exit Sub
            End If
        End If
        ' Metal type 3: the same download, using the IB query and record type.
        If MetalType = 3 Then
            Dim record As New List(Of T2_FDL.FAB_Schedule.IBHeaderRecord)
            record = FAB.SelectIBHeaderRecordsExcel(RelUnRel, MetalType, Line, Q2C, FabStatusDue, FabStartFromDt, FabStartToDt)
            If record.Count > 0 Then
                Response.Clear()
                Response.Charset = ""
                Response.ContentType = "application/vnd.ms-excel"
                Response.AppendHeader("content-disposition", "attachment; filename=" & FileName)
                Using sw As New StringWriter()
                    Using htw As New HtmlTextWriter(sw)
                        htw.WriteLine("<style> TD { mso-number-format:\@; } </style> ")
                        'Create a dummy GridView
                        Dim grid As New GridView()
                        grid.DataSource = record
                        grid.DataBind()
                        grid.RenderControl(htw)
                        Response.Write(sw.ToString())
                        Response.[End]()
                    End Using
                End Using
            Else
                lblMessage.Text = "Data not available."
                imgInfo.ImageUrl = "~/Images/warning-red.png"
                ModalPopupAlertMsg.Show()
                Exit Sub
            End If
        End If
    End Sub

    ''' <summary>
    ''' Binds the header grid for metal type 0, then shows the order-detail lines of the first row
    ''' on the current page. Columns 9 and 10 are shared by all four metal types, and each refresh
    ''' method rewrites their header text and DataField and toggles columns 11 to 16, so these
    ''' settings are made on every call.
    ''' </summary>
    Private Sub RefreshCommonHeader()
        grdCommonHeader.Columns(9).HeaderText = "SM Pieces"
        grdCommonHeader.Columns(10).HeaderText = "Cu Pieces"
        ' Among columns 11 to 16, type 0 shows only column 13, bound to Note.
        grdCommonHeader.Columns(11).Visible = False
        grdCommonHeader.Columns(12).Visible = False
        grdCommonHeader.Columns(13).Visible = True
        grdCommonHeader.Columns(14).Visible = False
        grdCommonHeader.Columns(15).Visible = False
        grdCommonHeader.Columns(16).Visible = False

        Dim RelUnRel As Integer = Integer.Parse(rdbRelUnRel.SelectedValue.ToString())
        Dim MetalType As Integer = Integer.Parse(rdbMetalList.SelectedValue.ToString())
        Dim Line As String = ddlLine.SelectedValue.ToString()
        Dim Q2C As String
        If txtQ2C.Text.Trim = "" Then
            Q2C = Nothing
        Else
            Q2C = txtQ2C.Text.Trim
        End If
        Dim FabStatusDue As Integer = Integer.Parse(rdbFabStDue.SelectedItem.Value.ToString())
        Dim FabStartFromDt As String
        If txtFabStartFromDt.Text.Trim = "" Then
            FabStartFromDt = Nothing
        Else
            FabStartFromDt = txtFabStartFromDt.Text.Trim
        End If
        Dim FabStartToDt As String
        If txtFabStartToDt.Text.Trim = "" Then
            FabStartToDt = Nothing
        Else
            FabStartToDt = txtFabStartToDt.Text.Trim
        End If

        Dim FAB As New T2_FDL.FAB_Schedule
        Dim record As New List(Of T2_FDL.FAB_Schedule.CommonHeaderRecord)
        ' On an empty or Nothing result neither grid is rebound, so both keep their rows from the
        ' previous request while the alert popup is shown.
        record = FAB.SelectCommonHeaderRecords(RelUnRel, MetalType, Line, Q2C, FabStatusDue, FabStartFromDt, FabStartToDt)
        If record IsNot Nothing AndAlso record.Count > 0 Then
            ' The count is stored before DataBind because grdCommonHeader_DataBound reads it
            ' during the bind to build the "Displaying" label.
            hdfieldTotalRecord.Value = record.Count.ToString()
            ' PageSize is set before binding so pages split at the current size; PageIndex keeps
            ' whatever value it already had.
            grdCommonHeader.PageSize = Pagesize
            grdCommonHeader.DataSource = record
            ' Each DataField must name a property of the record type. The other refresh methods
            ' bind these same columns to other fields.
            Dim boundFieldSM As BoundField = DirectCast(grdCommonHeader.Columns(9), BoundField)
            boundFieldSM.DataField = "SMPieces"
            Dim boundFieldCu As BoundField = DirectCast(grdCommonHeader.Columns(10), BoundField)
            boundFieldCu.DataField = "CuPieces"
            Dim boundFieldNote As BoundField = DirectCast(grdCommonHeader.Columns(13), BoundField)
            boundFieldNote.DataField = "Note"
            grdCommonHeader.DataBind()
            ' Rows(0) is the first row of the current page, not of the whole result, so paging the
            ' header grid also moves the detail grid to that page's first header. Its id is kept
            ' in hdfieldFabHdrId.
            Dim lblFABHdrId As Label = DirectCast(grdCommonHeader.Rows(0).Cells(6).FindControl("lblFABHdrId"), Label)
            hdfieldFabHdrId.Value = lblFABHdrId.Text
            RefreshFASOrderDetail(Integer.Parse(lblFABHdrId.Text), MetalType)
        Else
            lblMessage.Text = "Data not available."
            imgInfo.ImageUrl = "~/Images/warning-red.png"
            ModalPopupAlertMsg.Show()
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Loads and binds the order-detail lines for one header id and metal type. With Nothing or no
    ''' rows the grid is not rebound and keeps what it showed before. The count is stored before
    ''' binding because grdFasOrderDetails_DataBound reads it.
    ''' </summary>
    Private Sub RefreshFASOrderDetail(ByVal FabHdrId As Integer, ByVal MetalType As Integer)
        Dim FAB As New T2_FDL.FAB_Schedule
        Dim record As New List(Of T2_FDL.FAB_Schedule.FASOrderDetailRecord)
        record = FAB.SelectFASOrderDetailRecords(FabHdrId, MetalType)
        If record IsNot Nothing AndAlso record.Count > 0 Then
            hdfieldTotalRecordOrderDetail.Value = record.Count.ToString()
            grdFasOrderDetails.PageSize = Integer.Parse(OrderDetailPagesize.ToString())
            grdFasOrderDetails.DataSource = record
            grdFasOrderDetails.DataBind()
        End If
    End Sub

    ''' <summary>
    ''' Rebinds the header grid through the refresh method for the selected metal type: 0
    ''' RefreshCommonHeader, 1 RefreshSMHeader, 2 RefreshCuHeader, 3 RefreshIBHeader; other values
    ''' do nothing. The filter and paging handlers below repeat this dispatch, and Paginate calls
    ''' this handler with a Nothing event argument, which is never read.
    ''' </summary>
    Protected Sub ImgQ2CNestListView_Click(sender As Object, e As ImageClickEventArgs)
        Dim MetalType As Integer = Integer.Parse(rdbMetalList.SelectedValue.ToString())
        If MetalType = 0 Then
            RefreshCommonHeader()
        ElseIf MetalType = 1 Then
            RefreshSMHeader()
        ElseIf MetalType = 2 Then
            RefreshCuHeader()
        ElseIf MetalType = 3 Then
            RefreshIBHeader()
        End If
    End Sub

    ''' <summary>
    ''' Same dispatch; the refresh picks up the current date boxes along with the other filters.
    ''' </summary>
    Protected Sub ImgSrartDtListView_Click(sender As Object, e As ImageClickEventArgs)
        Dim MetalType As Integer = Integer.Parse(rdbMetalList.SelectedValue.ToString())
        If MetalType = 0 Then
            RefreshCommonHeader()
        ElseIf MetalType = 1 Then
            RefreshSMHeader()
        ElseIf MetalType = 2 Then
            RefreshCuHeader()
        ElseIf MetalType = 3 Then
            RefreshIBHeader()
        End If
    End Sub

    ''' <summary>
    ''' Opens LineItemNote.aspx for the clicked row. The NamingContainer of a control in a template
    ''' field is its GridViewRow, so FindControl looks only at that row's labels. Q2C is URL-encoded
    ''' because it is free text, and the id is passed exactly as the label shows it.
    ''' </summary>
    Protected Sub lnkQ2C_Click(sender As Object, e As EventArgs)
        Dim lnkQ2C As LinkButton = DirectCast(sender, LinkButton)
        Dim gridRow As GridViewRow = DirectCast(lnkQ2C.NamingContainer, GridViewRow)
        Dim lblQ2C As Label = DirectCast(gridRow.FindControl("lblQ2C"), Label)
        Dim lblFABHdrId As Label = DirectCast(gridRow.FindControl("lblFABHdrId"), Label)
        Dim url As String = "LineItemNote.aspx?" + "Q2C=" + HttpUtility.UrlEncode(lblQ2C.Text.ToString()) + "&" + "Id=" + lblFABHdrId.Text.ToString()
        Dim script As String = "window.open('" & url & "', 'popup_window', 'width=650,height=400,left=100,top=100,resizable=yes');"
        ClientScript.RegisterStartupScript(Me.[GetType](), "script", script, True)
    End Sub

    ''' <summary>
    ''' Opens Q2CSpecificViewNestList.aspx for the clicked row; its Q2C query parameter carries that
    ''' row's lblFABHdrId text.
    ''' </summary>
    Protected Sub ImgQ2CSpecificViewNestList_Click(sender As Object, e As ImageClickEventArgs)
        Dim ImgQ2CSpecificViewNestList As ImageButton = DirectCast(sender, ImageButton)
        Dim gridRow As GridViewRow = DirectCast(ImgQ2CSpecificViewNestList.NamingContainer, GridViewRow)
        Dim lblFABHdrId As Label = DirectCast(gridRow.FindControl("lblFABHdrId"), Label)
        Dim url As String = "Q2CSpecificViewNestList.aspx?" + "Q2C=" + lblFABHdrId.Text.ToString()
        Dim script As String = "window.open('" & url & "', 'popup_window', 'width=600,height=auto,left=100,top=100,resizable=yes');"
        ClientScript.RegisterStartupScript(Me.[GetType](), "script", script, True)
    End Sub

    ''' <summary>
    ''' Rebinds for the newly chosen metal type, and that type's refresh method rewrites the shared
    ''' columns. hdFieldMetalListValue goes from the 1 set on first load to 2 once the list has
    ''' changed.
    ''' </summary>
    Protected Sub rdbMetalList_SelectedIndexChanged(sender As Object, e As EventArgs)
        hdFieldMetalListValue.Value = "2"
        Dim MetalType As Integer = Integer.Parse(rdbMetalList.SelectedValue.ToString())
        If MetalType = 0 Then
            RefreshCommonHeader()
        ElseIf MetalType = 1 Then
            RefreshSMHeader()
        ElseIf MetalType = 2 Then
            RefreshCuHeader()
        ElseIf MetalType = 3 Then
            RefreshIBHeader()
        End If
    End Sub

    ''' <summary>
    ''' Metal type 1: columns 9 and 10 become Pieces and Unique Parts, columns 11 to 14 are shown
    ''' (11 to 13 bound here to NotNested, ProgQ and Note), and columns 15 and 16 are hidden. The
    ''' layout is applied before the empty check, so an empty result still changes headers and
    ''' visibility over the old rows.
    ''' </summary>
    Private Sub RefreshSMHeader()
        Dim RelUnRel As Integer = Integer.Parse(rdbRelUnRel.SelectedValue.ToString())
        Dim MetalType As Integer = Integer.Parse(rdbMetalList.SelectedValue.ToString())
        Dim Line As String = ddlLine.SelectedValue.ToString()
        Dim Q2C As String
        If txtQ2C.Text.Trim = "" Then
            Q2C = Nothing
        Else
            Q2C = txtQ2C.Text.Trim
        End If
        Dim FabStatusDue As Integer = Integer.Parse(rdbFabStDue.SelectedItem.Value.ToString())
        Dim FabStartFromDt As String
        If txtFabStartFromDt.Text.Trim = "" Then
            FabStartFromDt = Nothing
        Else
            FabStartFromDt = txtFabStartFromDt.Text.Trim
        End If
        Dim FabStartToDt As String
        If txtFabStartToDt.Text.Trim = "" Then
            FabStartToDt = Nothing
        Else
            FabStartToDt = txtFabStartToDt.Text.Trim
        End If

        Dim FAB As New T2_FDL.FAB_Schedule
        Dim record As New List(Of T2_FDL.FAB_Schedule.SMHeaderRecord)
        record = FAB.SelectSMHeaderRecords(RelUnRel, MetalType, Line, Q2C, FabStatusDue, FabStartFromDt, FabStartToDt)

        grdCommonHeader.Columns(9).HeaderText = "Pieces"
        grdCommonHeader.Columns(10).HeaderText = "Unique Parts"
        grdCommonHeader.Columns(11).Visible = True
        grdCommonHeader.Columns(12).Visible = True
        grdCommonHeader.Columns(13).Visible = True
        grdCommonHeader.Columns(14).Visible = True
        grdCommonHeader.Columns(15).Visible = False
        grdCommonHeader.Columns(16).Visible = False

        ' As in RefreshCommonHeader, the count and page size are set before DataBind, and the
        ' details follow the first row on the page.
        If record IsNot Nothing AndAlso record.Count > 0 Then
            hdfieldTotalRecord.Value = record.Count.ToString()
            grdCommonHeader.PageSize = Pagesize
            grdCommonHeader.DataSource = record
            Dim boundFieldPice As BoundField = DirectCast(grdCommonHeader.Columns(9), BoundField)
            boundFieldPice.DataField = "Pieces"
            Dim boundFieldUniqueParts As BoundField = DirectCast(grdCommonHeader.Columns(10), BoundField)
            boundFieldUniqueParts.DataField = "UniqueParts"
            grdCommonHeader.DataSource = record
            Dim boundFieldNotNested As BoundField = DirectCast(grdCommonHeader.Columns(11), BoundField)
            boundFieldNotNested.DataField = "NotNested"
            Dim boundFieldProgQ As BoundField = DirectCast(grdCommonHeader.Columns(12), BoundField)
            boundFieldProgQ.DataField = "ProgQ"
            Dim boundFieldNote As BoundField = DirectCast(grdCommonHeader.Columns(13), BoundField)
            boundFieldNote.DataField = "Note"
            grdCommonHeader.DataBind()
            Dim lblFABHdrId As Label = DirectCast(grdCommonHeader.Rows(0).Cells(6).FindControl("lblFABHdrId"), Label)
            hdfieldFabHdrId.Value = lblFABHdrId.Text
            RefreshFASOrderDetail(Integer.Parse(lblFABHdrId.Text), MetalType)
        Else
            lblMessage.Text = "Data not available."
            imgInfo.ImageUrl = "~/Images/warning-red.png"
            ModalPopupAlertMsg.Show()
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Metal type 2: shows columns 15 and 16 and hides 11 to 14. After binding, it fills each shown
    ''' row's RCV and MRP labels and checkboxes from the records, then loads the details of the
    ''' first row.
    ''' </summary>
    Private Sub RefreshCuHeader()
        Dim RelUnRel As Integer = Integer.Parse(rdbRelUnRel.SelectedValue.ToString())
        Dim MetalType As Integer = Integer.Parse(rdbMetalList.SelectedValue.ToString())
        Dim Line As String = ddlLine.SelectedValue.ToString()
        Dim Q2C As String
        If txtQ2C.Text.Trim = "" Then
            Q2C = Nothing
        Else
            Q2C = txtQ2C.Text.Trim
        End If
        Dim FabStatusDue As Integer = Integer.Parse(rdbFabStDue.SelectedItem.Value.ToString())
        Dim FabStartFromDt As String
        If txtFabStartFromDt.Text.Trim = "" Then
            FabStartFromDt = Nothing
        Else
            FabStartFromDt = txtFabStartFromDt.Text.Trim
        End If
        Dim FabStartToDt As String
        If txtFabStartToDt.Text.Trim = "" Then
            FabStartToDt = Nothing
        Else
            FabStartToDt = txtFabStartToDt.Text.Trim
        End If

        Dim FAB As New T2_FDL.FAB_Schedule
        Dim record As New List(Of T2_FDL.FAB_Schedule.CuHeaderRecord)
        Dim tempRecord As New List(Of T2_FDL.FAB_Schedule.CuHeaderRecord)
        record = FAB.SelectCuHeaderRecords(RelUnRel, MetalType, Line, Q2C, FabStatusDue, FabStartFromDt, FabStartToDt)

        grdCommonHeader.Columns(9).HeaderText = "Pieces"
        grdCommonHeader.Columns(10).HeaderText = "Unique Parts"
        grdCommonHeader.Columns(11).Visible = False
        grdCommonHeader.Columns(12).Visible = False
        grdCommonHeader.Columns(13).Visible = False
        grdCommonHeader.Columns(14).Visible = False
        grdCommonHeader.Columns(15).Visible = True
        grdCommonHeader.Columns(16).Visible = True

        If record IsNot Nothing AndAlso record.Count > 0 Then
            hdfieldTotalRecord.Value = record.Count.ToString()
            grdCommonHeader.PageSize = Pagesize
            grdCommonHeader.DataSource = record
            Dim boundFieldPice As BoundField = DirectCast(grdCommonHeader.Columns(9), BoundField)
            boundFieldPice.DataField = "Pieces"
            Dim boundFieldUniqueParts As BoundField = DirectCast(grdCommonHeader.Columns(10), BoundField)
            boundFieldUniqueParts.DataField = "UniqueParts"
            grdCommonHeader.DataBind()
            ' The RecordNo of the first row on this page anchors the match between grid rows and
            ' records. tempRecord keeps the records with RecordNo at or above it, in list order,
            ' so grid row i pairs with tempRecord row i when the records come sorted by RecordNo.
            ' Example: Pagesize 5, page 2, first RecordNo 6 gives records 6 onward.
            Dim lblRecNo As Label = DirectCast(grdCommonHeader.Rows(0).Cells(1).FindControl("lblRecordNo"), Label)
            Dim StartRecNo As Integer = Integer.Parse(lblRecNo.Text.ToString().Trim())
            Dim EndRecNo As Integer = StartRecNo + Pagesize
            tempRecord = record.Where(Function(ldr) (ldr.RecordNo >= StartRecNo)).[Select](Function(ldr) ldr).ToList()
            Dim j As Integer = 0
            Dim pageindex As Integer = Integer.Parse(hdfieldPageIndex.Value.ToString()) - 1
            Dim dtCuHeader As New DataTable
            ' The DataTable lets the loop read RCV and MRP by column name; every value arrives as
            ' text.
            dtCuHeader = ToDataTable(tempRecord)
            Try
                ' tempRecord usually holds more rows than the page shows. When i passes the last
                ' grid row, Rows(i) throws and the empty Catch ends the loop, so only the shown
                ' rows are filled; in the example, i from 0 to 4 fill the page and i = 5 stops it.
                For i As Integer = 0 To dtCuHeader.Rows.Count - 1
                    Dim lblRCV As Label = DirectCast(grdCommonHeader.Rows(i).Cells(15).FindControl("lblRCV"), Label)
                    lblRCV.Text = dtCuHeader.Rows(i)("RCV").ToString()
                    Dim lblMRP As Label = DirectCast(grdCommonHeader.Rows(i).Cells(16).FindControl("lblMRP"), Label)
                    lblMRP.Text = dtCuHeader.Rows(i)("MRP").ToString()
                    Dim chkRCV As CheckBox = DirectCast(grdCommonHeader.Rows(i).Cells(15).FindControl("chkRCV"), CheckBox)
                    ' A value that is neither blank nor 01/01/1901 counts as set, so the box is
                    ' ticked and locked and cannot be undone from here. Otherwise the box is left
                    ' unticked and enabled for the user.
                    If (Not lblRCV.Text.Trim() Is Nothing) AndAlso (Not lblRCV.Text.Trim() = "01/01/1901") AndAlso (Not lblRCV.Text.Trim() = "") Then
                        chkRCV.Checked = True
                        chkRCV.Enabled = False
                    Else
                        chkRCV.Checked = False
                        chkRCV.Enabled = True
                    End If
                    Dim chkMRP As CheckBox = DirectCast(grdCommonHeader.Rows(i).Cells(16).FindControl("chkMRP"), CheckBox)
                    If (Not lblMRP.Text.Trim() Is Nothing) AndAlso (Not lblMRP.Text.Trim() = "01/01/1901") AndAlso (Not lblMRP.Text.Trim() = "") Then
                        chkMRP.Checked = True
                        chkMRP.Enabled = False
                    Else
                        chkMRP.Checked = False
                        chkMRP.Enabled = True
                    End If
                Next
            Catch ex As Exception
            Finally
                ' Finally runs whether the loop ran to its end or stopped through the caught
                ' exception.
                dtCuHeader.Clear()
                dtCuHeader.Dispose()
            End Try
            Dim lblFABHdrId As Label = DirectCast(grdCommonHeader.Rows(0).Cells(6).FindControl("lblFABHdrId"), Label)
            hdfieldFabHdrId.Value = lblFABHdrId.Text
            RefreshFASOrderDetail(Integer.Parse(lblFABHdrId.Text), MetalType)
        Else
            lblMessage.Text = "Data not available."
            imgInfo.ImageUrl = "~/Images/warning-red.png"
            ModalPopupAlertMsg.Show()
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Metal type 3: hides all of columns 11 to 16 and binds Pieces and Unique Parts. Unlike the
    ''' other refresh methods, an empty list is still bound, so the header grid shows no rows
    ''' instead of keeping the old ones.
    ''' </summary>
    Private Sub RefreshIBHeader()
        Dim RelUnRel As Integer = Integer.Parse(rdbRelUnRel.SelectedValue.ToString())
        Dim MetalType As Integer = Integer.Parse(rdbMetalList.SelectedValue.ToString())
        Dim Line As String = ddlLine.SelectedValue.ToString()
        Dim Q2C As String
        If txtQ2C.Text.Trim = "" Then
            Q2C = Nothing
        Else
            Q2C = txtQ2C.Text.Trim
        End If
        Dim FabStatusDue As Integer = Integer.Parse(rdbFabStDue.SelectedItem.Value.ToString())
        Dim FabStartFromDt As String
        If txtFabStartFromDt.Text.Trim = "" Then
            FabStartFromDt = Nothing
        Else
            FabStartFromDt = txtFabStartFromDt.Text.Trim
        End If
        Dim FabStartToDt As String
        If txtFabStartToDt.Text.Trim = "" Then
            FabStartToDt = Nothing
        Else
            FabStartToDt = txtFabStartToDt.Text.Trim
        End If

        Dim FAB As New T2_FDL.FAB_Schedule
        Dim record As New List(Of T2_FDL.FAB_Schedule.IBHeaderRecord)
        record = FAB.SelectIBHeaderRecords(RelUnRel, MetalType, Line, Q2C, FabStatusDue, FabStartFromDt, FabStartToDt)

        grdCommonHeader.Columns(9).HeaderText = "Pieces"
        grdCommonHeader.Columns(10).HeaderText = "Unique Parts"
        grdCommonHeader.Columns(11).Visible = False
        grdCommonHeader.Columns(12).Visible = False
        grdCommonHeader.Columns(13).Visible = False
        grdCommonHeader.Columns(14).Visible = False
        grdCommonHeader.Columns(15).Visible = False
        grdCommonHeader.Columns(16).Visible = False

        If record IsNot Nothing AndAlso record.Count > 0 Then
            hdfieldTotalRecord.Value = record.Count.ToString()
            grdCommonHeader.PageSize = Pagesize
            grdCommonHeader.DataSource = record
            Dim boundFieldPice As BoundField = DirectCast(grdCommonHeader.Columns(9), BoundField)
            boundFieldPice.DataField = "Pieces"
            Dim boundFieldUniqueParts As BoundField = DirectCast(grdCommonHeader.Columns(10), BoundField)
            boundFieldUniqueParts.DataField = "UniqueParts"
            grdCommonHeader.DataBind()
            Dim lblFABHdrId As Label = DirectCast(grdCommonHeader.Rows(0).Cells(6).FindControl("lblFABHdrId"), Label)
            hdfieldFabHdrId.Value = lblFABHdrId.Text
            RefreshFASOrderDetail(Integer.Parse(lblFABHdrId.Text), MetalType)
        Else
            ' An empty list reaches here. The count 0 is stored for the DataBound handler before
            ' binding, and both grids are then bound empty.
            If record.Count = 0 Then
                If grdCommonHeader.BottomPagerRow IsNot Nothing Then grdCommonHeader.BottomPagerRow.Visible = True
                hdfieldTotalRecord.Value = record.Count.ToString()
                grdCommonHeader.PageSize = Pagesize
                grdCommonHeader.DataSource = record
                Dim boundFieldPice As BoundField = DirectCast(grdCommonHeader.Columns(9), BoundField)
                boundFieldPice.DataField = "Pieces"
                Dim boundFieldUniqueParts As BoundField = DirectCast(grdCommonHeader.Columns(10), BoundField)
                boundFieldUniqueParts.DataField = "UniqueParts"
                grdCommonHeader.DataBind()
                ' Binding a Nothing source empties the detail grid.
                Dim record1 As DataSet = Nothing
                grdFasOrderDetails.DataSource = record1
                grdFasOrderDetails.DataBind()
                grdFasOrderDetails.ShowHeader = True
            Else
                lblMessage.Text = "Data not available."
                imgInfo.ImageUrl = "~/Images/warning-red.png"
                ModalPopupAlertMsg.Show()
                Exit Sub
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same metal-type dispatch, so the RelUnRel choice applies to the current view.
    ''' </summary>
    Protected Sub rdbRelUnRel_SelectedIndexChanged(sender As Object, e As EventArgs)
        Dim MetalType As Integer = Integer.Parse(rdbMetalList.SelectedValue.ToString())
        If MetalType = 0 Then
            RefreshCommonHeader()
        ElseIf MetalType = 1 Then
            RefreshSMHeader()
        ElseIf MetalType = 2 Then
            RefreshCuHeader()
        ElseIf MetalType = 3 Then
            RefreshIBHeader()
        End If
    End Sub

    ''' <summary>
    ''' Records the RCV step for the ticked row's header. The checkbox must sit directly in its
    ''' template cell: Parent is then the cell and Parent.Parent the GridViewRow, and any other
    ''' container breaks the cast. A result of 1 or more counts as success and locks the box;
    ''' otherwise the alert says nothing changed and the box stays enabled.
    ''' </summary>
    Protected Sub chkRCV_CheckedChanged(sender As Object, e As EventArgs)
        Dim chkRCV As CheckBox = DirectCast(sender, CheckBox)
        Dim gridRow As GridViewRow = DirectCast(chkRCV.Parent.Parent, GridViewRow)
        Dim lblFABHdrId As Label = DirectCast(gridRow.FindControl("lblFABHdrId"), Label)
        Dim FAB As New T2_FDL.FAB_Schedule
        Dim result As Integer = FAB.UpdateCuRCVFolder(Integer.Parse(lblFABHdrId.Text.ToString()))
        If result >= 1 Then
            lblMessage.Text = "RCV Updated Successfully."
            imgInfo.ImageUrl = "~/Images/warning_green.png"
            ModalPopupAlertMsg.Show()
            chkRCV.Enabled = False
        Else
            lblMessage.Text = "No RCV Updated."
            imgInfo.ImageUrl = "~/Images/warning-red.png"
            ModalPopupAlertMsg.Show()
        End If
    End Sub

    ''' <summary>
    ''' Same as chkRCV_CheckedChanged but for MRP, except that the header id is passed to the update
    ''' as text instead of being parsed.
    ''' </summary>
    Protected Sub chkMRP_CheckedChanged(sender As Object, e As EventArgs)
        Dim chkMRP As CheckBox = DirectCast(sender, CheckBox)
        Dim gridRow As GridViewRow = DirectCast(chkMRP.Parent.Parent, GridViewRow)
        Dim lblFABHdrId As Label = DirectCast(gridRow.FindControl("lblFABHdrId"), Label)
        Dim FAB As New T2_FDL.FAB_Schedule
        Dim result As Integer = FAB.UpdateCuMRPFolder(lblFABHdrId.Text.ToString())
        If result >= 1 Then
            lblMessage.Text = "MRP Updated Successfully."
            imgInfo.ImageUrl = "~/Images/warning_green.png"
            ModalPopupAlertMsg.Show()
            chkMRP.Enabled = False
        Else
            lblMessage.Text = "No MRP Updated."
            imgInfo.ImageUrl = "~/Images/warning-red.png"
            ModalPopupAlertMsg.Show()
        End If
    End Sub

    ''' <summary>
    ''' Runs for each row during DataBind. Each data row gets a client onclick that posts back
    ''' Select$ with its index; the grid treats that as a Select command, which sets SelectedIndex
    ''' and raises grdCommonHeader_SelectedIndexChanged.
    ''' </summary>
    Protected Sub grdCommonHeader_RowDataBound(sender As Object, e As GridViewRowEventArgs)
        If e.Row.RowType = DataControlRowType.DataRow Then
            e.Row.Attributes("onclick") = Page.ClientScript.GetPostBackClientHyperlink(grdCommonHeader, "Select$" & e.Row.RowIndex)
            e.Row.ToolTip = "Click to select this row."
        End If
        Dim MetalType As Integer = Integer.Parse(rdbMetalList.SelectedValue.ToString())
        If e.Row.RowType = DataControlRowType.DataRow Then
            Dim lblAddOn As Label = DirectCast(e.Row.FindControl("lblAddOn"), Label)
            Dim AddOn As Integer
            ' Text that does not parse leaves AddOn at 0, which colors cell 6 green. Examples: "3"
            ' gives red, while "0", "-2" or "" give green.
            Try
                AddOn = Integer.Parse(lblAddOn.Text.Trim())
            Catch ex As Exception

            End Try
            If AddOn <= 0 Then
                e.Row.Cells(6).BackColor = Color.Green
                e.Row.Cells(6).ForeColor = Color.White
            ElseIf AddOn > 0 Then
                e.Row.Cells(6).BackColor = Color.Red
                e.Row.Cells(6).ForeColor = Color.White
            End If
            ' Cells(n).Text holds text only for bound-field cells. A 25-character value in cell 2
            ' becomes its first 20 characters plus a period; cells 8 and 13 are cut to 10 and 30
            ' characters with no marker.
            If (e.Row.Cells(2).Text.ToString().Length > 20) Then
                e.Row.Cells(2).Text = e.Row.Cells(2).Text.ToString().Substring(0, 20) + "."
            End If
            If (e.Row.Cells(8).Text.ToString().Length > 10) Then
                e.Row.Cells(8).Text = e.Row.Cells(8).Text.ToString().Substring(0, 10)
            End If
            If (e.Row.Cells(13).Text.ToString().Length > 30) Then
                e.Row.Cells(13).Text = e.Row.Cells(13).Text.ToString().Substring(0, 30)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Marks the Q2C link and the nest-list image button of each header row as full-postback
    ''' controls. Their clicks then post the whole page instead of an async partial update, and the
    ''' window.open script they register through ClientScript goes back with the full page.
    ''' </summary>
    Private Sub RegisterPostBackControl()
        For Each row As GridViewRow In grdCommonHeader.Rows
            Dim btn As LinkButton = TryCast(row.FindControl("lnkQ2C"), LinkButton)
            ScriptManager.GetCurrent(Me).RegisterPostBackControl(btn)
            Dim btn1 As ImageButton = TryCast(row.FindControl("ImgQ2CSpecificViewNestList"), ImageButton)
            ScriptManager.GetCurrent(Me).RegisterPostBackControl(btn1)
        Next
    End Sub

    ''' <summary>
    ''' Builds "FabSchedule_" plus the month, day and four-digit year, taken from fixed offsets 0, 3
    ''' and 6 of the formatted time and joined with underscores. The '/' in the format becomes the
    ''' current culture's date separator, and the offsets rely on that separator being one
    ''' character.
    ''' </summary>
    Private Function ReturnFileName() As String
        Dim CurrDtTime As String = DateTime.Now.ToString("MM/dd/yyyy HH:mm:ss")
        Dim FirstPart As String = CurrDtTime.Substring(0, 2)
        Dim MidPart As String = CurrDtTime.Substring(3, 2)
        Dim LastPart As String = CurrDtTime.Substring(6, 4)
        Dim FinalFileName As String = "FabSchedule_" + FirstPart + "_" + MidPart + "_" + LastPart
        Return FinalFileName
    End Function

    ''' <summary>
    ''' Same metal-type dispatch, so the new rdbFabStDue choice applies to the current view.
    ''' </summary>
    Protected Sub rdbFabStDue_SelectedIndexChanged(sender As Object, e As EventArgs)
        Dim MetalType As Integer = Integer.Parse(rdbMetalList.SelectedValue.ToString())
        If MetalType = 0 Then
            RefreshCommonHeader()
        ElseIf MetalType = 1 Then
            RefreshSMHeader()
        ElseIf MetalType = 2 Then
            RefreshCuHeader()
        ElseIf MetalType = 3 Then
            RefreshIBHeader()
        End If
    End Sub

#Region "Common Header Pagination"
    ''' <summary>
    ''' GridView raises this when paging without a data source control. Setting PageIndex before the
    ''' refresh makes the rebind show the requested page.
    ''' </summary>
    Protected Sub grdCommonHeader_PageIndexChanging(sender As Object, e As GridViewPageEventArgs)
        grdCommonHeader.PageIndex = e.NewPageIndex
        grdCommonHeader.PageSize = Pagesize
        Dim MetalType As Integer = Integer.Parse(rdbMetalList.SelectedValue.ToString())
        If MetalType = 0 Then
            RefreshCommonHeader()
        ElseIf MetalType = 1 Then
            RefreshSMHeader()
        ElseIf MetalType = 2 Then
            RefreshCuHeader()
        ElseIf MetalType = 3 Then
            RefreshIBHeader()
        End If
    End Sub

    ''' <summary>
    ''' Highlights the selected row, clears its tooltip and loads that row's order details; every
    ''' other row on the page returns to white with the click tooltip. The header id also goes to
    ''' hdfieldFabHdrId.
    ''' </summary>
    Protected Sub grdCommonHeader_SelectedIndexChanged(sender As Object, e As EventArgs)
        Dim MetalType As Integer = Integer.Parse(rdbMetalList.SelectedValue.ToString())
        For Each row As GridViewRow In grdCommonHeader.Rows
            If row.RowIndex = grdCommonHeader.SelectedIndex Then
                row.BackColor = ColorTranslator.FromHtml("#A1DCF2")
                row.ToolTip = String.Empty
                Dim lblFABHdrId As Label = DirectCast(row.FindControl("lblFABHdrId"), Label)
                Dim FABHdrId As Integer = Integer.Parse(lblFABHdrId.Text.ToString())
                hdfieldFabHdrId.Value = FABHdrId.ToString()
                RefreshFASOrderDetail(FABHdrId, MetalType)
            Else
                row.BackColor = ColorTranslator.FromHtml("#FFFFFF")
                row.ToolTip = "Click to select this row."
            End If
        Next
    End Sub

    ''' <summary>
    ''' Reads the chosen size into Pagesize and rebinds for the current metal type; the refresh
    ''' applies Pagesize to PageSize before binding.
    ''' </summary>
    Protected Sub ddlPageSize_SelectedIndexChanged(sender As Object, e As EventArgs)
        Dim row As GridViewRow = grdCommonHeader.BottomPagerRow
        Dim ddlPageSize = DirectCast(row.Cells(0).FindControl("ddlPageSize"), DropDownList)
        Pagesize = Integer.Parse(ddlPageSize.SelectedValue.ToString())
        Dim MetalType As Integer = Integer.Parse(rdbMetalList.SelectedValue.ToString())
        If MetalType = 0 Then
            RefreshCommonHeader()
        ElseIf MetalType = 1 Then
            RefreshSMHeader()
        ElseIf MetalType = 2 Then
            RefreshCuHeader()
        ElseIf MetalType = 3 Then
            RefreshIBHeader()
        End If
    End Sub

    ''' <summary>
    ''' Commands come from the pager image buttons. grdCommonHeader_DataBound disables First and
    ''' Prev on the first page and Next and Last on the last, so prev and next are not sent from
    ''' those edges.
    ''' </summary>
    Protected Sub Paginate(sender As Object, e As CommandEventArgs)
        Dim pageIndex As Integer = grdCommonHeader.PageIndex
        ' Commands are compared case-insensitively. The new PageIndex is set, then the grid is
        ' rebound for the chosen metal type.
        Dim lower As String = e.CommandArgument.ToString().ToLower()
        If lower = "first" Then
            grdCommonHeader.PageIndex = 0
        ElseIf lower = "prev" Then
            grdCommonHeader.PageIndex = pageIndex - 1
        ElseIf lower = "next" Then
            grdCommonHeader.PageIndex = pageIndex + 1
        ElseIf lower = "last" Then
            grdCommonHeader.PageIndex = grdCommonHeader.PageCount
        End If
        ' The list-view click handler is called only for its metal-type dispatch.
        ImgQ2CNestListView_Click(sender, Nothing)
    End Sub

    Protected Sub grdCommonHeader_DataBound(sender As Object, e As EventArgs)
        Dim row As GridViewRow = grdCommonHeader.BottomPagerRow
        ' GridView hides the pager row when everything fits on one page. Forcing it visible keeps
        ' the page-size list and the record labels on screen. An empty bind has no pager row.
        If row Is Nothing Then Exit Sub
        grdCommonHeader.BottomPagerRow.Visible = True
        Dim ImageButton1 As ImageButton = DirectCast(row.Cells(0).FindControl("ImageButton1"), ImageButton)
        Dim ImageButton2 As ImageButton = DirectCast(row.Cells(0).FindControl("ImageButton2"), ImageButton)
        Dim ImageButton3 As ImageButton = DirectCast(row.Cells(0).FindControl("ImageButton3"), ImageButton)
        Dim ImageButton4 As ImageButton = DirectCast(row.Cells(0).FindControl("ImageButton4"), ImageButton)
        Dim currentPageIndex As Integer = grdCommonHeader.PageIndex
        ' On page 0, First and Prev get inactive images and are disabled. With a single page both
        ' checks hold and all four buttons are disabled.
        If currentPageIndex = 0 Then
            ImageButton1.ImageUrl = "~/Images/First_Inactive.png"
            ImageButton2.ImageUrl = "~/Images/Prev_Inactive.png"

            ImageButton1.Enabled = False
            ImageButton2.Enabled = False
        End If
        If currentPageIndex = (Integer.Parse(grdCommonHeader.PageCount.ToString()) - 1) Then
            ImageButton3.ImageUrl = "~/Images/Next_Inactive.png"
            ImageButton4.ImageUrl = "~/Images/Last_Inactive.png"
            ImageButton3.Enabled = False
            ImageButton4.Enabled = False
        End If
        ' Re-selects the current size in the recreated drop-down so it matches Pagesize.
        Dim ddlPageSize = DirectCast(row.Cells(0).FindControl("ddlPageSize"), DropDownList)
        ddlPageSize.SelectedValue = Pagesize.ToString()
        Dim CurrentPageLabel As Label = DirectCast(row.Cells(0).FindControl("CurrentPageLabel"), Label)
        Dim DisplyingRecordLabel As Label = DirectCast(row.Cells(0).FindControl("DisplyingRecordLabel"), Label)
        ' The total comes from hdfieldTotalRecord, which each refresh method sets before binding;
        ' the value must parse as an integer or this line throws.
        Dim totalRecord As Integer = Integer.Parse(hdfieldTotalRecord.Value.ToString())
        If CurrentPageLabel IsNot Nothing Then
            Dim current As Integer = grdCommonHeader.PageIndex + 1
            CurrentPageLabel.Text = [current].ToString() + " of " + grdCommonHeader.PageCount.ToString()
            hdfieldPageIndex.Value = [current].ToString()
            ' Example: Pagesize 5, 12 records and PageIndex 2 give current 3, StartNo 11 and EndNo
            ' 15. EndNo is past the total, so the label reads "Displaying 11-12 of 12"; on the
            ' first page it reads "Displaying 1-5 of 12".
            Dim StartNo As Integer = ((current - 1) * Pagesize) + 1
            Dim EndNo As Integer = ((current - 1) * Pagesize) + Pagesize
            If EndNo > totalRecord Then
                DisplyingRecordLabel.Text = "Displaying " + StartNo.ToString() + "-" + totalRecord.ToString() + " of " + totalRecord.ToString()
            Else
                DisplyingRecordLabel.Text = "Displaying " + StartNo.ToString() + "-" + EndNo.ToString() + " of " + totalRecord.ToString()
            End If
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Same metal-type dispatch, so the newly chosen line applies to the current view.
    ''' </summary>
    Protected Sub ddlLine_SelectedIndexChanged(sender As Object, e As EventArgs)
        Dim MetalType As Integer = Integer.Parse(rdbMetalList.SelectedValue.ToString())
        If MetalType = 0 Then
            RefreshCommonHeader()
        ElseIf MetalType = 1 Then
            RefreshSMHeader()
        ElseIf MetalType = 2 Then
            RefreshCuHeader()
        ElseIf MetalType = 3 Then
            RefreshIBHeader()
        End If
    End Sub

#Region "Order Detail Pagination"

    Protected Sub PaginateOrderDetail(sender As Object, e As CommandEventArgs)
        Dim pageIndex As Integer = grdFasOrderDetails.PageIndex
        ' Commands are compared case-insensitively. The new PageIndex is set, then the lines of
        ' the header shown in the first detail row are rebound.
        Dim lower As String = e.CommandArgument.ToString().ToLower()
        If lower = "first" Then
            grdFasOrderDetails.PageIndex = 0
        ElseIf lower = "prev" Then
            grdFasOrderDetails.PageIndex = pageIndex - 1
        ElseIf lower = "next" Then
            grdFasOrderDetails.PageIndex = pageIndex + 1
        ElseIf lower = "last" Then
            grdFasOrderDetails.PageIndex = grdFasOrderDetails.PageCount
        End If
        ' The header id is read from the first detail row's lblFABHdrId, so the detail grid must
        ' have at least one row or Rows(0) throws.
        Dim lblFABHdrId As Label = DirectCast(grdFasOrderDetails.Rows(0).Cells(0).FindControl("lblFABHdrId"), Label)
        RefreshFASOrderDetail(Integer.Parse(lblFABHdrId.Text), Integer.Parse(rdbMetalList.SelectedValue))
    End Sub

    ''' <summary>
    ''' Works like grdCommonHeader_DataBound for the detail grid, using OrderDetailPagesize and
    ''' hdfieldTotalRecordOrderDetail, but it does not store the page number in a hidden field.
    ''' </summary>
    Protected Sub grdFasOrderDetails_DataBound(sender As Object, e As EventArgs)
        Dim row As GridViewRow = grdFasOrderDetails.BottomPagerRow
        ' An empty detail bind has no pager row, so nothing below runs.
        If row Is Nothing Then Exit Sub
        grdFasOrderDetails.BottomPagerRow.Visible = True
        Dim ImageButton1 As ImageButton = DirectCast(row.Cells(0).FindControl("ImageButton1"), ImageButton)
        Dim ImageButton2 As ImageButton = DirectCast(row.Cells(0).FindControl("ImageButton2"), ImageButton)
        Dim ImageButton3 As ImageButton = DirectCast(row.Cells(0).FindControl("ImageButton3"), ImageButton)
        Dim ImageButton4 As ImageButton = DirectCast(row.Cells(0).FindControl("ImageButton4"), ImageButton)
        Dim currentPageIndex As Integer = grdFasOrderDetails.PageIndex
        If currentPageIndex = 0 Then
            ImageButton1.ImageUrl = "~/Images/First_Inactive.png"
            ImageButton2.ImageUrl = "~/Images/Prev_Inactive.png"

            ImageButton1.Enabled = False
            ImageButton2.Enabled = False
        End If
        If currentPageIndex = (Integer.Parse(grdFasOrderDetails.PageCount.ToString()) - 1) Then
            ImageButton3.ImageUrl = "~/Images/Next_Inactive.png"
            ImageButton4.ImageUrl = "~/Images/Last_Inactive.png"
            ImageButton3.Enabled = False
            ImageButton4.Enabled = False
        End If
        Dim ddlPageSize = DirectCast(row.Cells(0).FindControl("ddlPageSizeOrderDetail"), DropDownList)
        ddlPageSize.SelectedValue = OrderDetailPagesize.ToString()
        Dim CurrentPageLabel As Label = DirectCast(row.Cells(0).FindControl("CurrentPageLabel"), Label)
        Dim DisplyingRecordLabel As Label = DirectCast(row.Cells(0).FindControl("DisplyingRecordLabel"), Label)
        Dim totalRecord As Integer = Integer.Parse(hdfieldTotalRecordOrderDetail.Value.ToString())
        If CurrentPageLabel IsNot Nothing Then
            Dim current As Integer = grdFasOrderDetails.PageIndex + 1
            CurrentPageLabel.Text = [current].ToString() + " of " + grdFasOrderDetails.PageCount.ToString()
            ' Example: OrderDetailPagesize 10 with 23 lines on page 3 gives StartNo 21 and EndNo
            ' 30, shown clipped as "Displaying 21-23 of 23".
            Dim StartNo As Integer = ((current - 1) * OrderDetailPagesize) + 1
            Dim EndNo As Integer = ((current - 1) * OrderDetailPagesize) + OrderDetailPagesize
            If EndNo > totalRecord Then
                DisplyingRecordLabel.Text = "Displaying " + StartNo.ToString() + "-" + totalRecord.ToString() + " of " + totalRecord.ToString()
            Else
                DisplyingRecordLabel.Text = "Displaying " + StartNo.ToString() + "-" + EndNo.ToString() + " of " + totalRecord.ToString()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Takes the header id from the current first detail row, not from hdfieldFabHdrId, then
    ''' rebinds that header's lines at the new size.
    ''' </summary>
    Protected Sub ddlPageSizeOrderDetail_SelectedIndexChanged(sender As Object, e As EventArgs)
        Dim lblFABHdrId As Label = DirectCast(grdFasOrderDetails.Rows(0).Cells(0).FindControl("lblFABHdrId"), Label)
        Dim row As GridViewRow = grdFasOrderDetails.BottomPagerRow
        Dim ddlPageSize = DirectCast(row.Cells(0).FindControl("ddlPageSizeOrderDetail"), DropDownList)
        OrderDetailPagesize = Integer.Parse(ddlPageSize.SelectedValue.ToString())
        Dim HdrId As Integer = Integer.Parse(lblFABHdrId.Text.ToString())
        Dim MetalType As Integer = Integer.Parse(rdbMetalList.SelectedValue.ToString())
        RefreshFASOrderDetail(HdrId, MetalType)
    End Sub

    ''' <summary>
    ''' Sets the requested page and size, then rebinds the same header's lines. The id is read from
    ''' the rows of the page being left, so that page needs at least one row.
    ''' </summary>
    Protected Sub grdFasOrderDetails_PageIndexChanging(sender As Object, e As GridViewPageEventArgs)
        grdFasOrderDetails.PageIndex = e.NewPageIndex
        grdFasOrderDetails.PageSize = OrderDetailPagesize
        Dim lblFABHdrId As Label = DirectCast(grdFasOrderDetails.Rows(0).Cells(0).FindControl("lblFABHdrId"), Label)
        Dim HdrId As Integer = Integer.Parse(lblFABHdrId.Text.ToString())
        Dim MetalType As Integer = Integer.Parse(rdbMetalList.SelectedValue.ToString())
        RefreshFASOrderDetail(HdrId, MetalType)
    End Sub

    ''' <summary>
    ''' Copies a list into a DataTable named after T, with one column per public instance property
    ''' and one row per item, in list order. Columns are added without a type, so they are string
    ''' columns and every value is stored as text. Reflection gives no fixed property order, so
    ''' callers read columns by name. An empty list gives a table with columns and no rows.
    ''' </summary>
    Public Function ToDataTable(Of T)(items As List(Of T)) As DataTable
        Dim dataTable As New DataTable(GetType(T).Name)
        Dim Props As PropertyInfo() = GetType(T).GetProperties(BindingFlags.Public Or BindingFlags.Instance)
        For Each prop As PropertyInfo In Props
            dataTable.Columns.Add(prop.Name)
        Next
        For Each item As T In items
            Dim values As Object() = New Object(Props.Length - 1) {}
            For i As Integer = 0 To Props.Length - 1
                values(i) = Props(i).GetValue(item, Nothing)
            Next
            dataTable.Rows.Add(values)
        Next
        Return dataTable
    End Function
#End Region
    ''' <summary>
    ''' Resets the filters to value 0 on the three radio lists and empties the text boxes. It then
    ''' reloads the line list and rebinds the header grid for metal type 0, the same path as the
    ''' first load.
    ''' </summary>
    Protected Sub btnClear_Click(sender As Object, e As EventArgs)
        rdbRelUnRel.SelectedValue = "0"
        rdbMetalList.SelectedValue = "0"
        ddlLine.ClearSelection()
        txtQ2C.Text = ""
        rdbFabStDue.SelectedValue = "0"
        txtFabStartFromDt.Text = ""
        txtFabStartToDt.Text = ""
        ' SelectLine runs after ClearSelection, so the rebuilt list starts on its first item and
        ' RefreshCommonHeader filters by that line.
        SelectLine()
        RefreshCommonHeader()
    End Sub

End Class
