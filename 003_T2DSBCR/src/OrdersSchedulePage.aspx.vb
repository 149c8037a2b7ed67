' Lists orders scheduled up to 14 days ahead for one assembly line and lets a user clear an order
' from its grid row. InitPage resolves the line from the query string or session, sets the title
' and calls LoadGrid. RowCommand closes the chosen order through clsFASorders and then runs
' InitPage again so the grid shows the updated data.
Imports TELNOVIO.AlsaRex, TELNOVIO.StCl
Imports System.Web.UI.WebControls
Public Class OrdersSchedulePage
    Inherits System.Web.UI.Page
    Dim lcCTFAS As New TELNOVIO.AlsaRex.clsFASorders
    Dim lmAssemblyLine As String

    ' default view shows all orders scheduled 14 days out

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        InitPage()
    End Sub


    Protected Sub InitPage()


        Dim lmAssemblyLine As String = Request.QueryString("AssemblyLine")
        If lmAssemblyLine Is Nothing Then
            If Not Session("svAssemblyLine") Is Nothing Then
                Me.lmAssemblyLine = Session("svAssemblyLine")
            Else
                Response.Redirect("~/Default.aspx")
            End If
        Else
            Session("svAssemblyLine") = lmAssemblyLine
        End If


        Dim lmAssemblyL As TELNOVIO.AlsaRex.clsFASorders.emFASAsmblyLn
        Select Case Session("svAssemblyLine")
            Case "221B"
                uXlaTitle.Text = "MasterPact Breaker Orders Build Management"
                lmAssemblyL = TELNOVIO.AlsaRex.clsFASorders.emFASAsmblyLn._2210
            Case "221C"
                uXlaTitle.Text = "MasterPact Cradle Orders Build Management"
                lmAssemblyL = TELNOVIO.AlsaRex.clsFASorders.emFASAsmblyLn._2215
            Case "FAB"
                uXlaTitle.Text = "Fabrication Orders Build Management"
                lmAssemblyL = TELNOVIO.AlsaRex.clsFASorders.emFASAsmblyLn._Fab
        End Select


        Call LoadGrid(lmAssemblyL)
    End Sub

    Protected Sub LoadGrid(ByVal FASAsmblyLn As TELNOVIO.AlsaRex.clsFASorders.emFASAsmblyLn)


        Dim lclsOrdFASExtGrid As New List(Of scOrdFASExtGrid01)


        ' The cutoff is computed at each call from the current time, so the window moves with the
        ' clock: a load made now asks for orders through this same moment fourteen days later.
        lclsOrdFASExtGrid = lcCTFAS.rtnFASScheduleAll(DateTime.Now.AddDays(14), FASAsmblyLn)

        OrdersGrid.DataSource = lclsOrdFASExtGrid
        OrdersGrid.DataBind()

        OrdersGrid.RowStyle.CssClass = "RowStyle"
        OrdersGrid.AlternatingRowStyle.CssClass = "AlternateRowStyle"

    End Sub

    Private Sub uXdgvODV_RowCommand(sender As Object, e As GridViewCommandEventArgs) Handles OrdersGrid.RowCommand
        Dim lmCommandName As String = e.CommandName
        ' CommandArgument is parsed as the index of the clicked row, which is then used to read
        ' the order from cell 2, the type/serial text from cell 4 and the company key from
        ' DataKeys.
        Dim lmRowIndex As Integer = Integer.Parse(e.CommandArgument.ToString())
        Dim lmActOrder As String
        Dim lmCpnyGUID As String
        Dim lmTypeSer As String
        lmActOrder = OrdersGrid.Rows(lmRowIndex).Cells(2).Text
        lmCpnyGUID = OrdersGrid.DataKeys(lmRowIndex).Value
        lmTypeSer = OrdersGrid.Rows(lmRowIndex).Cells(4).Text
        If e.CommandName.CompareTo("ClearOrder") = 0 Then
            Console.WriteLine("ClearOrder")

            ' A key longer than 10 characters closes the order once with serial 0; otherwise cell
            ' 4 is split on commas and each part is closed separately as a serial, e.g. "3,7"
            ' makes two calls with serials 3 and 7.
            If lmCpnyGUID.Length > 10 Then
                Call lcCTFAS.updCloseFasOrder(lmActOrder, lmCpnyGUID, 0, 0)
            Else
                Dim strs As String() = lmTypeSer.Split(",")
                For Each s As String In strs
                    Dim lmserialNumber As Integer = CInt(s)
                    Call lcCTFAS.updCloseFasOrder(lmActOrder, lmCpnyGUID, lmserialNumber, 0)
                Next

            End If

        End If

        ' Runs for every row command, not only ClearOrder, so the title and grid are rebuilt from
        ' the current schedule after any action.
        InitPage()
    End Sub

End Class
