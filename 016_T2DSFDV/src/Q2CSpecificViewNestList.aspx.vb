Imports System
Imports System.Collections.Generic
Imports System.Linq
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports T2_FDL
Imports System.IO
Imports iTextSharp.text
Imports iTextSharp.text.pdf

Partial Public Class Q2CSpecificViewNestList
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Postbacks from the export buttons skip this grid load, because each export handler runs its
    ''' own query.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Not Page.IsPostBack Then
            DisplayQ2CSpecificViewNestList()
        End If
        ' This runs on every request, postbacks included, so the grid keeps the same border colour
        ' whether or not it was rebound.
        grdQ2CSpecificViewNestList.Attributes.Add("bordercolor", "#009530")
    End Sub

    Private Sub DisplayQ2CSpecificViewNestList()
        ' The Q2C query-string value must be present and an integer; a missing or non-numeric
        ' value throws, and the page fails to load.
        Dim Q2C As Integer = Integer.Parse(Request.QueryString("Q2C").ToString())

        Dim obj As New FAB_Schedule()
        Dim lstQ2CSpecificNestList As New List(Of FAB_Schedule.NestListRecord)()
        ' The empty list created above is replaced by the query result, and the grid binds
        ' directly to those NestListRecord objects.
        lstQ2CSpecificNestList = obj.SelectQ2CSpecificNestList(Q2C)
        grdQ2CSpecificViewNestList.DataSource = lstQ2CSpecificNestList
        grdQ2CSpecificViewNestList.DataBind()
    End Sub

    Protected Sub ImgExcel_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs)
        Dim FileName As String = ReturnFileName() & ".xls"

        Dim Q2C As Integer = Integer.Parse(Request.QueryString("Q2C").ToString())

        Dim obj As New FAB_Schedule()
        Dim lstQ2CSpecificNestList As New List(Of FAB_Schedule.NestListRecord)()
        lstQ2CSpecificNestList = obj.SelectQ2CSpecificNestList(Q2C)

        ' When the query returns nothing, no file is sent and the user gets a browser alert
        ' instead.
        If lstQ2CSpecificNestList.Count > 0 Then
            Response.Clear()
            Response.Charset = ""
            Response.ContentType = "application/vnd.ms-excel"
            ' The content is HTML table markup sent with an Excel content type and an .xls name,
            ' so the browser hands it to Excel as a spreadsheet download.
            Response.AppendHeader("content-disposition", "attachment; filename=" & FileName)
            Dim sw As New System.IO.StringWriter()
            Dim hw As New HtmlTextWriter(sw)
            ' A new GridView, not the page's grid, is rendered, so the export's columns come
            ' straight from the record properties.
            Dim DummyForm As New GridView()
            DummyForm.DataSource = lstQ2CSpecificNestList
            DummyForm.DataBind()
            DummyForm.RenderControl(hw)
            Response.Write(sw.ToString())
            ' Ending the response stops the page's own HTML from being written after the exported
            ' table.
            Response.End()
        Else
            ScriptManager.RegisterStartupScript(Me, Me.GetType(), "alertmessage", "javascript:alert('Data does not exist.')", True)
        End If
    End Sub

    Protected Sub ImgEmail_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs)
        ' Exported files are kept under ~/Pdf/ on the server, which is the same folder
        ' SendMail.aspx reads attachments from.
        Dim folderPath As String = Server.MapPath("~/Pdf/")
        '' Check whether the Directory exists or not ''
        If Not Directory.Exists(folderPath) Then
            ''If doesn't exists then create it''
            Directory.CreateDirectory(folderPath)
        End If
        Dim FileName As String = ReturnFileName() & ".xls"
        Dim Q2C As Integer = Integer.Parse(Request.QueryString("Q2C").ToString())

        Dim obj As New FAB_Schedule()
        Dim lstQ2CSpecificNestList As New List(Of FAB_Schedule.NestListRecord)()
        lstQ2CSpecificNestList = obj.SelectQ2CSpecificNestList(Q2C)

        If lstQ2CSpecificNestList.Count > 0 Then
            Using sw As New StringWriter()
                Using hw As New HtmlTextWriter(sw)
                    ' AppendText creates the file, or adds to its end when an export with the same
                    ' second-resolution name already exists.
                    Dim sWriter As StreamWriter = File.AppendText(folderPath & FileName)
                    Dim DummyForm As New GridView()
                    DummyForm.DataSource = lstQ2CSpecificNestList
                    DummyForm.DataBind()
                    DummyForm.RenderControl(hw)
                    ' The whole rendered table is written as one line, and the writer is closed
                    ' before the popup opens, so the file is complete when the mail page reads it.
                    sWriter.WriteLine(sw.ToString())
                    sWriter.Close()
                    sWriter.Dispose()
                    ' Flag=2 makes SendMail.aspx title the popup as a FAB Schedule mail; only the
                    ' bare file name is passed, and SendMail maps it back into ~/Pdf/.
                    Dim url As String = "SendMail.aspx?filename=" & FileName & "&Flag=2"
                    Dim Script As String = Convert.ToString("window.open('") & url + "', 'popup_window', 'width=600,height=300,left=200,top=200,resizable=no');"
                    ' Because this is a startup script, the popup opens in the browser once this
                    ' postback's response loads.
                    ClientScript.RegisterStartupScript(Me.GetType(), "script", Script, True)
                End Using
            End Using
        Else
            ScriptManager.RegisterStartupScript(Me, Me.GetType(), "alertmessage", "javascript:alert('Data does not exist.')", True)
        End If
    End Sub

    Protected Sub ImagePdf_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs)
    End Sub

    '' to get file name for excel and pdf file ''
    Private Function ReturnFileName() As String
        Dim FileName As String = ""

        ' The fixed-position substrings assume two-digit fields and one-character separators in
        ' the formatted timestamp; for example, 14:05:09 gives hour 14, minute 05 and second 09.
        Dim dt As String = DateTime.Now.ToString("MM/dd/yyyy HH:mm:ss")
        Dim Mon As String = dt.Substring(0, 2)
        Dim Dat As String = dt.Substring(3, 2)
        Dim Yr As String = dt.Substring(6, 4)
        Dim Hr As String = dt.Substring(11, 2)
        Dim Min As String = dt.Substring(14, 2)
        Dim Sec As String = dt.Substring(17, 2)

        ' The date parts are joined with underscores and the time digits run together, so a time
        ' of 14:05:09 ends the name with _140509; two requests in the same second get the same
        ' name.
        FileName = "NestList_" & Mon & "_" & Dat & "_" & Yr & "_" & Hr & "" & Min & "" & Sec
        Return FileName
    End Function

End Class
