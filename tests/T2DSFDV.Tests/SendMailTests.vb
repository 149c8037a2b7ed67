Imports System.IO
Imports System.Text.RegularExpressions

''' <summary>
''' The SendMail job of the FAB app through the SMTP stand-in (stubs/Smtp/start.sh: smtp.gmail.com:587 on this machine,
''' messages written to .data/mail/ under the repository root).
''' </summary>
Public Class SendMailTests
    Public Sub New()
        Data.Load()
    End Sub

    <Fact>
    Public Sub SendMail_DeliversTheDashboardPdf()
        ' The same upward search as FabTests.FindAppDir, but this test also keeps the root to find
        ' .data/mail.
        Dim root = New DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
        While Not Directory.Exists(Path.Combine(root.FullName, "016_T2DSFDV"))
            root = root.Parent
        End While
        Dim app = Path.Combine(root.FullName, "016_T2DSFDV", "src")
        ' The dashboard's mail button writes a PDF into the app's Pdf folder and links to SendMail
        ' with Flag=1.
        Dim web = New Web().Get("FabMain.aspx?AssemblyLine=FAB").Post("ImgSendMail.x", "3", "ImgSendMail.y", "3")
        Dim file = Regex.Match(web.Html, "SendMail.aspx\?filename=(FabDashboard_[0-9_]+\.pdf)&Flag=1").Groups(1).Value
        Dim pdf = Path.Combine(app, "Pdf", file)
        ' A unique subject lets Single pick this message out of any earlier .eml files in the
        ' folder.
        Dim subject = "FAB Dashboard " & Guid.NewGuid().ToString("N")

        web.Get("SendMail.aspx?filename=" & file & "&Flag=1").Post("txtTo", "planner@example.com", "txtSubject", subject, "txtMsg", "Today's dashboard", "btnSend", "Send")
        Assert.Contains("alert('Email Sent Successfully.')", web.Html)
        Dim eml = Directory.GetFiles(Path.Combine(root.FullName, ".data", "mail"), "*.eml").Select(Function(f) IO.File.ReadAllText(f)).Single(Function(t) t.Contains(subject))
        Assert.Contains("To: planner@example.com", eml)
        Assert.Contains("Today's dashboard", eml)
        Assert.Contains("filename=" & file, eml)
        ' Base64 in the message is wrapped into lines, so CRLFs are removed before looking for the
        ' file's first 60 encoded chars.
        Assert.Contains(Convert.ToBase64String(IO.File.ReadAllBytes(pdf)).Substring(0, 60), eml.Replace(vbCrLf, ""))

        ' An empty To is refused.
        web.Get("SendMail.aspx?filename=" & file & "&Flag=1").Post("txtTo", "", "txtSubject", subject & " empty", "btnSend", "Send")
        Assert.Contains("alert('Invalid Data.')", web.Html)
        ' A send with no message text still goes through.
        web.Get("SendMail.aspx?filename=" & file & "&Flag=1").Post("txtTo", "planner@example.com", "txtSubject", subject & " empty", "btnSend", "Send")
        Assert.Contains("alert('Email Sent Successfully.')", web.Html)
        eml = Directory.GetFiles(Path.Combine(root.FullName, ".data", "mail"), "*.eml").Select(Function(f) IO.File.ReadAllText(f)).Single(Function(t) t.Contains(subject & " empty"))
        ' Captures the base64 block of the attachment: the filename line, any further header
        ' lines, a blank line, then the encoded lines.
        Dim attached = Regex.Match(eml, "filename=""?" & Regex.Escape(file) & "[^\n]*\n(?:[^\r\n]+\r?\n)*\r?\n([A-Za-z0-9+/=\r\n]+)").Groups(1).Value
        ' Byte for byte, the attachment equals the file on disk.
        Assert.Equal(IO.File.ReadAllBytes(pdf), Convert.FromBase64String(attached))
        IO.File.Delete(pdf)
    End Sub
End Class
