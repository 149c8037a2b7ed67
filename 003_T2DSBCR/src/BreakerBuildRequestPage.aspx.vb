' Shows a grid of build requests for one assembly line, taken from the query string or, failing
' that, from the session. On each load Page_Load settles the line and copies a query-string value
' into the session so later requests without one reuse it. It then picks a page title and line
' value and calls LoadGrid, which asks clsFASorders for either completed or open requests and
' binds the list to OrdersGrid.
Imports TELNOVIO.AlsaRex, TELNOVIO.StCl
Imports System.Web.UI.WebControls

Public Class BreakerBuildRequestPage
    Inherits System.Web.UI.Page

    Dim lcCTFAS As New TELNOVIO.AlsaRex.clsFASorders
    Dim lmAssemblyLine As String

    ' default view shows all request for the active assembly line (from query string)
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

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
        ' The session value drives this choice, so a line given in the query string has already
        ' been copied into the session above; a value other than the three listed leaves the title
        ' unchanged.
        Select Case Session("svAssemblyLine")
            Case "221B"
                uXlaTitle.Text = "MasterPact Breaker Build Request Status"
                lmAssemblyL = TELNOVIO.AlsaRex.clsFASorders.emFASAsmblyLn._2210
            Case "221C"
                uXlaTitle.Text = "MasterPact Cradle Build Request Status"
                lmAssemblyL = TELNOVIO.AlsaRex.clsFASorders.emFASAsmblyLn._2215
            Case "FAB"
                uXlaTitle.Text = "Fabrication Build Request Status"
                lmAssemblyL = TELNOVIO.AlsaRex.clsFASorders.emFASAsmblyLn._Fab
        End Select

        Call LoadGrid(lmAssemblyL)

    End Sub

    Protected Sub LoadGrid(ByVal FASAsmblyLn As TELNOVIO.AlsaRex.clsFASorders.emFASAsmblyLn)

        Dim lclsOrdFASExtGrid As New List(Of scOrdFASExtGrid01)


        ' The uXckShowComplete checkbox decides which list is fetched: checked gives completed
        ' builds, unchecked gives the outstanding build requests.
        If uXckShowComplete.Checked Then
            lclsOrdFASExtGrid = lcCTFAS.rtnFASBuildCompleteInternal(FASAsmblyLn)
        Else
            lclsOrdFASExtGrid = lcCTFAS.rtnFASBuildReqLongInternal(FASAsmblyLn)
        End If

        OrdersGrid.DataSource = lclsOrdFASExtGrid
        OrdersGrid.DataBind()

        OrdersGrid.RowStyle.CssClass = "RowStyle"
        OrdersGrid.AlternatingRowStyle.CssClass = "AlternateRowStyle"

    End Sub

    Protected Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click

        ' The grid is not reloaded here; Page_Load has already bound it earlier in the same
        ' request, before this click handler runs.
        Call lcCTFAS.UpdateFASInternalComplete()

    End Sub

End Class
