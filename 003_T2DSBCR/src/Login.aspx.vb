' Points the register link at Register.aspx, carrying the incoming ReturnUrl value URL-encoded so
' it stays a single query parameter.
Imports System.Web
Imports System.Web.UI

Public Class Login
    Inherits System.Web.UI.Page

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        RegisterHyperLink.NavigateUrl = "Register.aspx?ReturnUrl=" + HttpUtility.UrlEncode(Request.QueryString("ReturnUrl"))
    End Sub
End Class
