/*
 * Drives the MRA web app end to end. Each test resets its own rows through NewNcr or WebForm.Sql,
 * signs in with a fresh WebForm, then walks pages with Get and Post, checking both the rendered
 * HTML and the database. Post resends the hidden and text inputs and textareas of the page it
 * currently holds, so each Post must follow a response that carries the form. Select lists are not
 * picked up, so their values are passed by name. The mail test also reads .eml files and generated
 * PDFs from folders found by walking up to the repository root.
 */
using System;
using System.IO;
using System.Linq;
using System.Net.Http;
using System.Text;
using System.Text.RegularExpressions;
using Xunit;

namespace MRA.Tests
{
    // Jobs of the MRA web app, through HTTP against the running app (port 8005) and the SQL stand-in.
    public class MraTests
    {
        /// <summary>
        /// Gives a test a fresh NCR for a part number. It removes earlier rows for that part,
        /// inserts one NCR and returns the identity value read back in the same batch. The tests
        /// use that value as NCR_Number. Calling it twice for one part deletes the first NCR.
        /// </summary>
        static int NewNcr(string part, int quantity)
        {
            // Serial numbers go first because this subselect finds them through the CNIASSIGNMENT
            // rows that the next statement deletes.
            WebForm.Sql("DELETE FROM SerialNumber WHERE CNI_Assignment_Number IN (SELECT CNI_Assignment_Number FROM CNIASSIGNMENT WHERE Part_Number=@p0)", part);
            WebForm.Sql("DELETE FROM CNIASSIGNMENT WHERE Part_Number=@p0", part);
            WebForm.Sql("DELETE FROM NCR WHERE Part_Number=@p0", part);
            return Convert.ToInt32(WebForm.Sql("INSERT INTO NCR (Part_Number,Quantity) VALUES (@p0,@p1); SELECT CAST(SCOPE_IDENTITY() AS int)", part, quantity));
        }

        [Fact]
        public void MenuOpensNcrAndScrapPages()
        {
            // The default WebForm follows redirects, so the path checked is that of the page the
            // button led to.
            var web = new WebForm().SignIn().Get("Default.aspx").Post("btnNCR", "NCR");
            Assert.EndsWith("/NCR.aspx", web.Response.RequestMessage.RequestUri.AbsolutePath);
            Assert.Contains("<h2>NCR</h2>", web.Html);

            web.Get("Default.aspx").Post("btcScrap", "SCRAP");
            Assert.EndsWith("/SCRAP.aspx", web.Response.RequestMessage.RequestUri.AbsolutePath);
            Assert.Contains("<h2>SCRAP</h2>", web.Html);
        }

        [Fact]
        public void CniAssignmentLoadsSavesClearsAndGoesBack()
        {
            int ncr = NewNcr("T-CNI", 2);
            // Field returns null only when no input name ends with the ID. With quantity 2, a
            // second serial box and no third one show that one box is rendered per unit.
            var web = new WebForm().SignIn().Get("CNIAssignment.aspx?NCR_Number=" + ncr);
            Assert.Equal("T-CNI", web.Field("txtPartNo"));
            Assert.NotNull(web.Field("txtSerialNo2"));
            Assert.Null(web.Field("txtSerialNo3"));

            // Only the RMA, CNI number, address and first serial are named; every other input goes
            // back as the page rendered it.
            web.Post("btnSave", "Save", "txtRMANo", "RMA-9", "txtCNINo", "77", "txtAddress", "1 Main St", "txtSerialNo1", "SN-A");
            Assert.Contains("CNI Assignment saved successfully.", web.Html);
            // Sql returns the boxed column value, which is compared here with the int 77.
            Assert.Equal(77, WebForm.Sql("SELECT CNI_Number FROM CNIASSIGNMENT WHERE NCR_Number=@p0 AND Supplier_RMA_Number='RMA-9'", ncr));
            Assert.Equal(WebForm.User, WebForm.Sql("SELECT UserName FROM CNIASSIGNMENT WHERE NCR_Number=@p0", ncr));
            Assert.Equal("SN-A", WebForm.Sql("SELECT s.Serial_Number FROM SerialNumber s JOIN CNIASSIGNMENT c ON c.CNI_Assignment_Number=s.CNI_Assignment_Number WHERE c.NCR_Number=@p0", ncr));

            // Reloading the page reads the saved assignment back into the boxes.
            web.Get("CNIAssignment.aspx?NCR_Number=" + ncr);
            Assert.Equal("SN-A", web.Field("txtSerialNo1"));
            Assert.Equal("RMA-9", web.Field("txtRMANo"));
            web.Post("btnClear", "Clear");
            Assert.Equal("", web.Field("txtAddress"));

            // An image-button click is posted as an .x and .y pair; FullName keeps that suffix
            // after finding the control's full name.
            web.Post("ImgBack.x", "1", "ImgBack.y", "1");
            // Back lands on the NCR page for the same number, which then shows that NCR's part.
            Assert.Equal("/NCR.aspx?NCR_Number=" + ncr, web.Response.RequestMessage.RequestUri.PathAndQuery);
            Assert.Equal("T-CNI", web.Field("txtPartNo"));
            Assert.Equal(200, (int)web.Get("CNIAssignment.aspx").Response.StatusCode);     // opened with no NCR number
        }

