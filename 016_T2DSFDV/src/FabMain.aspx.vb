' Serves a dashboard page that charts completed, released and unreleased piece quantities and
' shows on-time percentages for a process group chosen from a tree of up to three levels.
' Page_Load keeps the assembly line in session. On the first request it builds the tree with
' MenuHierarchy and draws both charts and the percentage labels. On later postbacks the tree, date
' boxes, date-type radio list and future-days list all redraw through the same three refresh
' methods. The selected group ids live in ProgGrpL1 to ProgGrpL3 for one request and travel
' between requests in hidden fields. Two image buttons export the charts and labels to a landscape
' PDF, either as a download or as a file for mailing, and a third starts a screen capture on an
' STA thread.
Imports System
Imports System.Web
Imports System.Data
Imports System.Reflection
Imports System.Collections.Generic
Imports System.Web.UI
Imports System.IO
Imports System.Web.UI.WebControls
Imports System.Web.UI.DataVisualization.Charting
Imports System.Drawing

Imports System.Runtime.InteropServices
Imports System.Threading
Imports System.Windows.Forms
Imports System.Diagnostics

Imports iTextSharp.text
Imports iTextSharp.text.pdf

Imports T2_FDL

Imports Image = iTextSharp.text.Image
Imports Rectangle = iTextSharp.text.Rectangle
Imports TreeNode = System.Web.UI.WebControls.TreeNode

