''' <summary>
''' Code-behind page whose Load handler is empty and adds no behavior.
''' </summary>
Public Class FormDesign
    Inherits System.Web.UI.Page

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

    End Sub

End Class