        [Fact]
        public void CniAssignmentRefusesABlankRmaAndASaveWithNothingNew()
        {
            int ncr = NewNcr("T-CNI2", 1);
            // This save carries a serial but no RMA number. The check matches only the part of the
            // message after its apostrophe.
            var web = new WebForm().SignIn().Get("CNIAssignment.aspx?NCR_Number=" + ncr).Post("btnSave", "Save", "txtSerialNo1", "SN-B");
            Assert.Contains("t be blank.", web.Html);

            web.Post("btnSave", "Save", "txtRMANo", "RMA-1", "txtSerialNo1", "SN-B");
            Assert.Contains("CNI Assignment saved successfully.", web.Html);
            // A fresh load shows the saved values, so saving again with nothing changed is
            // refused, and the serial count stays at 1.
            web.Get("CNIAssignment.aspx?NCR_Number=" + ncr).Post("btnSave", "Save");
            Assert.Contains("t save duplicate CNI Record.", web.Html);
            Assert.Equal(1, WebForm.Sql("SELECT COUNT(*) FROM SerialNumber s JOIN CNIASSIGNMENT c ON c.CNI_Assignment_Number=s.CNI_Assignment_Number WHERE c.NCR_Number=@p0", ncr));
        }

        [Fact]
        public void TwoCniSavesOnOnePageKeepOneAssignmentWithBothSerials()
        {
            int ncr = NewNcr("T-CNI3", 2);
            // The second Post names only the second serial; the other inputs go back as the first
            // save's response rendered them.
            var web = new WebForm().SignIn().Get("CNIAssignment.aspx?NCR_Number=" + ncr).Post("btnSave", "Save", "txtRMANo", "RMA-3", "txtSerialNo1", "SN-A");
            web.Post("btnSave", "Save", "txtSerialNo2", "SN-B");
            Assert.Contains("CNI Assignment saved successfully.", web.Html);
            // Both saves must land in one assignment row with two serial rows under it.
            Assert.Equal(1, WebForm.Sql("SELECT COUNT(*) FROM CNIASSIGNMENT WHERE NCR_Number=@p0", ncr));
            Assert.Equal(2, WebForm.Sql("SELECT COUNT(*) FROM SerialNumber s JOIN CNIASSIGNMENT c ON c.CNI_Assignment_Number=s.CNI_Assignment_Number WHERE c.NCR_Number=@p0", ncr));

            web.Get("CNIAssignment.aspx?NCR_Number=" + ncr);
            Assert.Equal("SN-A", web.Field("txtSerialNo1"));
            Assert.Equal("SN-B", web.Field("txtSerialNo2"));
        }

