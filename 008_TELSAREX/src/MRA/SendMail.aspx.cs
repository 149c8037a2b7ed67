/*
 * Lets a user email one PDF from the application's Pdf folder. On the first request Page_Load
 * fills the heading, a default subject and a file name label from the query string. btnSend_Click
 * then builds a message with that file attached, sends it over SMTP and reports the outcome in the
 * modal popup. The click handler reads filename from the query string again rather than from the
 * label, so the postback URL must still carry it.
 */
using System;
using System.IO;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Net.Mail;

namespace MRA
{
    public partial class SendMail : System.Web.UI.Page
    {
        protected void Page_Load(object sender, EventArgs e)
        {
            if (!this.Page.IsPostBack)
            {
                int Flag;
                // Both query keys are required: when either is absent the indexer returns null and
                // the ToString call throws.
                Flag = int.Parse(Request.QueryString["Flag"].ToString());

                // Only a Flag of 1 presets the heading and subject; the subject becomes TELSAREX
                // as of followed by today's short date in the server culture.
                if (Flag == 1)
                {
                    lblHeading.Text = "TELSAREX";
                    txtSubject.Text = "TELSAREX" + " as of " + System.DateTime.Now.ToShortDateString();
                }

                // Encoded so that any markup in the query value shows as text in the label.
                lblFileName.Text = HttpUtility.HtmlEncode(Request.QueryString["filename"].ToString());
                lblFileName.ForeColor = System.Drawing.Color.Blue;

            }

        }

        protected void btnSend_Click(object sender, EventArgs e)
        {
            if (this.Page.IsValid)
            {
                string FileName = Request.QueryString["filename"];

                string strTo = txtTo.Text.Trim();
                DateTime CurrentDT = System.DateTime.Now;
                MailMessage mail = new MailMessage();

                SmtpClient SmtpServer = new SmtpClient("smtp.gmail.com");
                mail.From = new MailAddress("test@gmail.com");
                mail.To.Add(strTo);
                mail.Subject = txtSubject.Text.ToString().Trim();
                // The body is the trimmed text, or an empty body when none was typed.
                if (txtMsg.Text.Trim() != null && !string.IsNullOrEmpty(txtMsg.Text.Trim()))
                {
                    mail.Body = txtMsg.Text.ToString().Trim();
                }
                else
                {
                    mail.Body = string.Empty;
                }

                Attachment attachment = null;

                // Path.GetFileName keeps only the last segment of the query value, so directory
                // parts are dropped before the file is looked up under ~/Pdf/.
                attachment = new Attachment(Server.MapPath("~/Pdf/" + Path.GetFileName(FileName)));
                mail.Attachments.Add(attachment);

                SmtpServer.Port = 587;
                // The password comes from the SmtpPassword app setting; with EnableSsl on port 587
                // the client upgrades the connection before it authenticates.
                SmtpServer.Credentials = new System.Net.NetworkCredential("test@gmail.com", System.Configuration.ConfigurationManager.AppSettings["SmtpPassword"]);
                SmtpServer.EnableSsl = true;

                // Only the send is inside the try block. A failure shows an error popup instead
                // of the success popup.
                try
                {
                    SmtpServer.Send(mail);
                    lblMessage.Text = "Email Sent Successfully.";
                    imgInfo.ImageUrl = "~/Images/warning_green.png";
                    ModalPopupAlertMsg.Show();
                }
                catch (Exception Ex)
                {
                    string ErrMsg = Ex.Message;
                    System.Diagnostics.Trace.TraceError(ErrMsg);
                    lblMessage.Text = "Email could not be sent.";
                    imgInfo.ImageUrl = "~/Images/warning-red.png";
                    ModalPopupAlertMsg.Show();
                }
                finally
                {
                    // Disposing the message also releases the attachment and its open file.
                    mail.Dispose();
                    SmtpServer.Dispose();
                }
            }
            else
            {
            // Reached when a page validator, such as the required or pattern check on the
            // recipient field, rejects the input.
            lblMessage.Text = "Invalid Data.";
            imgInfo.ImageUrl = "~/Images/warning-red.png";
            ModalPopupAlertMsg.Show();
            }
        }




    }
}
