' Landing page whose buttons each redirect to one of four pages: loading, schedule, requirement
' status or build requirement. Each passes 221B or 221C as the AssemblyLine query value.
Imports System.Web.UI.Page
Imports TELNOVIO.AlsaRex
Imports TELNOVIO.AlsaRex.modUtilities

Public Class _Default
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Nothing runs on load; all the work happens in the click handlers.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

    End Sub

    '221B Button
    Protected Sub uXbt221BLoad_Click(sender As Object, e As EventArgs) Handles uXbt221BLoad.Click
        ' 221Load stores this query value in session, so later visits without a query string reuse
        ' the last line chosen here.
        Response.Redirect("~/221Load.aspx?AssemblyLine=221B")
    End Sub
    '221C Button
    Protected Sub uXbt221CLoad_Click(sender As Object, e As EventArgs) Handles uXbt221CLoad.Click
        Response.Redirect("~/221Load.aspx?AssemblyLine=221C")
    End Sub
    '221B Button
    Protected Sub uXbt221BSchedule_Click(sender As Object, e As EventArgs) Handles uXbt221BSchedule.Click
        ' The schedule, requirement-status and build-requirement pages receive the same
        ' AssemblyLine key in their query strings.
        Response.Redirect("~/221Sched.aspx?AssemblyLine=221B")
    End Sub
    '221C Button
    Protected Sub uXbt221CSchedule_Click(sender As Object, e As EventArgs) Handles uXbt221CSchedule.Click
        Response.Redirect("~/221Sched.aspx?AssemblyLine=221C")
    End Sub
    '221B Button
    Protected Sub uX221BReqStatus_Click(sender As Object, e As EventArgs) Handles uX221BReqStatus.Click
        Response.Redirect("~/221Req.aspx?AssemblyLine=221B")
    End Sub
    '221C Button
    Protected Sub uX221CReqStatus_Click(sender As Object, e As EventArgs) Handles uX221CReqStatus.Click
        Response.Redirect("~/221Req.aspx?AssemblyLine=221C")
    End Sub
    '221B Button
    Protected Sub uX221BBuildReq_Click(sender As Object, e As EventArgs) Handles uX221BBuildReq.Click
        Response.Redirect("~/ReqCrdBkr.aspx?AssemblyLine=221B")
    End Sub
    '221C Button
    Protected Sub uX221CBuildReq_Click(sender As Object, e As EventArgs) Handles uX221CBuildReq.Click
        Response.Redirect("~/ReqCrdBkr.aspx?AssemblyLine=221C")
    End Sub


End Class
