Imports System.IO
Imports ClosedXML.Excel

''' <summary>
''' Job 2: clsFASorders.ImportFASFABOrders reads the completed and open FAS/FAB exports and fills the
''' summary workbook (C:\Snafas\Perfmsr\FabData\FABCompSummary.xlsx, a file name in the working
''' directory here).
''' </summary>
<Collection("CT")>
Public Class FasFabSummaryTests

    ''' <summary>
    ''' Builds one tab-separated export row of 20 fields. The ones that vary are the progress point
    ''' (7), the due date (12), the FAS order number (14) and the section type, 221B or FAB (18),
    ''' with the work centre (19) built from the section type.
    ''' </summary>
    Private Shared Function Row(fas As String, section As String, due As Date, pp As Integer) As String
        Dim f(19) As String
        f(0) = "C1234XX" : f(1) = "M1" : f(2) = "2" : f(3) = "2" : f(4) = "06/15/2026" : f(7) = pp.ToString : f(11) = "Job"
        f(12) = due.ToString("MM/dd/yyyy") : f(14) = fas : f(16) = "258" : f(17) = "0" : f(18) = section : f(19) = section & "WC"
        Return String.Join(vbTab, f.Select(Function(s) If(s, "")))
    End Function

    <Fact>
    Public Sub SummaryWorkbook_FilledFromBothExports()
        Db.Base()
        Dim book = "C:\Snafas\Perfmsr\FabData\FABCompSummary.xlsx"
        Using wb As New XLWorkbook
            Dim ws = wb.AddWorksheet("Summary")
            wb.AddWorksheet("Chart")
            ' Column B gets consecutive dates with today on row 11, so row 10 holds yesterday,
            ' where the completed counts are expected.
            For r = 7 To 49
                ws.Cell(r, 2).Value = Date.Today.AddDays(r - 11)
            Next
            ' Seeded values. The Monday row of column L is later expected to read 5, the value
            ' placed in L7.
            ws.Cell("L7").Value = 5
            ws.Cell("S7").Value = 6
            wb.SaveAs(book)
        End Using
        Dim done = Path.Combine(Path.GetTempPath(), "fas completed.txt")
        Dim open = Path.Combine(Path.GetTempPath(), "fas open.txt")
        ' The completed export has two 221B rows and one FAB row. The 44444444 order also appears
        ' in the open export. CompOrdersHash is expected to hold 2 entries.
        IO.File.WriteAllLines(done, {"h", Row("085-12345678-001-00-01", "221B", Date.Today, 440), Row("085-12345678-002-00-01", "FAB", Date.Today, 440),
                                     Row("085-44444444-001-00-01", "221B", Date.Today, 440)})
        ' The open export has a 221B order due yesterday, a FAB order due tomorrow and the
        ' 44444444 order due today. K7 is expected to show 2 open FAS orders and R7 1 open FAB
        ' order.
        IO.File.WriteAllLines(open, {"h", Row("085-22222222-001-00-01", "221B", Date.Today.AddDays(-1), 250), Row("085-33333333-001-00-01", "FAB", Date.Today.AddDays(1), 250),
                                     Row("085-44444444-001-00-01", "221B", Date.Today, 250)})

        Dim data = New clsFASorders().ImportFASFABOrders(done, open)

        Assert.Equal(2, data.CompOrdersHash.Count)
        Using wb As New XLWorkbook(book)
            Dim ws = wb.Worksheet(1)
            ' Yesterday's row (B10) gets the completed counts; K7/R7 the open FAS and FAB orders.
            Assert.Equal(2.0, ws.Cell("C10").GetDouble)
            Assert.Equal(2.0, ws.Cell("D10").GetDouble)
            Assert.Equal(2.0, ws.Cell("K7").GetDouble)
            Assert.Equal(1.0, ws.Cell("R7").GetDouble)
            ' Row 9 is today: the due FAS orders and the publish-week value on weekdays.
            Assert.Equal(Date.Today, ws.Cell("J9").GetDateTime)
            Assert.Equal(2.0, ws.Cell("K9").GetDouble)
            Assert.Equal(0.0, ws.Cell("R9").GetDouble)
            ' Searches the seven rows from J9 for a Monday. First throws if column J has none,
            ' which fails the test.
            Dim weekday = Enumerable.Range(9, 7).First(Function(r) ws.Cell(r, 10).GetDateTime.DayOfWeek = DayOfWeek.Monday)
            Assert.Equal(5.0, ws.Cell(weekday, 12).GetDouble)
        End Using
    End Sub
End Class