Partial Public Class FabMain
    Inherits System.Web.UI.Page
    'variables defined in load method and used in various functions in this program.
    'do not change their data type, Name & value defined in Page load method
    '---------------------------------------------------------------------------
    Dim lmAssemblyLine As String
    ''' <summary>
    ''' Locals with these three names are declared in RefreshProductivityChart and hide these fields
    ''' inside that method.
    ''' </summary>
    Dim lmBusDemo As Double
    Dim lmSMDemo As Double
    Dim lmPCDemo As Double
    ''' <summary>
    ''' Ids of the selected level 1, 2 and 3 process groups; a selection at a higher level stores 0
    ''' for the lower levels. ASP.NET builds a new page object for every request, so these start at
    ''' 0 on each postback, and handlers reload them from the hidden fields before calling the
    ''' refresh methods.
    ''' </summary>
    Dim ProgGrpL1 As Integer
    Dim ProgGrpL2 As Integer
    Dim ProgGrpL3 As Integer
    ''' <summary>
    ''' X-axis title for the load chart. It does not survive a postback either, so every handler
    ''' sets it from rblDate before RefreshLoadChart, which calls ToString on it and would fail on
    ''' Nothing.
    ''' </summary>
    Dim StartDueDateLblText As String

    '---------------------------------------------------------------------------

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim lmQuery As String

        ' A query-string value wins and is stored in session, so later requests without it fall
        ' back to the session copy; with neither, the user is sent to Default.aspx.
        lmQuery = Request.QueryString("AssemblyLine")

        If lmQuery Is Nothing Then
            'Lets check if all the parameters are available in the Session
            If (Session("svAssemblyLine") IsNot Nothing) Then
                lmAssemblyLine = Session("svAssemblyLine").ToString
            Else
                'If any of the parameters is found as nothing in the session, let's redirect the user to Default.aspx since all the parameters are expected to be present as Session values
                Response.Redirect("~/Default.aspx")
            End If
        Else
            Session("svAssemblyLine") = lmQuery
        End If

        ' Defaults, the tree and the first drawing happen only on the first request; on postbacks
        ' the control event handlers, which run after Page_Load, do the redrawing.
        If Page.IsPostBack = False Then
            lblDate.Text = DateTime.Now.ToShortDateString
            lblDate.ForeColor = Drawing.Color.Red

            'default values for these variables
            'current code would not allow user to make any selection on level 2 and 3
            'so every time user will make selection at Level 1. Only change needed to
            'make here is to replace level and corresponding level id from tree view selection

            ProgGrpL1 = 1
            ProgGrpL2 = 0
            ProgGrpL3 = 0
            ' The hidden fields carry the ids to later postbacks, where handlers that have no tree
            ' selection read them back.
            hdfieldProgGrpL1.Value = ProgGrpL1.ToString
            hdfieldProgGrpL2.Value = ProgGrpL2.ToString
            hdfieldProgGrpL3.Value = ProgGrpL3.ToString
            ' MenuHierarchy also fills the start and end date boxes with the last 30 days, which
            ' RefreshProductivityChart reads, so it must run before the refresh calls.
            MenuHierarchy()
            StartDueDateLblText = "Start Date"
            ' The default title prefix matches the SM node that MenuHierarchy checks.
            hdfieldTreeViewNodeText.Value = "SM"
            'we keep adding & refreshing only one title so that collection does not get updated
            'with more titles
            If ProductvityChart.Titles.Count = 0 Then
                ProductvityChart.Titles.Add("Title")
            End If
            If LoadChart.Titles.Count = 0 Then
                LoadChart.Titles.Add("Title")
            End If
            ' Each refresh builds its view from the current field values, so the fields must be
            ' set before these calls.
            RefreshProductivityChart()
            RefreshLoadChart()
            RefreshPctCompletedByMOStat(ProgGrpL1, ProgGrpL2, ProgGrpL3)
        End If
    End Sub
    ''' <summary>
    ''' Draws completed quantities per completion date between the two date boxes as a line, with a
    ''' flat 80% capacity line at the same X positions. If adding the legend raises an exception,
    ''' for example because a legend of that name is already in the collection, it is ignored and
    ''' the existing legend stays.
    ''' </summary>
    Protected Sub RefreshProductivityChart()
        With ProductvityChart
            .ChartAreas(0).Visible = True
            .ChartAreas(0).AxisX.Interval = 1.0
            .ChartAreas(0).AxisX.LineWidth = 1.0
            .ChartAreas(0).AxisX.Title = "Completion Date"
            .ChartAreas(0).AxisX.LabelStyle.Angle = -90
            .ChartAreas(0).AxisY.Title = "Pieces"
            .ChartAreas(0).AxisY.Maximum = 3000.0
            .Titles(0).Visible = True
            ' Titles(0) must already exist; every caller adds one when the collection is empty.
            .Titles(0).Text = hdfieldTreeViewNodeText.Value & " PRODUCTIVITY"
            .Titles(0).Font = New Drawing.Font("Calibri", 12, Drawing.FontStyle.Bold)
            .Width = 1200
            .Height = 280
            'Need to set the "Docking" and "Alignment" properties;
            Dim l As New Legend("ProductivityChart")
            l.Enabled = True
            l.Docking = DataVisualization.Charting.Docking.Bottom
            l.Alignment = StringAlignment.Center
            Try
                .Legends.Add(l)
            Catch ex As Exception
            End Try
        End With
        Dim lmBusDemo As Double = 0
        Dim lmSMDemo As Double = 0
        Dim FDLObj As FDL
        Dim objQtyCmpltd As List(Of FDL.QtyCompletedByWorkCtrRecord)
        Dim strEndDt As String
        Dim EightyPercentMaxQty As Integer
        Dim strStartDt As String
        FDLObj = New FDL()
        objQtyCmpltd = New List(Of FDL.QtyCompletedByWorkCtrRecord)
        strStartDt = txtStartDt.Text.Trim()
        strEndDt = txtEndDt.Text.Trim()
        ' Dates are passed as the trimmed text of the boxes, in the MM/dd/yyyy form MenuHierarchy
        ' writes unless the user has edited them.
        objQtyCmpltd = FDLObj.getQtyCompletedByWorkCenter(strStartDt, strEndDt, ProgGrpL1, ProgGrpL2, ProgGrpL3)
        EightyPercentMaxQty = FDLObj.getEightyPercentCapacity()
        ' Clearing first makes point indexes start at 0, so Points.Item(intRowsCount) below refers
        ' to the point just added.
        ProductvityChart.Series.Clear()
        ' The ProdCnt series exists only when there is data, and only the data branch below uses
        ' it.
        If (objQtyCmpltd.Count > 0) Then
            ProductvityChart.Series.Add("ProdCnt")
            ProductvityChart.Series.Item("ProdCnt").ChartType = DataVisualization.Charting.SeriesChartType.Line
            ProductvityChart.Series.Item("ProdCnt").MarkerStyle = DataVisualization.Charting.MarkerStyle.Diamond
            ProductvityChart.Series.Item("ProdCnt").BorderWidth = 3
            ProductvityChart.Series.Item("ProdCnt").LegendText = "Qty Completed"

        End If
        ProductvityChart.Series.Add("Target")
        ProductvityChart.Series.Item("Target").ChartType = DataVisualization.Charting.SeriesChartType.Line
        ProductvityChart.Series.Item("Target").Color = System.Drawing.Color.Red
        ProductvityChart.Series.Item("Target").BorderWidth = 2
        ProductvityChart.Series.Item("Target").LegendText = "80% Capacity"


        Dim intRowsCount As Integer = 0
        Dim dtCountDt As DateTime
        Dim lmPCDemo As Double = 0
        Dim MaxQty As Integer = 0
        For Each e In objQtyCmpltd
            If (MaxQty < e.CompQty) Then
                MaxQty = e.CompQty
            End If
        Next
        ' Leaves 20% headroom above the larger of the highest completed quantity and the capacity
        ' line, replacing the 3000 set earlier; for example a peak of 2500 and capacity 2000 give
        ' a maximum of 3000. With no records and capacity 0 the maximum is 0.
        ProductvityChart.ChartAreas(0).AxisY.Maximum = Math.Max(MaxQty, EightyPercentMaxQty) * 1.2
        If objQtyCmpltd.Count > 0 Then
            ProductvityChart.Annotations.Clear()
            ' Records are plotted in the order returned, at X = 1, 2, 3 and so on, with the date
            ' only as the axis label, so dates without a record leave no gap.
            For Each r In objQtyCmpltd
                ' DateTime.Parse throws if CompDate is not a date the server culture can read.
                dtCountDt = DateTime.Parse(r.CompDate)
                With ProductvityChart
                    .Series.Item("ProdCnt").Points.AddY(r.CompQty)
                    .Series.Item("ProdCnt").Points.Item(intRowsCount).Label = r.CompQty.ToString()
                    .Series.Item("ProdCnt").Points.Item(intRowsCount).LabelToolTip = dtCountDt.ToString("MM/dd/yyyy")
                    .Series.Item("ProdCnt").Points.Item(intRowsCount).AxisLabel = dtCountDt.ToString("MM/dd/yyyy")
                    .Series.Item("ProdCnt").Points.Item(intRowsCount).XValue = intRowsCount + 1
                    .Series.Item("ProdCnt").Points.Item(intRowsCount).ToolTip = dtCountDt.ToString("MM/dd/yyyy") & ", " & r.CompQty & " Pieces"
                    ' One target point is added per data point, so both series share the same X
                    ' values.
                    .Series.Item("Target").Points.AddY(EightyPercentMaxQty)
                    .Series.Item("Target").Points.Item(intRowsCount).XValue = intRowsCount + 1

                End With
                intRowsCount = intRowsCount + 1
            Next
        ElseIf objQtyCmpltd.Count = 0 AndAlso EightyPercentMaxQty > 0 Then
            ProductvityChart.Annotations.Clear()
            Dim startDt As DateTime = DateTime.Parse(strStartDt)
            Dim endDt As DateTime = DateTime.Parse(strEndDt)

            While startDt <= endDt

                With ProductvityChart
                    .Series.Item("Target").Points.AddXY(startDt, EightyPercentMaxQty)

                End With
                intRowsCount = intRowsCount + 1
                startDt = startDt.AddDays(1)
            End While
        Else
            ' Reached when there are no records and capacity is 0 or less; a red message at 50, 50
            ' in the chart's 0 to 100 relative coordinates takes the place of the plot.
            ProductvityChart.Annotations.Clear()
            Dim textann As New TextAnnotation()
            textann.X = 50
            textann.Y = 50
            textann.Text = "No Data to create the Graph"
            textann.ForeColor = Drawing.Color.Red
            ProductvityChart.Annotations.Add(textann)
        End If

    End Sub

    ''' <summary>
    ''' For each weekday from today through today plus the selected future days, draws released and
    ''' unreleased quantities as stacked areas, with flat capacity and demonstrated-output lines.
    ''' When each list holds at most one record per date, every series gets exactly one point per
    ''' weekday, which keeps indexes and X values aligned. The legend is added in the same way as in
    ''' RefreshProductivityChart.
    ''' </summary>
    Protected Sub RefreshLoadChart()
        With LoadChart
            .ChartAreas(0).Visible = True
            .ChartAreas(0).AxisX.Interval = 1.0
            .ChartAreas(0).AxisX.LabelStyle.Angle = -90
            .ChartAreas(0).AxisX.Title = StartDueDateLblText.ToString()
            .ChartAreas(0).AxisY.Title = "Pieces"
            .ChartAreas(0).AxisY.Maximum = 4000.0
            .Titles(0).Visible = True
            .Titles(0).Text = hdfieldTreeViewNodeText.Value.ToString & " LOAD"
            .Titles(0).Font = New Drawing.Font("Calibri", 12, Drawing.FontStyle.Bold)
            .Width = 1200
            .Height = 280
            'Need to set the "Docking" and "Alignment" properties;
            Dim l As New Legend("LoadChart")
            l.Enabled = True
            l.Docking = DataVisualization.Charting.Docking.Bottom
            l.Alignment = StringAlignment.Center
            Try
                .Legends.Add(l)
            Catch ex As Exception
            End Try
        End With
        Dim FDLObj As FDL
        Dim objQtyRlsd As List(Of FDL.QtyReleasedByWorkCtrRecord)
        Dim objQtyUnRlsd As List(Of FDL.QtyUnReleasedByWorkCtrRecord)
        Dim EightyPercentMaxReleasedQty As Integer
        Dim EightyPercentMaxRelUnRelQty As Double
        Dim DemoQty As Double
        Dim strBusDt As String
        Dim strBegDt As String
        Dim strStartDt As DateTime
        Dim ReportWindowDays As Integer
        Dim strFuturedt As DateTime
        Dim strCurDt As DateTime
        Dim futuredt As String
        Dim RowsCount As Integer
        Dim maxRlsdQty As Integer
        Dim blockUn As Integer
        Dim blockQty As Integer
        Dim maxUnRlsdQty As Integer
        Dim strFrzDt As DateTime
        Dim rblDateSelectValue As Integer
        FDLObj = New FDL()
        objQtyRlsd = New List(Of FDL.QtyReleasedByWorkCtrRecord)
        objQtyUnRlsd = New List(Of FDL.QtyUnReleasedByWorkCtrRecord)
        ' ddlFutureDays must hold an integer value; Convert.ToInt32 throws FormatException
        ' otherwise.
        ReportWindowDays = Convert.ToInt32(ddlFutureDays.SelectedValue.ToString())
        ' Today as a string is both the end of the 30-day demonstrated window and the start of the
        ' plotted range.
        futuredt = System.DateTime.Today.ToString()
        strBusDt = [DateTime].Today.AddDays(ReportWindowDays).ToString
        strBegDt = [DateTime].Today.AddDays(-30).ToString
        ' The rblDate value goes only to the released-quantity query; the unreleased query does
        ' not take it.
        rblDateSelectValue = Convert.ToInt32(rblDate.SelectedValue.ToString)
        objQtyRlsd = FDLObj.getQtyReleasedByWorkCenter(ReportWindowDays, ProgGrpL1, ProgGrpL2, ProgGrpL3, rblDateSelectValue)
        objQtyUnRlsd = FDLObj.getQtyUnReleasedByWorkCenter(ReportWindowDays, ProgGrpL1, ProgGrpL2, ProgGrpL3)
        EightyPercentMaxReleasedQty = FDLObj.getEightyPercentCapacity()
        ' The demonstrated quantity covers the 30 days up to today and is drawn as a constant
        ' line.
        DemoQty = FDLObj.getDemonstratedQty(strBegDt, futuredt, ProgGrpL1, ProgGrpL2, ProgGrpL3)

        With LoadChart
            ' Clearing every series resets point indexes to 0 for the Points.Item(RowsCount) calls
            ' in the loop.
            .Series.Clear()
            .Series.Add("ProdCnt")
            ' Two StackedArea series with the same X values are stacked, so UnRelCnt is drawn on
            ' top of ProdCnt.
            .Series.Item("ProdCnt").ChartType = DataVisualization.Charting.SeriesChartType.StackedArea
            .Series.Item("ProdCnt").MarkerStyle = DataVisualization.Charting.MarkerStyle.Diamond
            .Series.Item("ProdCnt").LegendText = "Released Qty"

            .Series.Add("UnRelCnt")
            .Series.Item("UnRelCnt").ChartType = DataVisualization.Charting.SeriesChartType.StackedArea
            .Series.Item("UnRelCnt").LegendText = "UnReleased Qty"

            .Series.Add("Target")
            .Series.Item("Target").ChartType = DataVisualization.Charting.SeriesChartType.Line
            .Series.Item("Target").Color = System.Drawing.Color.Red
            .Series.Item("Target").BorderWidth = 2
            .Series.Item("Target").LegendText = "Capacity"

            .Series.Add("DemOut")
            .Series.Item("DemOut").ChartType = DataVisualization.Charting.SeriesChartType.Line
            .Series.Item("DemOut").Color = System.Drawing.Color.Blue
            .Series.Item("DemOut").BorderWidth = 2
            .Series.Item("DemOut").LegendText = "Demonstrated"
        End With
        'picks up 1st day for the selected number of days and assigns today+future days to other side
        RowsCount = 0
        ' RowsCount counts plotted weekdays. It is the point index in every series, and RowsCount
        ' + 1 is the X value.
        EightyPercentMaxRelUnRelQty = 0.0
        ' blockQty and blockUn record whether the current day found a matching record; each is
        ' reset to 0 after use so the next day starts clear.
        blockQty = 0
        blockUn = 0
        maxRlsdQty = 0
        maxUnRlsdQty = 0
        For Each r In objQtyRlsd
            If (maxRlsdQty < r.ord_qty) Then
                maxRlsdQty = r.ord_qty
            End If
        Next
        For Each r In objQtyUnRlsd
            If (maxUnRlsdQty < r.load_qty) Then
                maxUnRlsdQty = r.load_qty
            End If
        Next
        ' The axis maximum is 20% above the largest single value among both lists, capacity and
        ' demonstrated quantity. For example, released peak 1000, unreleased peak 1500, capacity
        ' 1800 and demonstrated 1200.5 give 1800 × 1.2 = 2160.
        Dim totalqty As Integer = Math.Max(maxRlsdQty, maxUnRlsdQty)
        Dim maxqty As Double = Math.Max(EightyPercentMaxReleasedQty, DemoQty)
        LoadChart.ChartAreas(0).AxisY.Maximum = Math.Max(totalqty, maxqty) * 1.2

        ' Parsing the string back gives today at midnight, so the loop steps over whole days up to
        ' and including today plus ReportWindowDays.
        strStartDt = DateTime.Parse(futuredt)
        strFuturedt = DateTime.Parse(futuredt).AddDays(ReportWindowDays)

        While strStartDt <= strFuturedt
            ' Weekend days only advance the date, so they add no points and do not advance
            ' RowsCount. Starting on a Friday with a 3-day window, Friday and Monday are plotted
            ' as X 1 and 2.
            Select Case strStartDt.DayOfWeek
                Case DayOfWeek.Saturday
                    strStartDt = strStartDt.AddDays(1)
                Case DayOfWeek.Sunday
                    strStartDt = strStartDt.AddDays(1)
                Case Else
                    With LoadChart
                        ' Dates are compared as MM/dd/yyyy strings, so any time part in report_dt
                        ' is ignored.
                        Dim strDt As String = strStartDt.ToString("MM/dd/yyyy")
                        ' Each matching record adds a point at index RowsCount, so this expects at
                        ' most one released record per date.
                        For Each rlsd In objQtyRlsd
                            strCurDt = DateTime.Parse(rlsd.report_dt)
                            If (strDt = strCurDt.ToString("MM/dd/yyyy")) Then
                                .Series.Item("ProdCnt").Points.AddY(rlsd.ord_qty)
                                .Series.Item("ProdCnt").Points.Item(RowsCount).LabelToolTip = strDt
                                .Series.Item("ProdCnt").Points.Item(RowsCount).AxisLabel = strDt
                                .Series.Item("ProdCnt").Points.Item(RowsCount).XValue = RowsCount + 1
                                .Series.Item("ProdCnt").Points.Item(RowsCount).ToolTip = strDt & ", " & rlsd.ord_qty & " Pieces"
                                blockQty = 1
                            End If
                        Next
                        ' A zero point keeps a weekday with no released record in step with the
                        ' other series. Without it the series would hold fewer points than
                        ' RowsCount, and Points.Item(RowsCount) on a later day would point past
                        ' its end.
                        If Not blockQty = 1 Then
                            .Series.Item("ProdCnt").Points.AddY(0)
                            .Series.Item("ProdCnt").Points.Item(RowsCount).AxisLabel = strDt
                            .Series.Item("ProdCnt").Points.Item(RowsCount).XValue = RowsCount + 1
                        Else
                            blockQty = 0
                        End If
                        For Each unrel In objQtyUnRlsd
                            strFrzDt = DateTime.Parse(unrel.report_dt)
                            If (strDt = strFrzDt.ToString("MM/dd/yyyy")) Then
                                .Series.Item("UnRelCnt").Points.AddY(unrel.load_qty)
                                .Series.Item("UnRelCnt").Points.Item(RowsCount).LabelToolTip = strDt
                                .Series.Item("UnRelCnt").Points.Item(RowsCount).AxisLabel = strDt
                                .Series.Item("UnRelCnt").Points.Item(RowsCount).XValue = RowsCount + 1
                                .Series.Item("UnRelCnt").Points.Item(RowsCount).ToolTip = strDt & ", " & unrel.load_qty & " Pieces"
                                blockUn = 1
                            End If
                        Next
                        ' Same zero padding for the unreleased series.
                        If Not blockUn = 1 Then
                            .Series.Item("UnRelCnt").Points.AddY(0)
                            .Series.Item("UnRelCnt").Points.Item(RowsCount).AxisLabel = strDt
                            .Series.Item("UnRelCnt").Points.Item(RowsCount).XValue = RowsCount + 1
                        Else
                            blockUn = 0
                        End If
                        ' Capacity and demonstrated lines get one constant point per weekday, at
                        ' the same X as the area points.
                        .Series.Item("Target").Points.AddY(EightyPercentMaxReleasedQty)
                        .Series.Item("Target").Points.Item(RowsCount).XValue = RowsCount + 1
                        .Series.Item("DemOut").Points.AddY(DemoQty)
                        .Series.Item("DemOut").Points.Item(RowsCount).XValue = RowsCount + 1

                    End With
                    RowsCount = RowsCount + 1
                    strStartDt = strStartDt.AddDays(1)
            End Select
        End While


    End Sub
    ''' <summary>
    ''' Fills the date boxes with the last 30 days and builds the tree under one root. Level 1 comes
    ''' from column 1 text and column 0 value, level 2 from columns 3 and 2, and level 3 from
    ''' columns 5 and 4. Columns are read by position, so they follow the order in which
    ''' GetProperties returns the HierarchyRecord properties. Node depth below the root, 1 to 3, is
    ''' what the tree handlers use to decide which kind of id a node value holds.
    ''' </summary>
    Private Sub MenuHierarchy()
        Dim strLastPrgGrpL1Parent As String = String.Empty
        Dim strLastPrgGrpL1 As String = String.Empty
        Dim strLastPrgGrpL2 As String = String.Empty
        Dim strLastPrgGrpL2_Dept As String = String.Empty
        Dim strLastPrgGrpL3 As String = String.Empty
        Dim strPrevPrgGrpL1Parent As String = String.Empty
        Dim endDt As DateTime = DateTime.Now
        Dim startDt As DateTime = DateTime.Now.AddDays(-30)
        ' These boxes are read by RefreshProductivityChart and by the PDF filter lines.
        txtEndDt.Text = String.Format("{0:MM/dd/yyyy}", endDt)
        txtStartDt.Text = String.Format("{0:MM/dd/yyyy}", startDt)
        Dim fetchedTable As DataTable
        fetchedTable = New DataTable()
        Dim fdlObj As FDL
        Dim objlstHFW As List(Of FDL.HierarchyRecord)
        fdlObj = New FDL()
        objlstHFW = New List(Of FDL.HierarchyRecord)
        objlstHFW = fdlObj.getFetchHierarchy()
        'calls function to convert it into datatable
        fetchedTable = ToDataTable(objlstHFW)
        'part for displaying the product hierarchy
        Dim currentNode As New TreeNode
        Dim newNode As TreeNode
        Dim currentNode1 As TreeNode
        Dim currentNode2 As TreeNode
        currentNode.Text = "PROCESS HIERARCHY"
        ' tvDropDown_SelectedNodeChanged recognises this root by its text and ignores clicks on
        ' it.
        tvDropDown.Nodes.Add(currentNode)
        For i As Integer = 0 To fetchedTable.Rows.Count - 1

            strLastPrgGrpL1Parent = fetchedTable.Rows(i).Item(1).ToString
            newNode = New TreeNode()
            newNode.Text = fetchedTable.Rows(i).Item(1).ToString
            newNode.Value = fetchedTable.Rows(i).Item(0).ToString
            ' A level-1 node is added only when the text differs from the previous row's, so rows
            ' must arrive grouped by level-1 text. Rows SM, SM, CU, SM give the nodes SM, CU, SM.
            If strLastPrgGrpL1Parent <> strPrevPrgGrpL1Parent Then
                currentNode.ChildNodes.Add(newNode)
                ' SM starts checked, matching the SM title default set in Page_Load.
                If (strLastPrgGrpL1Parent = "SM") Then
                    newNode.Checked = True
                End If
                If (strLastPrgGrpL1Parent = "CU") Then
                    newNode.CollapseAll()
                End If
                ' Each new level-1 node scans every row for level-2 entries whose department text
                ' in column 1 equals it.
                For j As Integer = 0 To fetchedTable.Rows.Count - 1
                    strLastPrgGrpL2 = fetchedTable.Rows(j).Item(3).ToString
                    strLastPrgGrpL2_Dept = fetchedTable.Rows(j).Item(1).ToString
                    currentNode1 = New TreeNode()
                    currentNode1.Text = fetchedTable.Rows(j).Item(3).ToString
                    currentNode1.CollapseAll()
                    If currentNode1.Text IsNot Nothing Then
                        currentNode1.Value = fetchedTable.Rows(j).Item(2).ToString
                    End If

                    ' A level-2 entry is skipped when it is empty or when its text equals the
                    ' previously scanned row's level-2 text. strLastPrgGrpL1 holds that previous
                    ' text and carries over from the last scan, so only consecutive duplicates are
                    ' collapsed.
                    If strLastPrgGrpL2 <> strLastPrgGrpL1 AndAlso strLastPrgGrpL1Parent = strLastPrgGrpL2_Dept AndAlso strLastPrgGrpL2 <> "" Then
                        newNode.ChildNodes.Add(currentNode1)

                        ' Under SM's PUNCH node, every row with a non-empty level-3 text is added,
                        ' whatever that row's own level 1 or level 2.
                        For k As Integer = 0 To fetchedTable.Rows.Count - 1
                            strLastPrgGrpL3 = fetchedTable.Rows(k).Item(5).ToString
                            'L3 values are added only under the PUNCH level of SM
                            If strLastPrgGrpL1Parent = "SM" AndAlso strLastPrgGrpL2 = "PUNCH" AndAlso strLastPrgGrpL3 <> "" Then
                                currentNode2 = New TreeNode()
                                currentNode2.Text = fetchedTable.Rows(k).Item(5).ToString
                                currentNode2.Value = fetchedTable.Rows(k).Item(4).ToString
                                currentNode1.ChildNodes.Add(currentNode2)
                            End If
                        Next
                    End If
                    strLastPrgGrpL1 = strLastPrgGrpL2
                Next
            End If
            ' This row's text is what the level-1 duplicate check compares the next row against.
            strPrevPrgGrpL1Parent = strLastPrgGrpL1Parent
        Next

    End Sub

    ''' <summary>
    ''' Turns a list into a DataTable named after T, with one column per public instance property.
    ''' Columns are added without a type, so they default to String. An empty list gives a table
    ''' with columns and no rows.
    ''' </summary>
    Public Function ToDataTable(Of T)(ByVal items As List(Of T)) As DataTable

        Dim resultTable As DataTable = New DataTable(GetType(T).Name)
        'Get all the properties  
        Dim Props As PropertyInfo() = GetType(T).GetProperties(BindingFlags.[Public] Or BindingFlags.Instance)
        For Each prop As PropertyInfo In Props
            'Setting column names as Property names  
            resultTable.Columns.Add(prop.Name)
        Next
        For Each item As T In items
            ' One slot per property, in the same order as the columns, so Rows.Add lines each
            ' value up with its column.
            Dim Values As Object() = New Object(Props.Length - 1) {}
            For i As Integer = 0 To Props.Length - 1
                'inserting property values to datatable rows  
                Values(i) = Props(i).GetValue(item, Nothing)
            Next
            resultTable.Rows.Add(Values)
        Next
        Return resultTable
    End Function

    Protected Sub rblDate_SelectedIndexChanged(sender As Object, e As EventArgs) Handles rblDate.SelectedIndexChanged
        ' The radio text becomes the load chart's X-axis title.
        StartDueDateLblText = rblDate.SelectedItem.Text.ToString()
        'we keep adding & refreshing only one title so that collection does not get updated
        'with more titles
        If ProductvityChart.Titles.Count = 0 Then
            ProductvityChart.Titles.Add("Title")
        End If
        If LoadChart.Titles.Count = 0 Then
            LoadChart.Titles.Add("Title")
        End If
        ' Convert.ToInt32 throws FormatException if a hidden field is empty or not numeric.
        ProgGrpL1 = Convert.ToInt32(hdfieldProgGrpL1.Value.ToString())
        ProgGrpL2 = Convert.ToInt32(hdfieldProgGrpL2.Value.ToString())
        ProgGrpL3 = Convert.ToInt32(hdfieldProgGrpL3.Value.ToString())
        ' All three views are redrawn because the date type changes the released-quantity query.
        RefreshProductivityChart()
        RefreshLoadChart()
        RefreshPctCompletedByMOStat(ProgGrpL1, ProgGrpL2, ProgGrpL3)
    End Sub

    Protected Sub txtStartDt_TextChanged(sender As Object, e As EventArgs) Handles txtStartDt.TextChanged
        ' Same refresh as rblDate_SelectedIndexChanged, triggered by editing the start date; the
        ' productivity query reads the new box text.
        StartDueDateLblText = rblDate.SelectedItem.Text.ToString()
        'we keep adding & refreshing only one title so that collection does not get updated
        'with more titles
        If ProductvityChart.Titles.Count = 0 Then
            ProductvityChart.Titles.Add("Title")
        End If
        If LoadChart.Titles.Count = 0 Then
            LoadChart.Titles.Add("Title")
        End If
        ProgGrpL1 = Convert.ToInt32(hdfieldProgGrpL1.Value.ToString())
        ProgGrpL2 = Convert.ToInt32(hdfieldProgGrpL2.Value.ToString())
        ProgGrpL3 = Convert.ToInt32(hdfieldProgGrpL3.Value.ToString())
        RefreshProductivityChart()
        RefreshLoadChart()
        RefreshPctCompletedByMOStat(ProgGrpL1, ProgGrpL2, ProgGrpL3)
    End Sub

    Protected Sub txtEndDt_TextChanged(sender As Object, e As EventArgs) Handles txtEndDt.TextChanged
        ' Editing the end date only changes the productivity query, but all three views are
        ' redrawn with the ids from the hidden fields.
        StartDueDateLblText = rblDate.SelectedItem.Text.ToString()
        'we keep adding & refreshing only one title so that collection does not get updated
        'with more titles
        If ProductvityChart.Titles.Count = 0 Then
            ProductvityChart.Titles.Add("Title")
        End If
        If LoadChart.Titles.Count = 0 Then
            LoadChart.Titles.Add("Title")
        End If
        ProgGrpL1 = Convert.ToInt32(hdfieldProgGrpL1.Value.ToString())
        ProgGrpL2 = Convert.ToInt32(hdfieldProgGrpL2.Value.ToString())
        ProgGrpL3 = Convert.ToInt32(hdfieldProgGrpL3.Value.ToString())
        RefreshProductivityChart()
        RefreshLoadChart()
        RefreshPctCompletedByMOStat(ProgGrpL1, ProgGrpL2, ProgGrpL3)
    End Sub

    ''' <summary>
    ''' Checking a node selects its group. Unchecking keeps the defaults 1, 0, 0 and the SM title,
    ''' and the views are redrawn with those defaults.
    ''' </summary>
    Protected Sub tvDropDown_TreeNodeCheckChanged(sender As Object, e As TreeNodeEventArgs)

        Dim lvl As Integer = 0
        If ProductvityChart.Titles.Count = 0 Then
            ProductvityChart.Titles.Add("Title")
        End If
        If LoadChart.Titles.Count = 0 Then
            LoadChart.Titles.Add("Title")
        End If
        StartDueDateLblText = rblDate.SelectedItem.Text.ToString()

        If (e.Node.Checked) Then
            hdfieldTreeViewNodeText.Value = e.Node.Text.ToString()
        Else
            hdfieldTreeViewNodeText.Value = "SM"
        End If


        ' A depth-1 node holds the level-1 id itself. Deeper nodes hold only a level-2 or level-3
        ' id, so the full set of ids is looked up in the hierarchy.
        lvl = e.Node.Depth
        ProgGrpL1 = 1
        ProgGrpL2 = 0
        ProgGrpL3 = 0
        Dim FDLObj As FDL
        Dim objlstHFW As List(Of FDL.HierarchyRecord)
        FDLObj = New FDL()
        objlstHFW = New List(Of FDL.HierarchyRecord)
        objlstHFW = FDLObj.getFetchHierarchy()
        If Not e.Node.Checked Then
            ' An unchecked node keeps the defaults, the ids of the SM title set above.
        ElseIf (lvl = 1) Then
            ProgGrpL1 = Convert.ToInt32(e.Node.Value.ToString())
            ProgGrpL2 = 0
            ProgGrpL3 = 0
        ElseIf (lvl = 2) Then
            ' If several records share the level-2 id, the last one wins; if none matches, the
            ' defaults 1, 0, 0 stay.
            For Each j In objlstHFW
                If (j.ProgGrpL2Value = Convert.ToInt32(e.Node.Value.ToString())) Then
                    ProgGrpL1 = j.ProgGrpL1Value
                    ProgGrpL2 = j.ProgGrpL2Value
                    ProgGrpL3 = 0
                End If
            Next
        Else
            ' Depth 3, and any depth other than 1 or 2, is treated as a level-3 id.
            For Each j In objlstHFW
                If (j.ProgGrpL3Value = Convert.ToInt32(e.Node.Value.ToString())) Then
                    ProgGrpL1 = j.ProgGrpL1Value
                    ProgGrpL2 = j.ProgGrpL2Value
                    ProgGrpL3 = j.ProgGrpL3Value
                End If
            Next
        End If
        ' The refresh methods read the fields, not the hidden fields, so the hidden fields can be
        ' written after drawing; they only need to be set before the request ends for the next
        ' postback to use them.
        RefreshProductivityChart()
        RefreshLoadChart()
        hdfieldProgGrpL1.Value = ProgGrpL1.ToString()
        hdfieldProgGrpL2.Value = ProgGrpL2.ToString()
        hdfieldProgGrpL3.Value = ProgGrpL3.ToString()
        RefreshPctCompletedByMOStat(ProgGrpL1, ProgGrpL2, ProgGrpL3)

    End Sub
    ''' <summary>
    ''' Parameters hide the fields of the same names. Every record overwrites the five labels, so
    ''' the last record's values are shown; a Nothing or empty result leaves the previous text.
    ''' </summary>
    Protected Sub RefreshPctCompletedByMOStat(ByVal ProgGrpL1 As Integer, ByVal ProgGrpL2 As Integer, ByVal ProgGrpL3 As Integer)
        Dim FDLObj As FDL
        Dim PctCompleteByMOStatObj As List(Of FDL.PctCompleteByMOStatRecord)
        FDLObj = New FDL()
        PctCompleteByMOStatObj = New List(Of FDL.PctCompleteByMOStatRecord)
        PctCompleteByMOStatObj = FDLObj.getPctCompletedByMOStat(ProgGrpL1, ProgGrpL2, ProgGrpL3)

        If Not PctCompleteByMOStatObj Is Nothing Then
            For Each p In PctCompleteByMOStatObj
                ' The 0.00 format rounds to two decimals, so 87.456 shows as 87.46.
                lblLastWeek.Text = Format(p.LWOTPct, "0.00")
                lblWeekToDate.Text = Format(p.WTDOTPct, "0.00")
                lblLastMon.Text = Format(p.LMOTPct, "0.00")
                lblMonDate.Text = Format(p.MTDOTPct, "0.00")
                lblYrDt.Text = Format(p.YTDOTPct, "0.00")

            Next
        End If


    End Sub

    ''' <summary>
    ''' Builds the dashboard as a landscape A4 PDF in memory, with 50-point side margins and
    ''' 20-point top and bottom margins, and sends it as a download. ImgSendMail_Click builds the
    ''' same layout, so layout changes must be made in both.
    ''' </summary>
    Protected Sub imgPdf_Click(sender As Object, e As ImageClickEventArgs)
        Dim myDocument As Document = New Document(PageSize.A4.Rotate(), 50, 50, 20, 20)
        Dim fileName As String
        Dim imagetable As PdfPTable
        Dim pdfStream As MemoryStream = New MemoryStream()
        Dim iWriter As PdfWriter = PdfWriter.GetInstance(myDocument, pdfStream)

        myDocument.Open()
        Dim htmlTable As New PdfPTable(2)
        ' With widths in the ratio 0.05 to 1 over a locked 740 points, the first column is about
        ' 35 points and the second about 705.
        htmlTable.TotalWidth = 740.0F
        '////////////Creating header table for PDF starts here////////
        Dim widths(1) As Single
        widths(0) = 0.05F
        widths(1) = 1.0F
        htmlTable.SetWidths(widths)
        htmlTable.LockedWidth = True
        htmlTable.DefaultCell.Border = Rectangle.NO_BORDER
        'first element of header table, Title
        Dim cellFirst As New PdfPCell(New Phrase("FAB DASHBOARD"))
        ' Colspan 2 lets the title span the full header row.
        cellFirst.Colspan = 2
        cellFirst.HorizontalAlignment = PdfPCell.ALIGN_CENTER
        cellFirst.Border = Rectangle.NO_BORDER
        cellFirst.BackgroundColor = New iTextSharp.text.BaseColor(ColorTranslator.FromHtml("#E47F00"))
        htmlTable.AddCell(cellFirst)
        'Added a sell to leave space between Header Table & Filter Information
        Dim cellEmpty As New PdfPCell(New Paragraph(""))
        cellEmpty.Colspan = 2
        cellEmpty.Border = Rectangle.NO_BORDER
        htmlTable.AddCell(cellEmpty)
        'Added Filter Information 
        htmlTable.AddCell("")
        htmlTable.AddCell("Start Date :" & txtStartDt.Text.ToString.Trim & "     End Date : " & txtEndDt.Text.ToString.Trim & "     Future Days : " & ddlFutureDays.SelectedValue.ToString)
        htmlTable.AddCell("")
        htmlTable.AddCell("")
        myDocument.Add(htmlTable)

        ' Three columns in the ratio 0.2 to 1 to 1 over 400 points give about 36, 182 and 182
        ' points; the first column is an empty borderless spacer on every row.
        Dim htmlNewTable As New PdfPTable(3)
        htmlNewTable.TotalWidth = 400.0F
        Dim widthsTbl2(2) As Single
        widthsTbl2(0) = 0.2F
        widthsTbl2(1) = 1.0F
        widthsTbl2(2) = 1.0F
        htmlNewTable.SetWidths(widthsTbl2)
        htmlNewTable.LockedWidth = True
        htmlNewTable.HorizontalAlignment = Element.ALIGN_LEFT
        'First Line with Headers for Each Column
        Dim cellNewEmpty As New PdfPCell(New Paragraph(""))
        cellNewEmpty.Border = iTextSharp.text.Rectangle.NO_BORDER
        htmlNewTable.AddCell(cellNewEmpty)
        Dim samImgCell As New PdfPCell(New Paragraph(""))
        samImgCell.BackgroundColor = New iTextSharp.text.BaseColor(ColorTranslator.FromHtml("#4FA600"))
        htmlNewTable.AddCell(samImgCell)
        Dim cellNewHeader1 As New PdfPCell(New Paragraph("% Completed by MO"))
        cellNewHeader1.HorizontalAlignment = PdfPCell.ALIGN_CENTER
        cellNewHeader1.BackgroundColor = New iTextSharp.text.BaseColor(ColorTranslator.FromHtml("#4FA600"))
        htmlNewTable.AddCell(cellNewHeader1)
        ''First Line End

        ' Second Line with Last Week percentage
        Dim cellNewEmpty1 As New PdfPCell(New Paragraph(""))
        cellNewEmpty1.Border = iTextSharp.text.Rectangle.NO_BORDER
        htmlNewTable.AddCell(cellNewEmpty1)
        htmlNewTable.AddCell("Last Week")
        ' Values come from the page labels, so the PDF shows what RefreshPctCompletedByMOStat last
        ' wrote there.
        Dim cellpctSM As New PdfPCell(New Paragraph(lblLastWeek.Text.ToString()))
        cellpctSM.HorizontalAlignment = PdfPCell.ALIGN_RIGHT
        htmlNewTable.AddCell(cellpctSM)
        ''End of 2nd line

        ''Line with WTD percentage
        Dim cellNewEmpty2 As New PdfPCell(New Paragraph(""))
        cellNewEmpty2.Border = iTextSharp.text.Rectangle.NO_BORDER
        htmlNewTable.AddCell(cellNewEmpty2)
        htmlNewTable.AddCell("Week to date")
        Dim cellpctOth As New PdfPCell(New Paragraph(lblWeekToDate.Text.ToString()))
        cellpctOth.HorizontalAlignment = PdfPCell.ALIGN_RIGHT
        htmlNewTable.AddCell(cellpctOth)
        ''WTD line end here

        ''3rd line start here
        Dim cellNewEmpty3 As New PdfPCell(New Paragraph(""))
        cellNewEmpty3.Border = iTextSharp.text.Rectangle.NO_BORDER
        htmlNewTable.AddCell(cellNewEmpty3)
        htmlNewTable.AddCell("Last Month")
        Dim cellpctOth1 As New PdfPCell(New Paragraph(lblLastMon.Text.ToString()))
        cellpctOth1.HorizontalAlignment = PdfPCell.ALIGN_RIGHT
        htmlNewTable.AddCell(cellpctOth1)
        ''3rd line end here
        ''//4th line section starts here
        Dim cellNewEmpty4 As New PdfPCell(New Paragraph(""))
        ' Border 0 has the same effect as the Rectangle.NO_BORDER used in the rows above.
        cellNewEmpty4.Border = 0
        htmlNewTable.AddCell(cellNewEmpty4)
        htmlNewTable.AddCell("Month to date")
        Dim cellpctOth2 As New PdfPCell(New Paragraph(lblMonDate.Text.ToString()))
        cellpctOth2.HorizontalAlignment = PdfPCell.ALIGN_RIGHT
        htmlNewTable.AddCell(cellpctOth2)
        ''4th line ends here
        '5th line starts here
        Dim cellNewEmpty5 As New PdfPCell(New Paragraph(""))
        cellNewEmpty5.Border = 0
        htmlNewTable.AddCell(cellNewEmpty5)
        htmlNewTable.AddCell("Year to date")
        Dim cellpctOth3 As New PdfPCell(New Paragraph(lblYrDt.Text.ToString()))
        cellpctOth3.HorizontalAlignment = PdfPCell.ALIGN_RIGHT
        htmlNewTable.AddCell(cellpctOth3)
        myDocument.Add(htmlNewTable)
        ''5th line ends here
        imagetable = New PdfPTable(1)
        imagetable.TotalWidth = 740.0F
        imagetable.LockedWidth = True
        imagetable.DefaultCell.Border = Rectangle.NO_BORDER
        ' Each chart is rendered to PNG in memory and added as an image cell scaled to 75%.
        Using chartImage = New IO.MemoryStream()
            ProductvityChart.SaveImage(chartImage, DataVisualization.Charting.ChartImageFormat.Png)
            ''Here we will Add the productivity chart picture to Pdf document
            Dim imageCell1 As Image = Image.GetInstance(chartImage.GetBuffer())
            imageCell1.ScalePercent(75.0F)
            imagetable.AddCell(imageCell1)
        End Using

        Using chartImage1 = New IO.MemoryStream()
            LoadChart.SaveImage(chartImage1, DataVisualization.Charting.ChartImageFormat.Png)
            Dim imageCell As Image = Image.GetInstance(chartImage1.GetBuffer())
            imageCell.ScalePercent(75.0F)
            imagetable.AddCell(imageCell)
        End Using

        Dim middleCell1 As PdfPCell = New PdfPCell(New Paragraph(""))
        middleCell1.MinimumHeight = 0.0F
        middleCell1.Border = iTextSharp.text.Rectangle.NO_BORDER
        imagetable.AddCell(middleCell1)
        ' The footer time is written day first, unlike the month-first dates in the filter line.
        Dim cellFirst1 As New PdfPCell(New Paragraph("        Report generated on " & Format(DateTime.Now, "dd/MM/yyyy h:mm:ss tt")))
        cellFirst1.HorizontalAlignment = PdfPCell.ALIGN_LEFT
        cellFirst1.Border = Rectangle.NO_BORDER
        imagetable.AddCell(cellFirst1)
        myDocument.Add(imagetable)
        ' Closing the document finishes the PDF; MemoryStream.ToArray still returns the bytes even
        ' if the stream has been closed by then.
        myDocument.Close()
        fileName = ReturnFileName()
        Response.Clear()
        Response.ContentType = "application/pdf"
        ' The timestamped name from ReturnFileName becomes the download's file name.
        Response.AddHeader("Content-Disposition", String.Format("attachment;filename=" & fileName))
        Response.BinaryWrite(pdfStream.ToArray())
        ' Response.End stops the rest of the page, so only the PDF bytes are sent.
        Response.End()
    End Sub

    ''' <summary>
    ''' Month and day are padded to two digits; hour, minute and second are not. Month 3, day 5 and
    ''' time 9:07:03 give FabDashboard_03_05_&lt;year&gt;_9_7_3.pdf, and two calls within the same
    ''' second give the same name.
    ''' </summary>
    Private Function ReturnFileName() As String
        Dim myMonth As String
        Dim myDay As String
        Dim fileName As String
        Dim currDateTime = DateTime.Now
        myMonth = currDateTime.Month.ToString()
        myDay = currDateTime.Day.ToString()
        If myMonth.Length < 2 Then
            myMonth = "0" & currDateTime.Month.ToString()
        End If
        If myDay.Length < 2 Then
            myDay = "0" & currDateTime.Day.ToString()
        End If
        fileName = "FabDashboard_" & myMonth & "_" & myDay & "_" & currDateTime.Year & "_" & currDateTime.Hour & "_" & currDateTime.Minute & "_" & currDateTime.Second & ".pdf"
        Return fileName
    End Function

    ''' <summary>
    ''' Clicking a node does the same id lookup as checking it, without the checked test.
    ''' </summary>
    Protected Sub tvDropDown_SelectedNodeChanged(sender As Object, e As EventArgs) Handles tvDropDown.SelectedNodeChanged

        Dim lvl As Integer = 0
        If tvDropDown.SelectedNode.Text = "PROCESS HIERARCHY" Then
            Exit Sub
        End If
        If ProductvityChart.Titles.Count = 0 Then
            ProductvityChart.Titles.Add("Title")
        End If
        If LoadChart.Titles.Count = 0 Then
            LoadChart.Titles.Add("Title")
        End If
        StartDueDateLblText = rblDate.SelectedItem.Text.ToString()

        ' A node with an empty value falls back to the SM title.
        If (tvDropDown.SelectedNode.Value <> "") Then
            hdfieldTreeViewNodeText.Value = tvDropDown.SelectedNode.Text.ToString()
        Else
            hdfieldTreeViewNodeText.Value = "SM"
        End If


        lvl = tvDropDown.SelectedNode.Depth
        ProgGrpL1 = 1
        ProgGrpL2 = 0
        ProgGrpL3 = 0
        Dim FDLObj As FDL
        Dim objlstHFW As List(Of FDL.HierarchyRecord)
        FDLObj = New FDL()
        objlstHFW = New List(Of FDL.HierarchyRecord)
        objlstHFW = FDLObj.getFetchHierarchy()
        ' Depth decides which id the node value holds, exactly as in
        ' tvDropDown_TreeNodeCheckChanged.
        If (lvl = 1) Then
            ProgGrpL1 = Convert.ToInt32(tvDropDown.SelectedNode.Value.ToString())
            ProgGrpL2 = 0
            ProgGrpL3 = 0
        ElseIf (lvl = 2) Then
            For Each j In objlstHFW
                If (j.ProgGrpL2Value = Convert.ToInt32(tvDropDown.SelectedNode.Value.ToString())) Then
                    ProgGrpL1 = j.ProgGrpL1Value
                    ProgGrpL2 = j.ProgGrpL2Value
                    ProgGrpL3 = 0
                End If
            Next
        Else
            For Each j In objlstHFW
                If (j.ProgGrpL3Value = Convert.ToInt32(tvDropDown.SelectedNode.Value.ToString())) Then
                    ProgGrpL1 = j.ProgGrpL1Value
                    ProgGrpL2 = j.ProgGrpL2Value
                    ProgGrpL3 = j.ProgGrpL3Value
                End If
            Next
        End If
        RefreshProductivityChart()
        RefreshLoadChart()
        hdfieldProgGrpL1.Value = ProgGrpL1.ToString()
        hdfieldProgGrpL2.Value = ProgGrpL2.ToString()
        hdfieldProgGrpL3.Value = ProgGrpL3.ToString()
        RefreshPctCompletedByMOStat(ProgGrpL1, ProgGrpL2, ProgGrpL3)

    End Sub

    ''' <summary>
    ''' Writes the same PDF as imgPdf_Click to a file in the application's Pdf folder, then opens
    ''' SendMail.aspx in a pop-up with that file name and Flag=1.
    ''' </summary>
    Protected Sub ImgSendMail_Click(sender As Object, e As ImageClickEventArgs)
        Dim fileName As String
        fileName = ReturnFileName()

        ' FileMode.Create overwrites an existing file of the same name, such as one made in the
        ' same second.
        Dim fs = New FileStream(Server.MapPath("Pdf") & "/" + fileName, FileMode.Create)

        Dim myDocument As Document = New Document(PageSize.A4.Rotate(), 50, 50, 20, 20)
        Dim imagetable As PdfPTable

        Dim iWriter As PdfWriter = PdfWriter.GetInstance(myDocument, fs)

        myDocument.Open()
        Dim htmlTable As New PdfPTable(2)
        htmlTable.TotalWidth = 740.0F
        '////////////Creating header table for PDF starts here////////
        Dim widths(1) As Single
        widths(0) = 0.05F
        widths(1) = 1.0F
        htmlTable.SetWidths(widths)
        htmlTable.LockedWidth = True
        htmlTable.DefaultCell.Border = Rectangle.NO_BORDER
        'first element of header table, Title
        Dim cellFirst As New PdfPCell(New Phrase("FAB DASHBOARD"))
        cellFirst.Colspan = 2
        cellFirst.HorizontalAlignment = PdfPCell.ALIGN_CENTER
        cellFirst.Border = Rectangle.NO_BORDER
        cellFirst.BackgroundColor = New iTextSharp.text.BaseColor(ColorTranslator.FromHtml("#E47F00"))
        htmlTable.AddCell(cellFirst)
        'Added a sell to leave space between Header Table & Filter Information
        Dim cellEmpty As New PdfPCell(New Paragraph(""))
        cellEmpty.Colspan = 2
        cellEmpty.Border = Rectangle.NO_BORDER
        htmlTable.AddCell(cellEmpty)
        'Added Filter Information 
        htmlTable.AddCell("")
        htmlTable.AddCell("Start Date :" & txtStartDt.Text.ToString.Trim & "     End Date : " & txtEndDt.Text.ToString.Trim & "     Future Days : " & ddlFutureDays.SelectedValue.ToString)
        htmlTable.AddCell("")
        htmlTable.AddCell("")
        myDocument.Add(htmlTable)

        Dim htmlNewTable As New PdfPTable(3)
        htmlNewTable.TotalWidth = 400.0F
        Dim widthsTbl2(2) As Single
        widthsTbl2(0) = 0.2F
        widthsTbl2(1) = 1.0F
        widthsTbl2(2) = 1.0F
        htmlNewTable.SetWidths(widthsTbl2)
        htmlNewTable.LockedWidth = True
        htmlNewTable.HorizontalAlignment = Element.ALIGN_LEFT
        'First Line with Headers for Each Column
        Dim cellNewEmpty As New PdfPCell(New Paragraph(""))
        cellNewEmpty.Border = iTextSharp.text.Rectangle.NO_BORDER
        htmlNewTable.AddCell(cellNewEmpty)
        Dim samImgCell As New PdfPCell(New Paragraph(""))
        samImgCell.BackgroundColor = New iTextSharp.text.BaseColor(ColorTranslator.FromHtml("#4FA600"))
        htmlNewTable.AddCell(samImgCell)
        Dim cellNewHeader1 As New PdfPCell(New Paragraph("% Completed by MO"))
        cellNewHeader1.HorizontalAlignment = PdfPCell.ALIGN_CENTER
        cellNewHeader1.BackgroundColor = New iTextSharp.text.BaseColor(ColorTranslator.FromHtml("#4FA600"))
        htmlNewTable.AddCell(cellNewHeader1)
        ''First Line End

        ' Second Line with Last Week percentage
        Dim cellNewEmpty1 As New PdfPCell(New Paragraph(""))
        cellNewEmpty1.Border = iTextSharp.text.Rectangle.NO_BORDER
        htmlNewTable.AddCell(cellNewEmpty1)
        htmlNewTable.AddCell("Last Week")
        Dim cellpctSM As New PdfPCell(New Paragraph(lblLastWeek.Text.ToString()))
        cellpctSM.HorizontalAlignment = PdfPCell.ALIGN_RIGHT
        htmlNewTable.AddCell(cellpctSM)
        ''End of 2nd line

        ''Line with WTD percentage
        Dim cellNewEmpty2 As New PdfPCell(New Paragraph(""))
        cellNewEmpty2.Border = iTextSharp.text.Rectangle.NO_BORDER
        htmlNewTable.AddCell(cellNewEmpty2)
        htmlNewTable.AddCell("Week to date")
        Dim cellpctOth As New PdfPCell(New Paragraph(lblWeekToDate.Text.ToString()))
        cellpctOth.HorizontalAlignment = PdfPCell.ALIGN_RIGHT
        htmlNewTable.AddCell(cellpctOth)
        ''WTD line end here

        ''3rd line start here
        Dim cellNewEmpty3 As New PdfPCell(New Paragraph(""))
        cellNewEmpty3.Border = iTextSharp.text.Rectangle.NO_BORDER
        htmlNewTable.AddCell(cellNewEmpty3)
        htmlNewTable.AddCell("Last Month")
        Dim cellpctOth1 As New PdfPCell(New Paragraph(lblLastMon.Text.ToString()))
        cellpctOth1.HorizontalAlignment = PdfPCell.ALIGN_RIGHT
        htmlNewTable.AddCell(cellpctOth1)
        ''3rd line end here
        ''//4th line section starts here
        Dim cellNewEmpty4 As New PdfPCell(New Paragraph(""))
        cellNewEmpty4.Border = 0
        htmlNewTable.AddCell(cellNewEmpty4)
        htmlNewTable.AddCell("Month to date")
        Dim cellpctOth2 As New PdfPCell(New Paragraph(lblMonDate.Text.ToString()))
        cellpctOth2.HorizontalAlignment = PdfPCell.ALIGN_RIGHT
        htmlNewTable.AddCell(cellpctOth2)
        ''4th line ends here
        '5th line starts here
        Dim cellNewEmpty5 As New PdfPCell(New Paragraph(""))
        cellNewEmpty5.Border = 0
        htmlNewTable.AddCell(cellNewEmpty5)
        htmlNewTable.AddCell("Year to date")
        Dim cellpctOth3 As New PdfPCell(New Paragraph(lblYrDt.Text.ToString()))
        cellpctOth3.HorizontalAlignment = PdfPCell.ALIGN_RIGHT
        htmlNewTable.AddCell(cellpctOth3)
        myDocument.Add(htmlNewTable)
        ''5th line ends here

        imagetable = New PdfPTable(1)
        imagetable.TotalWidth = 740.0F
        imagetable.LockedWidth = True
        imagetable.DefaultCell.Border = Rectangle.NO_BORDER

        Using chartImage = New IO.MemoryStream()
            ProductvityChart.SaveImage(chartImage, DataVisualization.Charting.ChartImageFormat.Png)
            ''Here we will Add the productivity chart picture to Pdf document
            Dim imageCell1 As Image = Image.GetInstance(chartImage.GetBuffer())
            imageCell1.ScalePercent(75.0F)
            imagetable.AddCell(imageCell1)
        End Using

        Using chartImage1 = New IO.MemoryStream()
            LoadChart.SaveImage(chartImage1, DataVisualization.Charting.ChartImageFormat.Png)
            Dim imageCell As Image = Image.GetInstance(chartImage1.GetBuffer())
            imageCell.ScalePercent(75.0F)
            imagetable.AddCell(imageCell)
        End Using


        Dim middleCell1 As PdfPCell = New PdfPCell(New Paragraph(""))
        middleCell1.MinimumHeight = 0.0F
        middleCell1.Border = iTextSharp.text.Rectangle.NO_BORDER
        imagetable.AddCell(middleCell1)
        Dim cellFirst1 As New PdfPCell(New Paragraph("        Report generated on " & Format(DateTime.Now, "dd/MM/yyyy h:mm:ss tt")))
        cellFirst1.HorizontalAlignment = PdfPCell.ALIGN_LEFT
        cellFirst1.Border = Rectangle.NO_BORDER
        imagetable.AddCell(cellFirst1)
        myDocument.Add(imagetable)
        ' Document, writer and file are all closed before the pop-up script is registered, so the
        ' file is complete before the browser can request SendMail.aspx.
        myDocument.Close()
        iWriter.Close()
        fs.Close()
        ' The file name goes into the query string as ReturnFileName built it.
        Dim helperString As String = ("SendMail.aspx?filename=" & fileName + "&Flag=1")
        Dim myPop As String = Convert.ToString("window.open('") & helperString & "', 'popup_window', 'width=600,height=300,left=200,top=200,resizable=no');"
        ' The startup script runs when the page reloads in the browser and opens a 600 by 300
        ' window.
        ClientScript.RegisterStartupScript(Me.GetType(), "script", myPop, True)


    End Sub

    ''' <summary>
    ''' Clipboard access needs a single-threaded apartment, so Capture runs on a new STA thread. The
    ''' handler returns without waiting for it, and any error from starting the thread is ignored.
    ''' </summary>
    Protected Sub ImgCopyToClipBoard_Click(sender As Object, e As ImageClickEventArgs)
        Try
            Dim th As New Thread(New ThreadStart(AddressOf Capture))
            th.SetApartmentState(ApartmentState.STA)
            th.Start()
        Catch ex As Exception

        End Try
    End Sub

    Protected Sub ddlFutureDays_SelectedIndexChanged(sender As Object, e As EventArgs)
        ' The number of future days sets the load chart's range, but all three views are redrawn
        ' with ids from the hidden fields.
        StartDueDateLblText = rblDate.SelectedItem.Text.ToString()
        'we keep adding & refreshing only one title so that collection does not get updated
        'with more titles
        If ProductvityChart.Titles.Count = 0 Then
            ProductvityChart.Titles.Add("Title")
        End If
        If LoadChart.Titles.Count = 0 Then
            LoadChart.Titles.Add("Title")
        End If
        ProgGrpL1 = Convert.ToInt32(hdfieldProgGrpL1.Value.ToString())
        ProgGrpL2 = Convert.ToInt32(hdfieldProgGrpL2.Value.ToString())
        ProgGrpL3 = Convert.ToInt32(hdfieldProgGrpL3.Value.ToString())
        RefreshProductivityChart()
        RefreshLoadChart()
        RefreshPctCompletedByMOStat(ProgGrpL1, ProgGrpL2, ProgGrpL3)
    End Sub
    ''' <summary>
    ''' Copies the primary screen of the machine running this code into a bitmap and puts it on that
    ''' machine's clipboard; any exception is swallowed.
    ''' </summary>
    Private Shared Sub Capture()
        Try
            Clipboard.Clear()
            Dim CaptureBitmap As Bitmap = New Bitmap(Screen.PrimaryScreen.Bounds.Width, Screen.PrimaryScreen.Bounds.Height)
            Dim CaptureGraphics As Graphics = Graphics.FromImage(CaptureBitmap)
            ' Source and destination both start at 25, 25 with the full screen size. The bitmap's
            ' top 25 rows and left 25 columns stay blank, and the rest holds the screen from 25,
            ' 25 onward.
            CaptureGraphics.CopyFromScreen(25, 25, 25, 25, CaptureBitmap.Size)
            Clipboard.SetImage(CaptureBitmap)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Same capture as the parameterless Capture, but saved to the given path as a BMP instead of
    ''' the clipboard; failures such as a bad path are swallowed.
    ''' </summary>
    Private Shared Sub Capture(ByVal CapturedFilePath As String)
        Try
            Dim CaptureBitmap As Bitmap = New Bitmap(Screen.PrimaryScreen.Bounds.Width, Screen.PrimaryScreen.Bounds.Height)
            Dim CaptureGraphics As Graphics = Graphics.FromImage(CaptureBitmap)
            CaptureGraphics.CopyFromScreen(25, 25, 25, 25, CaptureBitmap.Size)
            CaptureBitmap.Save(CapturedFilePath, Drawing.Imaging.ImageFormat.Bmp)
        Catch ex As Exception
        End Try
    End Sub
End Class
