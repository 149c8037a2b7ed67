' Draws a fixed fruit dataset as a 3D pie chart and can send that chart as a downloadable PDF.
' Page_Load runs on every request, postbacks included, so it fills the chart and sets theFilename
' before the export click handler reads both. The handler renders the chart to PNG in memory and
' writes a one-page A4 PDF holding it.
Imports iTextSharp.text
Imports iTextSharp.text.pdf
Imports System.IO
Imports System.Web.UI.DataVisualization.Charting
Imports System.Web
Imports System.Web.UI

Public Class DemoPrint
    Inherits System.Web.UI.Page

    Private theFilename As String

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim theMonth As String
        Dim theDay As String
        Dim wDateTime As DateTime = DateTime.Now

        theMonth = wDateTime.Month.ToString()
        theDay = wDateTime.Day.ToString()

        If theMonth.Length < 2 Then
            theMonth = "0" & wDateTime.Month.ToString()
        End If
        If theDay.Length < 2 Then
            theDay = "0" & wDateTime.Day.ToString()
        End If

        ' Month and day are zero-padded but hour, minute and second are not, so at 9:05:03 the
        ' time part is "_9_5_3".
        theFilename = "FabDashboard_" & theMonth & "_" & theDay & "_" & wDateTime.Year & "_" & wDateTime.Hour & "_" & wDateTime.Minute & "_" & wDateTime.Second & ".pdf"

        Dim strArray() As String = {"Mango", "Apple", "Orange", "Banana"}
        Dim intArrayValues() As Integer = {200, 112, 55, 96}

        Chart1.Series(0).Points.DataBindXY(strArray, intArrayValues)
        Chart1.Series(0).ChartType = SeriesChartType.Pie

        Chart1.ChartAreas("ChartArea1").Area3DStyle.Enable3D = True
        Chart1.Legends(0).Enabled = True

    End Sub

    Protected Sub btnExportPDF_Click(sender As Object, e As EventArgs)

        Dim pdfDoc As New Document(PageSize.A4, 10.0F, 10.0F, 10.0F, 0.0F)
        ' PDF bytes go to the response stream rather than to a file.
        PdfWriter.GetInstance(pdfDoc, Response.OutputStream)
        pdfDoc.Open()

        Dim chartImage As New MemoryStream()

        Chart1.SaveImage(chartImage, ChartImageFormat.Png)

        Dim pdfImage As Image

        pdfImage = Image.GetInstance(chartImage.GetBuffer())
        pdfImage.ScalePercent(75.0F)

        pdfDoc.Add(pdfImage)
        pdfDoc.Close()
        Response.ContentType = "application/pdf"
        Response.AddHeader("content-disposition", "attachment;filename=" & theFilename)
        Response.Cache.SetCacheability(HttpCacheability.NoCache)
        Response.Flush()
        ' Ending the response stops normal page rendering, so no HTML markup is appended after the
        ' PDF bytes.
        Response.End()


    End Sub


End Class