        [Fact]
        public void NcrSaveChangesAndClearsStoredReasons()
        {
            int ncr = NewNcr("T-RSN", 1);
            // Seeds all three reasons, so the save has to change two of them and clear the third.
            WebForm.Sql("UPDATE NCR SET Reason1=5,Reason2=6,Reason3=7 WHERE NCR_Number=@p0", ncr);
            // The reason lists are selects, which Post does not collect, so each one is named with
            // its new value; the empty value clears Reason3.
            new WebForm().SignIn().Get("NCR.aspx?NCR_Number=" + ncr).Post("btnSave", "Save", "ddlReason1", "7", "ddlReason2", "5", "ddlReason3", "");
            // A NULL Reason3 becomes an empty string through ISNULL, so the expected text ends in
            // a trailing comma.
            Assert.Equal("7,5,", WebForm.Sql("SELECT CAST(Reason1 AS varchar(9))+','+CAST(Reason2 AS varchar(9))+','+ISNULL(CAST(Reason3 AS varchar(9)),'') FROM NCR WHERE NCR_Number=@p0", ncr));
        }

        [Fact]
        public void ReasonListsLeaveOutReasonsAlreadyPicked()
        {
            // Starts from only the reasons this test inserts.
            WebForm.Sql("DELETE FROM MRAParams WHERE MRAParamName='REASON'");
            int a = 0, b = 0;
            foreach (string reason in new[] { "Bent", "Cracked", "Dented" })
            {
                int id = Convert.ToInt32(WebForm.Sql("INSERT INTO MRAParams (MRAParamName,MRAParamData) VALUES ('REASON',@p0); SELECT CAST(SCOPE_IDENTITY() AS int)", reason));
                // a keeps the first new ID (Bent) and b the second (Cracked); the third ID is not
                // kept.
                if (a == 0) a = id; else if (b == 0) b = id;
            }
            // A reason whose end date has long passed must not show in any list.
            WebForm.Sql("INSERT INTO MRAParams (MRAParamName,MRAParamData,MRAParamEffEndDt) VALUES ('REASON','Expired','2001-01-01')");

            var web = new WebForm().SignIn();
            Assert.Equal(new[] { "Bent", "Cracked", "Dented" }, Reasons(web, "GetReason1", ""));
            // Each later list drops the reasons named in the known values, which are given as
            // ListName:ID pairs each ending in a semicolon.
            Assert.Equal(new[] { "Cracked", "Dented" }, Reasons(web, "GetReason2", "Reason1:" + a + ";"));
            Assert.Equal(new[] { "Dented" }, Reasons(web, "GetReason3", "Reason1:" + a + ";Reason2:" + b + ";"));
        }

        /// <summary>
        /// Calls a reason web method the way a cascading list does, posting JSON that holds the
        /// known category values. Returns every name field of the reply, in order, or an empty
        /// array when there are none.
        /// </summary>
        static string[] Reasons(WebForm web, string method, string known)
        {
            var body = new StringContent("{\"knownCategoryValues\":\"" + known + "\"}", Encoding.UTF8, "application/json");
            // Send replaces the WebForm's response, so afterwards web holds the JSON reply.
            string json = web.Send(new HttpRequestMessage(HttpMethod.Post, WebForm.Root + "ReasonServices.asmx/" + method) { Content = body }).Html;
            return Regex.Matches(json, "\"name\":\"([^\"]*)\"").Cast<Match>().Select(m => m.Groups[1].Value).ToArray();
        }

        [Fact]
        public void AttachmentDownloadStreamsTheStoredFile()
        {
            int ncr = NewNcr("T-ATT", 1);
            // Stores a short PDF-like byte string as the attachment, together with its file name
            // and content type.
            WebForm.Sql("UPDATE NCR SET Attachment_Name='drawing.pdf',Attachment_Content_Type='application/pdf',Attachment=@p1 WHERE NCR_Number=@p0", ncr, Encoding.ASCII.GetBytes("%PDF-1.4 test"));

            var web = new WebForm().SignIn().Get("PdfDownloadHandler.ashx?Id=" + ncr);
            Assert.Equal("application/pdf", web.Response.Content.Headers.ContentType.MediaType);
            Assert.Equal("attachment; filename=drawing.pdf", web.Response.Content.Headers.ContentDisposition.ToString());
            // Html is the body decoded as UTF-8, so the ASCII bytes stored read back as the same
            // text.
            Assert.Equal("%PDF-1.4 test", web.Html);
            // an NCR with no attachment is not found, not a server error
            Assert.Equal(404, (int)web.Get("PdfDownloadHandler.ashx?Id=" + NewNcr("T-ATT", 1)).Response.StatusCode);
        }

