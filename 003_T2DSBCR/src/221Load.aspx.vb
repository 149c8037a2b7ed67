' Shows two grids of loading counts for one assembly line. The line comes from the AssemblyLine
' query value, or from the value kept in session when the query has none. Page_Load resolves the
' line, sets the title and maps the code to an emFASAsmblyLn value. LoadGrid then fills both grids
' from lcCTFAS, one with scheduled counts and one with BS logic counts, each reaching 28 days
' ahead. Both grids get the same styling: column 4 turns red above 100, the column 0 date that
' matches a target day two weeks out turns orange, and the first row is grayed.
Imports TELNOVIO.AlsaRex
Imports TELNOVIO.AlsaRex.modUtilities
Imports System.Data.SqlClient
Imports System.Web.UI.WebControls

Public Class _221Load
    Inherits System.Web.UI.Page
    ''' <summary>
    ''' A new clsFASorders is created with each page instance, so each request works with its own
    ''' object.
    ''' </summary>
    Dim lcCTFAS As New clsFASorders
    Dim lmAssemblyLine As String

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' Request.QueryString returns Nothing when the key is absent, and that is what selects the
        ' session fallback below.
        Dim lcAssemblyLine As String = Request.QueryString("AssemblyLine")

        If IsNothing(lcAssemblyLine) Then
            'look in session
            If Not IsNothing(Session("svAssemblyLine")) Then
                lmAssemblyLine = CStr(Session("svAssemblyLine"))
            Else
                'exit back to default.aspx
                Response.Redirect("~/Default.aspx")
            End If
        Else
            'assign to session
            Session("svAssemblyLine") = lcAssemblyLine
        End If

        Dim lmFASAsmblyLn As clsFASorders.emFASAsmblyLn
        ' This reads the session, not the local variables. By this point the session holds the
        ' line, taken either from the query string or from an earlier visit. Only 221B, 221C and
        ' FAB are mapped here, and Default.aspx links only to 221B and 221C.
        Select Case Session("svAssemblyLine")
            Case "221B"
                uXlaTitle.Text = "MasterPact Breakers Loading Management"
                lmFASAsmblyLn = clsFASorders.emFASAsmblyLn.X221B
            Case "221C"
                uXlaTitle.Text = "MasterPact Cradles Loading Management"
                lmFASAsmblyLn = clsFASorders.emFASAsmblyLn.X221C
            Case "FAB"
                uXlaTitle.Text = "Fabrication Loading Management"
                lmFASAsmblyLn = clsFASorders.emFASAsmblyLn.FAB
        End Select
        LoadGrid(lmFASAsmblyLn)
    End Sub

    Protected Sub LoadGrid(ByVal FASAsmblyLn As clsFASorders.emFASAsmblyLn)
        'setup for FAS view
        Dim lcFASDateRange As List(Of scFASCnts) = New List(Of scFASCnts)
        'next 28 days
        lcFASDateRange = lcCTFAS.rtnFASCountsScheduled(Date.Now.AddDays(28), FASAsmblyLn)

        'setup datasource / bind
        uXdgv221LoadReq.DataSource = lcFASDateRange
        ' Binding has to come before the loops below, because the grid's Rows collection is filled
        ' by DataBind.
        uXdgv221LoadReq.DataBind()
        uXdgv221LoadReq.RowStyle.CssClass = "RowStyle"
        uXdgv221LoadReq.AlternatingRowStyle.CssClass = "AlternateRowStyle"

        'rows and colors
        Dim lcCurdate As Date

        'find end of the week (saturday)
        If Date.Today.AddDays(14).DayOfWeek = DayOfWeek.Saturday Then 'thursday sequence is created friday a.m.
            ' When the day 14 days out falls on a weekend, the target moves to the following
            ' Monday: 16 days for Saturday, 15 for Sunday. For example, on a Saturday today+14 is
            ' also a Saturday, so the target becomes today+16, a Monday.
            lcCurdate = Date.Today.AddDays(16)
        ElseIf Date.Today.AddDays(14).DayOfWeek = DayOfWeek.Sunday Then
            lcCurdate = Date.Today.AddDays(15)
        Else
            lcCurdate = Date.Today.AddDays(14)
        End If

        Dim lmFirstRow As Boolean = True 'set default
        ' In every row, the column 4 text must parse as an integer and the column 0 text as a
        ' date, or CInt or CDate throws and the page fails.
        For Each lcRow As GridViewRow In uXdgv221LoadReq.Rows
            lcRow.Font.Bold = True
            'color unac cells
            For lmCellCount As Integer = 4 To 4
                ' The threshold is inclusive: a count of 100 stays white, while 101 turns Tomato
                ' with white text.
                If CInt(lcRow.Cells(4).Text) <= 100 Then
                    'white
                    lcRow.Cells(lmCellCount).BackColor = System.Drawing.Color.White
                    lcRow.Cells(lmCellCount).ForeColor = System.Drawing.Color.Black
                ElseIf CInt(lcRow.Cells(4).Text) > 100 Then
                    'red
                    lcRow.Cells(lmCellCount).BackColor = System.Drawing.Color.Tomato
                    lcRow.Cells(lmCellCount).ForeColor = System.Drawing.Color.White
                Else
                    lcRow.Cells(lmCellCount).BackColor = System.Drawing.Color.White
                    lcRow.Cells(lmCellCount).ForeColor = System.Drawing.Color.Black
                End If
                'first row end of week
                If CDate(lcRow.Cells(0).Text) = lcCurdate Then
                    ' This matches only when the cell's date has no time part, since lcCurdate
                    ' comes from Date.Today at midnight.
                    lcRow.Cells(0).BackColor = System.Drawing.Color.Orange
                    lcRow.Cells(0).ForeColor = System.Drawing.Color.Black
                End If
            Next
        Next

        'top row
        If uXdgv221LoadReq.Rows.Count > 0 Then
            ' The gray background is applied only when the grid has rows, so an empty result
            ' leaves nothing to style.
            uXdgv221LoadReq.Rows(0).BackColor = System.Drawing.Color.Gray
        End If

        '--------------------------------------------------------------------------

        'setup for FAS BS View
        Dim lcFASDateRangeBS As List(Of scFASCnts) = New List(Of scFASCnts)
        'next 28 days
        lcFASDateRangeBS = lcCTFAS.rtnFASCountsBSLogic(Date.Now.AddDays(28), FASAsmblyLn)

        'setup datasource / bind
        uXdgv221LoadBS.DataSource = lcFASDateRangeBS
        ' The BS grid repeats the binding and styling of the first grid, but its counts come from
        ' rtnFASCountsBSLogic.
        uXdgv221LoadBS.DataBind()
        uXdgv221LoadBS.RowStyle.CssClass = "RowStyle"
        uXdgv221LoadBS.AlternatingRowStyle.CssClass = "AlternateRowStyle"

        'rows and colors
        'find end of the week (saturday)
        If Date.Today.AddDays(14).DayOfWeek = DayOfWeek.Saturday Then 'thursday sequence is created friday a.m.
            ' This uses the same rule as above and gives the same target unless the day changes
            ' between the two calculations.
            lcCurdate = Date.Today.AddDays(16)
        ElseIf Date.Today.AddDays(14).DayOfWeek = DayOfWeek.Sunday Then
            lcCurdate = Date.Today.AddDays(15)
        Else
            lcCurdate = Date.Today.AddDays(14)
        End If

        Dim lmFirstRowBS As Boolean = True 'set default
        For Each lcRow As GridViewRow In uXdgv221LoadBS.Rows
            lcRow.Font.Bold = True
            'color unac cells
            For lmCellCount As Integer = 4 To 4
                If CInt(lcRow.Cells(4).Text) <= 100 Then
                    'white
                    lcRow.Cells(lmCellCount).BackColor = System.Drawing.Color.White
                    lcRow.Cells(lmCellCount).ForeColor = System.Drawing.Color.Black
                ElseIf CInt(lcRow.Cells(4).Text) > 100 Then
                    'red
                    lcRow.Cells(lmCellCount).BackColor = System.Drawing.Color.Tomato
                    lcRow.Cells(lmCellCount).ForeColor = System.Drawing.Color.White
                Else
                    lcRow.Cells(lmCellCount).BackColor = System.Drawing.Color.White
                    lcRow.Cells(lmCellCount).ForeColor = System.Drawing.Color.Black
                End If
                'first row end of week
                If CDate(lcRow.Cells(0).Text) = lcCurdate Then
                    lcRow.Cells(0).BackColor = System.Drawing.Color.Orange
                    lcRow.Cells(0).ForeColor = System.Drawing.Color.Black
                End If
            Next
        Next

        'top row
        If uXdgv221LoadBS.Rows.Count > 0 Then
            uXdgv221LoadBS.Rows(0).BackColor = System.Drawing.Color.Gray
        End If
    End Sub


End Class
