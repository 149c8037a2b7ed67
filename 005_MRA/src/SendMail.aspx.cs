/*
 * Emails a PDF from the site's Pdf folder to an address typed on the page. On first load it reads
 * the Flag and filename query values to fill a heading, a dated subject and a filename label. On
 * the send click it reads the same filename again, confines its path to the Pdf folder, then
 * builds and sends the message. Every outcome is reported through one modal popup, whose message
 * label and icon are set before Show is called.
 */
using System;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Net;
using System.Net.Mail;
using System.IO;

namespace MRA
{
    public partial class SendMail : System.Web.UI.Page
    {
        protected System.Web.UI.HtmlControls.HtmlForm form1;
        protected AjaxControlToolkit.ToolkitScriptManager ToolkitScriptManager1;
        protected System.Web.UI.WebControls.Label lblHeading;
        protected System.Web.UI.WebControls.TextBox txtTo;
        protected System.Web.UI.WebControls.RequiredFieldValidator RequiredFieldValidator1;
        protected System.Web.UI.WebControls.RegularExpressionValidator RegularExpressionValidator1;
        protected System.Web.UI.WebControls.TextBox txtSubject;
        protected System.Web.UI.WebControls.RequiredFieldValidator RequiredFieldValidator2;
        protected System.Web.UI.WebControls.Label lblFileName;
        protected System.Web.UI.WebControls.TextBox txtMsg;
        protected System.Web.UI.WebControls.ValidationSummary ValidationSummary1;
        protected System.Web.UI.WebControls.Button btnSend;
        protected System.Web.UI.WebControls.Button btnShowPopup;
        protected AjaxControlToolkit.ModalPopupExtender ModalPopupAlertMsg;
        protected System.Web.UI.WebControls.Panel pnlpopup;
        protected System.Web.UI.WebControls.Label Label1;
        protected System.Web.UI.WebControls.ImageButton imgBtnClose;
        protected System.Web.UI.WebControls.Image imgInfo;
        protected System.Web.UI.WebControls.Label lblMessage;
        protected System.Web.UI.WebControls.Button btnNo;

        protected void Page_Load(object sender, EventArgs e)
        {
            // Fields are filled only on the first request, so a postback keeps the subject the
            // user edited.
            if (!this.Page.IsPostBack)
            {
                // Both the Flag and filename query values must be present, and Flag must parse as
                // an integer, or this throws before anything is set.
                int Flag = int.Parse(Request.QueryString["Flag"].ToString());
                // Flags 1 and 3 select NCR and flags 2 and 4 select SCRAP; any other value leaves
                // the heading and subject as the markup defines them. For example, Flag=3 gives
                // "NCR as of " followed by today's short date in the server culture.
                if (Flag == 1 || Flag == 3)
                {
                    lblHeading.Text = "NCR";
                    txtSubject.Text = "NCR as of " + DateTime.Now.ToShortDateString();
                }
                else if (Flag == 2 || Flag == 4)
                {
                    lblHeading.Text = "SCRAP";
                    txtSubject.Text = "SCRAP as of " + DateTime.Now.ToShortDateString();
                }

                // Encoded because the label renders query text as markup.
                lblFileName.Text = HttpUtility.HtmlEncode(Request.QueryString["filename"].ToString());
                lblFileName.ForeColor = System.Drawing.Color.Blue;
            }
        }

        protected void btnSend_Click(object sender, EventArgs e)
        {
            // IsValid reflects the required and pattern validators on the recipient and the
            // subject.
            if (this.Page.IsValid)
            {
                // Taken from the query string rather than from the label.
                string filename = Request.QueryString["filename"];
                string pdfFolder = Path.GetFullPath(Server.MapPath("~/Pdf/"));
                // The trailing separator makes the prefix test below match whole folder names, so
                // a sibling folder such as Pdf2 cannot pass as lying inside Pdf.
                if (!pdfFolder.EndsWith(Path.DirectorySeparatorChar.ToString()))
                {
                    pdfFolder += Path.DirectorySeparatorChar;
                }
                // GetFullPath resolves any ".." segments, so a filename such as ../Web.config ends
                // up outside the folder and fails the prefix check. A rooted filename makes
                // Combine drop the folder, so it fails the check as well.
                string attachmentPath = Path.GetFullPath(Path.Combine(pdfFolder, filename ?? string.Empty));
                if (!attachmentPath.StartsWith(pdfFolder, StringComparison.OrdinalIgnoreCase))
                {
                    lblMessage.Text = "Invalid Data.";
                    imgInfo.ImageUrl = "~/Images/warning-red.png";
                    ModalPopupAlertMsg.Show();
                    return;
                }
                string to = txtTo.Text.Trim();
                DateTime dt = DateTime.Now;

                System.Net.Mail.MailMessage mailMessage = new System.Net.Mail.MailMessage();
                SmtpClient smtpClient = new SmtpClient("smtp.gmail.com");

                mailMessage.From = new MailAddress("sender@example.com");
                mailMessage.To.Add(to);
                mailMessage.Subject = txtSubject.Text.ToString().Trim();

                if (txtMsg.Text.Trim() != null && !string.IsNullOrEmpty(txtMsg.Text.Trim()))
                {
                    mailMessage.Body = txtMsg.Text.ToString().Trim();
                }
                else
                {
                    mailMessage.Body = string.Empty;
                }

                System.Net.Mail.Attachment attachment;
                // The file is opened from the resolved path, not from the raw query value.
                attachment = new System.Net.Mail.Attachment(attachmentPath);
                mailMessage.Attachments.Add(attachment);

                // Port 587 with EnableSsl upgrades the connection through STARTTLS before the
                // credentials are sent.
                smtpClient.Port = 587;
                // The password comes from the SmtpPassword app setting, and the account name
                // matches the From address.
                smtpClient.Credentials = new System.Net.NetworkCredential("sender@example.com", System.Configuration.ConfigurationManager.AppSettings["SmtpPassword"]);

                smtpClient.EnableSsl = true;

                // Every send failure shows the same generic message, and the exception detail is
                // not shown to the user.
                try
                {
                    smtpClient.Send(mailMessage);
                    lblMessage.Text = "Email Sent Successfully.";
                    imgInfo.ImageUrl = "~/Images/warning_green.png";
                    ModalPopupAlertMsg.Show();
                }
                catch (Exception ex)
                {
                    string errormsg = ex.Message;
                    lblMessage.Text = "Email could not be sent.";
                    imgInfo.ImageUrl = "~/Images/warning-red.png";
                    ModalPopupAlertMsg.Show();
                }
                finally
                {
                    // Disposing the message also disposes its attachments, which releases the open
                    // PDF file.
                    mailMessage.Dispose();
                    smtpClient.Dispose();
                }
            }
            else
            {
                // Reached when a validator failed; it uses the same popup and icon as the path
                // check.
                lblMessage.Text = "Invalid Data.";
                imgInfo.ImageUrl = "~/Images/warning-red.png";
                ModalPopupAlertMsg.Show();
            }
        }
    }
}
