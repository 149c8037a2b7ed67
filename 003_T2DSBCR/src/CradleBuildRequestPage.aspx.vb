' Shows build requests for the cradle line only, always passing the _2215 line value instead of
' reading a line from the query string or session; on every load LoadGrid fetches completed or
' open requests according to uXckShowComplete and binds them to OrdersGrid.
Imports TELNOVIO.AlsaRex, TELNOVIO.StCl
Imports System.Web.UI.WebControls

Public Class CradleBuildRequestPage
    Inherits System.Web.UI.Page

    Dim lcCTFAS As New TELNOVIO.AlsaRex.clsFASorders

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        Call LoadGrid()

    End Sub

    Protected Sub LoadGrid()

        Dim lclsOrdFASExtGrid As New List(Of scOrdFASExtGrid01)


        If uXckShowComplete.Checked Then
            lclsOrdFASExtGrid = lcCTFAS.rtnFASBuildCompleteInternal(TELNOVIO.AlsaRex.clsFASorders.emFASAsmblyLn._2215)
        Else
            lclsOrdFASExtGrid = lcCTFAS.rtnFASBuildReqLongInternal(TELNOVIO.AlsaRex.clsFASorders.emFASAsmblyLn._2215)
        End If

        OrdersGrid.DataSource = lclsOrdFASExtGrid
        OrdersGrid.DataBind()

        OrdersGrid.RowStyle.CssClass = "RowStyle"
        OrdersGrid.AlternatingRowStyle.CssClass = "AlternateRowStyle"

    End Sub

End Class