        [Fact]
        public void NcrPdfIsMailedAndAFileOutsidePdfIsRefused()
        {
            int ncr = NewNcr("T-MAIL", 1);
            // The GUID in N form makes the subject unique, so Single finds this run's message
            // among those left by earlier runs.
            string subject = "NCR test " + Guid.NewGuid().ToString("N");
            // Send Mail redirects to SendMail, naming the PDF generated for this NCR.
            var web = new WebForm().SignIn().Get("NCR.aspx?NCR_Number=" + ncr).Post("btnSendMail", "Send Mail");
            Assert.Equal("/SendMail.aspx?Flag=1&filename=NCR_" + ncr + ".pdf", web.Response.RequestMessage.RequestUri.PathAndQuery);
            web.Post("btnSend", "Send", "txtTo", "qa@example.com", "txtSubject", subject, "txtMsg", "See attached.");
            Assert.Contains("Email Sent Successfully.", web.Html);
            // Walks up from the test output folder to the one holding Enterprise.slnx, where the
            // mail drop and the app's PDF folder sit.
            string root = AppDomain.CurrentDomain.BaseDirectory;
            while (!File.Exists(Path.Combine(root, "Enterprise.slnx"))) root = Path.GetDirectoryName(root);
            string mail = Directory.GetFiles(Path.Combine(root, ".data", "mail"), "*.eml").Select(File.ReadAllText).Single(m => m.Contains(subject));
            Assert.Contains("NCR_" + ncr + ".pdf", mail);

            // A blank To is refused and writes no mail, so only the retry below produces a message
            // with this subject.
            web.Get("SendMail.aspx?Flag=1&filename=NCR_" + ncr + ".pdf").Post("btnSend", "Send", "txtTo", "", "txtSubject", subject + " empty");
            Assert.Contains("Invalid Data.", web.Html);
            web.Get("SendMail.aspx?Flag=1&filename=NCR_" + ncr + ".pdf").Post("btnSend", "Send", "txtTo", "qa@example.com", "txtSubject", subject + " empty");
            Assert.Contains("Email Sent Successfully.", web.Html);
            mail = Directory.GetFiles(Path.Combine(root, ".data", "mail"), "*.eml").Select(File.ReadAllText).Single(m => m.Contains(subject + " empty"));
            // Finds the attachment part by its file name, skips its remaining header lines up to
            // the blank line and captures the base64 body; FromBase64String ignores the line
            // breaks captured with it.
            byte[] pdf = Convert.FromBase64String(Regex.Match(mail, "filename=\"?NCR_" + ncr + "\\.pdf[^\\n]*\\n(?:[^\\r\\n]+\\r?\\n)*\\r?\\n([A-Za-z0-9+/=\\r\\n]+)").Groups[1].Value);
            // The attachment must equal, byte for byte, the PDF the app wrote for this NCR.
            Assert.Equal(File.ReadAllBytes(Path.Combine(root, "005_MRA", "src", "Pdf", "NCR_" + ncr + ".pdf")), pdf);
            // Strings shown in a PDF content stream sit in parentheses, so the part number appears
            // as this literal.
            Assert.Contains("(Part #: T-MAIL)", Encoding.ASCII.GetString(new iTextSharp.text.pdf.PdfReader(pdf).GetPageContent(1)));

            // A file name that climbs out of the PDF folder gets the same refusal as bad input.
            web.Get("SendMail.aspx?Flag=1&filename=../web.config").Post("btnSend", "Send", "txtTo", "qa@example.com");
            Assert.Contains("Invalid Data.", web.Html);
        }
    }
}

partial class WebForm
{
    /// <summary>
    /// Completes WebForm with this app's address and catalog; Root ends in a slash, so page paths
    /// are appended to it directly.
    /// </summary>
    public const string Root = "http://127.0.0.1:8005/", Database = "Data Source=127.0.0.1;Initial Catalog=SE0085MRA;User ID=sa;Password=sa";
}
