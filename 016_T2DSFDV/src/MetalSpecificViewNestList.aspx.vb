' Lists nest records filtered by query values (RelStatus, MetalType, AssyLine, Q2C, FABStDue,
' FabStFromDt, FabStToDt) and exports them. First load parses the filters and binds the page grid.
' Each export click re-reads the same filters through SelectNestList, renders a new GridView to
' HTML and names the file with ReturnFileName's timestamp. Excel sends that HTML as an .xls
' attachment. Email writes it under ~/Pdf/ and opens SendMail.aspx in a popup with the file name
' and Flag=2. Empty optional filters are passed on as Nothing.
Imports T2_FDL
Imports T2_FDL.FAB_Schedule
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Net.Mail
Imports iTextSharp.text
Imports iTextSharp.text.pdf
Imports iTextSharp.text.html
Imports System.Web

Partial Public Class MetalSpecificViewNestList
    Inherits System.Web.UI.Page

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Not Page.IsPostBack Then
            ' Integer.Parse throws on a missing or non-numeric RelStatus, MetalType or FABStDue,
            ' and a missing AssyLine makes ToString throw.
            Dim relStatus As Integer = Integer.Parse(Request.QueryString.Item("RelStatus").ToString)
            Dim metalType As Integer = Integer.Parse(Request.QueryString.Item("MetalType").ToString)
            Dim AssyLine As String = Request.QueryString.Item("AssyLine").ToString
            Dim Q2C As String
            ' In VB a missing key (Nothing) equals "", so an absent Q2C and an empty one both
            ' become Nothing. The two date filters follow the same rule.
            If Request.QueryString.Item("Q2C") = "" Then
                Q2C = Nothing
            Else
                Q2C = Request.QueryString.Item("Q2C").ToString
            End If
            Dim FABStDue As Integer = Integer.Parse(Request.QueryString.Item("FABStDue").ToString)
            Dim FabStFromDt As String
            If Request.QueryString.Item("FabStFromDt") = "" Then
                FabStFromDt = Nothing
            Else
                FabStFromDt = Request.QueryString.Item("FabStFromDt").ToString
            End If
            Dim FabStToDt As String
            If Request.QueryString.Item("FabStToDt") = "" Then
                FabStToDt = Nothing
            Else
                FabStToDt = Request.QueryString.Item("FabStToDt").ToString
            End If
            RefreshMetalSpecificViewNestList(relStatus, metalType, AssyLine, Q2C, FABStDue, FabStFromDt, FabStToDt)
            grdMetalSpecificViewNestList.Attributes.Add("bordercolor", "#009530")
        End If
    End Sub

    Private Sub RefreshMetalSpecificViewNestList(RelStatus As Integer, MetalType As Integer, AssyLine As String, Q2C As String, FABStDue As Integer, FabStFromDt As String, FabStToDt As String)

        Dim objFAB_Schedule As New FAB_Schedule
        Dim NestList As New List(Of FAB_Schedule.NestListRecord)
        NestList = objFAB_Schedule.SelectMetalSpecificNestList(RelStatus, MetalType, AssyLine, Q2C, FABStDue, FabStFromDt, FabStToDt)
        ' With no rows the grid is never bound, so it keeps whatever it had before the call.
        If NestList IsNot Nothing AndAlso NestList.Count > 0 Then

            grdMetalSpecificViewNestList.DataSource = NestList
            grdMetalSpecificViewNestList.DataBind()

        End If
    End Sub

    Protected Sub ImagePdf_Click(sender As Object, e As ImageClickEventArgs)

    End Sub

    ''' <summary>
    ''' Sends the nests for the query-string filters as an HTML table under an .xls name.
    ''' </summary>
    Protected Sub ImgExcel_Click(sender As Object, e As ImageClickEventArgs)
        Dim NestList As List(Of FAB_Schedule.NestListRecord) = SelectNestList()
        ' The row check comes before any change to Response, so an empty result shows an alert
        ' instead of sending an empty file.
        If NestList.Count > 0 Then
            Response.Clear()
            ' An empty Charset leaves the charset off the Content-Type header.
            Response.Charset = ""
            Response.ContentType = "application/vnd.ms-excel"
            Response.AppendHeader("content-disposition", "attachment; filename=" & ReturnFileName() & ".xls")
            Dim sw As New System.IO.StringWriter()
            Dim grid As New GridView()
            grid.DataSource = NestList
            grid.DataBind()
            grid.RenderControl(New HtmlTextWriter(sw))
            Response.Write(sw.ToString())
            ' Response.End stops the page, so no page markup is added after the table in the
            ' download.
            Response.End()
        Else
            ScriptManager.RegisterStartupScript(Me, Me.GetType(), "alertmessage", "javascript:alert('Data does not exist.')", True)
        End If
    End Sub

    ''' <summary>
    ''' Writes the same table to ~/Pdf/ and opens SendMail.aspx with it in a popup.
    ''' </summary>
    Protected Sub ImgEmail_Click(sender As Object, e As ImageClickEventArgs)
        Dim NestList As List(Of FAB_Schedule.NestListRecord) = SelectNestList()
        If NestList.Count > 0 Then
            Dim folderPath As String = Server.MapPath("~/Pdf/")
            ' CreateDirectory does nothing when the folder already exists, so it is safe to call
            ' on every click.
            System.IO.Directory.CreateDirectory(folderPath)
            Dim FileName As String = ReturnFileName() & ".xls"
            Dim sw As New System.IO.StringWriter()
            Dim grid As New GridView()
            grid.DataSource = NestList
            grid.DataBind()
            grid.RenderControl(New HtmlTextWriter(sw))
            ' AppendAllText adds to an existing file. Two clicks in the same second get the same
            ' name, so the second table lands after the first in one file.
            System.IO.File.AppendAllText(folderPath & FileName, sw.ToString())
            Dim url As String = "SendMail.aspx?filename=" & FileName & "&Flag=2"
            ClientScript.RegisterStartupScript(Me.GetType(), "script", "window.open('" & url & "', 'popup_window', 'width=600,height=300,left=200,top=200,resizable=no');", True)
        Else
            ScriptManager.RegisterStartupScript(Me, Me.GetType(), "alertmessage", "javascript:alert('Data does not exist.')", True)
        End If
    End Sub

    ''' <summary>
    ''' The nests for the same query-string filters that Page_Load binds.
    ''' </summary>
    Private Function SelectNestList() As List(Of FAB_Schedule.NestListRecord)
        Dim q = Request.QueryString
        ' Same filter handling as Page_Load. Missing integer keys make Integer.Parse throw, and
        ' empty Q2C or date values become Nothing through If(...).
        Return New FAB_Schedule().SelectMetalSpecificNestList(Integer.Parse(q("RelStatus")), Integer.Parse(q("MetalType")), q("AssyLine"),
            If(q("Q2C") = "", Nothing, q("Q2C")), Integer.Parse(q("FABStDue")), If(q("FabStFromDt") = "", Nothing, q("FabStFromDt")), If(q("FabStToDt") = "", Nothing, q("FabStToDt")))
    End Function

    Private Function ReturnFileName() As String
        ' The Substring offsets assume one-character separators in this format: month at 0, day at
        ' 3, year at 6, hour at 11, minute at 14, second at 17.
        Dim currentDateTime As String = DateTime.Now.ToString("MM/dd/yyyy HH:mm:ss")
        Dim Month As String = currentDateTime.Substring(0, 2)
        Dim Date1 As String = currentDateTime.Substring(3, 2)
        Dim Year As String = currentDateTime.Substring(6, 4)
        Dim Hour As String = currentDateTime.Substring(11, 2)
        Dim Minute As String = currentDateTime.Substring(14, 2)
        Dim Second As String = currentDateTime.Substring(17, 2)
        ' Hour, minute and second are joined with no separators, so a time of 14:05:09 ends the
        ' name in _140509.
        Dim FileName As String = "NestList_" + Month + "_" + Date1 + "_" + Year + "_" + Hour + "" + Minute + "" + Second + ""
        Return FileName
    End Function

End Class
