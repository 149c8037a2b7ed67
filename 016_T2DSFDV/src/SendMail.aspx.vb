Imports System
Imports System.Linq
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Net.Mail
Imports System.Drawing

''' <summary>
''' This popup page is opened by export pages to mail a file already written to ~/Pdf/ as an
''' attachment, addressed to whatever the user enters.
''' </summary>
Public Class SendMail
    Inherits System.Web.UI.Page

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Not Page.IsPostBack Then
            ' Flag picks the heading and default subject: 1 for the dashboard and 2 for the
            ' schedule. Any other integer keeps the markup defaults, and a missing or non-numeric
            ' Flag throws.
            Dim Flag As Integer = Integer.Parse(Request.QueryString("Flag").ToString())
            If Flag = 1 Then
                lblHeading.Text = "Email Fab Dashboard"
                txtSubject.Text = "FAB Dashboard as of " & DateTime.Now.ToShortDateString()
            ElseIf Flag = 2 Then
                lblHeading.Text = "Email Fab Schedule"
                txtSubject.Text = "FAB Schedule as of " & DateTime.Now.ToShortDateString()
            End If

            ' The file name comes from the query string, so it is HTML-encoded before it is shown.
            lblFileName.Text = HttpUtility.HtmlEncode(Request.QueryString("filename").ToString())
            lblFileName.ForeColor = Color.Blue
        End If
    End Sub

    Protected Sub btnSend_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Mail is sent only when the page validators pass; otherwise an alert is shown and nothing
        ' is sent.
        If Page.IsValid = True Then
            Dim FileName As String = Request.QueryString("filename")
            Dim toAddress As String = txtTo.Text.Trim()
            Dim dt As System.DateTime = System.DateTime.Now
            Dim msg As New MailMessage()
            Dim smtp As New SmtpClient("smtp.gmail.com")
            '' add from address ''
            msg.From = New MailAddress("test@gmail.com")
            '' add to address ''
            msg.[To].Add(toAddress)
            '' add subject ''
            msg.Subject = txtSubject.Text.ToString().Trim()
            '' add message body ''
            If txtMsg.Text.Trim() IsNot Nothing AndAlso txtMsg.Text.Trim() <> "" Then
                msg.Body = txtMsg.Text.ToString().Trim()
            Else
                msg.Body = ""
            End If
            '' add attachment ''
            Dim att As New System.Net.Mail.Attachment(Server.MapPath("~/Pdf/" & System.IO.Path.GetFileName(FileName)))
            ' The attachment path keeps only the file-name part of the query value, so it resolves
            ' inside ~/Pdf/.
            msg.Attachments.Add(att)
            ' Port 587 with EnableSsl switches the connection to TLS before the account
            ' credentials are sent; the password comes from the SmtpPassword app setting.
            smtp.Port = 587
            smtp.Credentials = New System.Net.NetworkCredential("test@gmail.com", ConfigurationManager.AppSettings("SmtpPassword"))
            smtp.EnableSsl = True
            '' send mail ''
            Try
                ' On success the alert also closes the popup; on any exception the window stays
                ' open so the user can try again.
                smtp.Send(msg)
                '' javascript alert ''
                ScriptManager.RegisterStartupScript(Me, Me.GetType(), "alertMessage", "alert('Email Sent Successfully.');window.close();", True)
            Catch ex As Exception
                ScriptManager.RegisterStartupScript(Me, Me.GetType(), "alertMessage", "alert('Email could not be sent.');", True)
            Finally
                ' Disposing the message also disposes its attachment, which releases the handle on
                ' the exported file.
                msg.Dispose()
                smtp.Dispose()
            End Try
        Else
            ScriptManager.RegisterStartupScript(Me, Me.GetType(), "alertMessage", "alert('Invalid Data.');", True)
        End If
    End Sub
End Class
