/*
 * Loads, saves and mails one row of the NCR table. On the first request, Page_Load takes
 * NCR_Number from the query string and BindNCR fills the form and shows the attachment, CNI and
 * mail links. btnSave_Click inserts or updates the row and stores any new upload. It then
 * redirects back with the number, so that same first-request path reloads the saved data.
 * btnSendMail_Click rereads the row with reason text joined from MRAParams, writes a PDF named
 * after the virtual Flag, and redirects to SendMail.aspx.
 */
using System;
using System.Configuration;
using System.Data.SqlClient;
using System.IO;
using System.Web.UI.WebControls;

namespace MRA
{
    // NCR entry: the NCR's part, quantity and three cascading reasons (fed by ReasonServices), its attachment
    // (stored in NCR where PdfDownloadHandler reads it), the link to its CNI assignment, and its PDF under ~/Pdf/
    // handed to SendMail.aspx.
    public class NCR : System.Web.UI.Page
    {
        /// <summary>
        /// Carries the NCR number between requests: btnSave_Click takes a value of 0 as a new NCR,
        /// and btnSendMail_Click needs it to be a number.
        /// </summary>
        protected TextBox txtNCRNo;
        protected TextBox txtPartNo;
        protected TextBox txtQuantity;
        /// <summary>
        /// BindNCR adds only the stored Reason value to each list, as both text and value, so
        /// ReasonValue can parse it back to the MRAParams id when the form is saved.
        /// </summary>
        protected DropDownList ddlReason1;
        protected DropDownList ddlReason2;
        protected DropDownList ddlReason3;
        protected FileUpload fuAttachment;
        protected HyperLink lnkAttachment;
        protected HyperLink lnkCNIAssignment;
        protected Button btnSave;
        protected Button btnSendMail;

        // SendMail.aspx's Flag: 1 for an NCR, 2 for a SCRAP.
        protected virtual int Flag { get { return 1; } }

        protected void Page_Load(object sender, EventArgs e)
        {
            if (!Page.IsPostBack)
            {
                // Only a number above 0 loads a row, so a missing or unreadable query value leaves
                // an empty form for a new NCR.
                int NCR_Number = CNIAssignment.CheckNumeric(Request.QueryString["NCR_Number"], 0);
                if (NCR_Number > 0)
                {
                    BindNCR(NCR_Number);
                }
            }
        }

        private SqlConnection Connection()
        {
            return new SqlConnection(ConfigurationManager.ConnectionStrings["SE0085MRA"].ConnectionString);
        }

        /// <summary>
        /// When no row matches, the early return inside the reader also skips the CNI link and Send
        /// Mail steps at the end, so this method reveals neither.
        /// </summary>
        private void BindNCR(int NCR_Number)
        {
            using (SqlConnection con = Connection())
            using (SqlCommand cmd = new SqlCommand("SELECT Part_Number,Quantity,Reason1,Reason2,Reason3,Attachment_Name FROM NCR WHERE NCR_Number=@Id", con))
            {
                cmd.Parameters.AddWithValue("@Id", NCR_Number);
                con.Open();
                using (SqlDataReader sdr = cmd.ExecuteReader())
                {
                    if (!sdr.Read()) return;
                    txtNCRNo.Text = NCR_Number.ToString();
                    txtPartNo.Text = sdr["Part_Number"].ToString();
                    txtQuantity.Text = sdr["Quantity"].ToString();
                    DropDownList[] reasons = { ddlReason1, ddlReason2, ddlReason3 };
                    for (int i = 0; i < 3; i++)
                    {
                        string reason = sdr["Reason" + (i + 1)].ToString();
                        // A NULL reason column reads as an empty string and adds no item.
                        if (reason != "") reasons[i].Items.Add(new ListItem(reason, reason));
                    }
                    lnkAttachment.Text = sdr["Attachment_Name"].ToString();
                    // The download handler is keyed by the NCR number, because the attachment is
                    // stored in the NCR row itself.
                    lnkAttachment.NavigateUrl = "~/PdfDownloadHandler.ashx?Id=" + NCR_Number;
                    lnkAttachment.Visible = lnkAttachment.Text != "";
                }
            }
            // Reached only after a row was read, so these controls appear only for an NCR that
            // exists.
            lnkCNIAssignment.NavigateUrl = "~/CNIAssignment.aspx?NCR_Number=" + NCR_Number;
            lnkCNIAssignment.Visible = true;
            btnSendMail.Visible = true;
        }

        /// <summary>
        /// An empty selection is stored as NULL; any other value must be an integer id, or
        /// int.Parse throws.
        /// </summary>
        private static object ReasonValue(DropDownList ddl)
        {
            return ddl.SelectedValue == "" ? (object)DBNull.Value : int.Parse(ddl.SelectedValue);
        }

        protected void btnSave_Click(object sender, EventArgs e)
        {
            // A blank or non-numeric box gives 0, which selects the INSERT branch below.
            int NCR_Number = CNIAssignment.CheckNumeric(txtNCRNo.Text.Trim(), 0);
            using (SqlConnection con = Connection())
            using (SqlCommand cmd = new SqlCommand(NCR_Number == 0
                ? "INSERT INTO NCR (Part_Number,Quantity,Reason1,Reason2,Reason3) VALUES (@Part_Number,@Quantity,@Reason1,@Reason2,@Reason3); SELECT CAST(SCOPE_IDENTITY() AS int)"
                : "UPDATE NCR SET Part_Number=@Part_Number,Quantity=@Quantity,Reason1=@Reason1,Reason2=@Reason2,Reason3=@Reason3 WHERE NCR_Number=@Id; SELECT @Id", con))
            {
                // @Id is added even for an insert, so the attachment step can reuse the parameter
                // by setting its value.
                cmd.Parameters.AddWithValue("@Id", NCR_Number);
                cmd.Parameters.AddWithValue("@Part_Number", txtPartNo.Text.Trim());
                cmd.Parameters.AddWithValue("@Quantity", CNIAssignment.CheckNumeric(txtQuantity.Text.Trim(), 0));
                cmd.Parameters.AddWithValue("@Reason1", ReasonValue(ddlReason1));
                cmd.Parameters.AddWithValue("@Reason2", ReasonValue(ddlReason2));
                cmd.Parameters.AddWithValue("@Reason3", ReasonValue(ddlReason3));
                con.Open();
                NCR_Number = Convert.ToInt32(cmd.ExecuteScalar());
                // Without a new upload, the attachment columns are not touched and any stored file
                // is kept.
                if (fuAttachment.HasFile)
                {
                    // The same command and open connection are reused; the earlier parameters stay
                    // attached but the new text does not refer to them.
                    cmd.CommandText = "UPDATE NCR SET Attachment_Name=@Name,Attachment_Content_Type=@Type,Attachment=@Data WHERE NCR_Number=@Id";
                    cmd.Parameters["@Id"].Value = NCR_Number;
                    cmd.Parameters.AddWithValue("@Name", Path.GetFileName(fuAttachment.FileName));
                    cmd.Parameters.AddWithValue("@Type", fuAttachment.PostedFile.ContentType);
                    cmd.Parameters.AddWithValue("@Data", fuAttachment.FileBytes);
                    cmd.ExecuteNonQuery();
                }
            }
            // The redirect turns the post into a fresh GET, so Page_Load rebinds the row that was
            // just saved.
            Response.Redirect(Request.Path + "?NCR_Number=" + NCR_Number);
        }

        // Writes the NCR as ~/Pdf/<NCR|SCRAP>_<number>.pdf and opens SendMail.aspx on it.
        protected void btnSendMail_Click(object sender, EventArgs e)
        {
            // Expects the number BindNCR put in the box; int.Parse throws if it is empty.
            int NCR_Number = int.Parse(txtNCRNo.Text.Trim());
            string heading = Flag == 1 ? "NCR" : "SCRAP";
            string fileName = heading + "_" + NCR_Number + ".pdf";
            iTextSharp.text.Document doc = new iTextSharp.text.Document();
            // FileMode.Create overwrites an earlier PDF with the same name, so each send writes
            // the current data again.
            iTextSharp.text.pdf.PdfWriter.GetInstance(doc, new FileStream(Server.MapPath("~/Pdf/" + fileName), FileMode.Create));
            doc.Open();
            doc.Add(new iTextSharp.text.Paragraph(heading + " # " + NCR_Number));
            using (SqlConnection con = Connection())
            using (SqlCommand cmd = new SqlCommand("SELECT n.Part_Number,n.Quantity,r1.MRAParamData AS Reason1,r2.MRAParamData AS Reason2,r3.MRAParamData AS Reason3 FROM NCR n " +
                "LEFT JOIN MRAParams r1 ON r1.MRAParamsId=n.Reason1 LEFT JOIN MRAParams r2 ON r2.MRAParamsId=n.Reason2 LEFT JOIN MRAParams r3 ON r3.MRAParamsId=n.Reason3 WHERE n.NCR_Number=@Id", con))
            {
                cmd.Parameters.AddWithValue("@Id", NCR_Number);
                con.Open();
                using (SqlDataReader sdr = cmd.ExecuteReader())
                {
                    // If the row is gone, the PDF holds only the heading line.
                    if (sdr.Read())
                    {
                        doc.Add(new iTextSharp.text.Paragraph("Part #: " + sdr["Part_Number"]));
                        doc.Add(new iTextSharp.text.Paragraph("Quantity: " + sdr["Quantity"]));
                        // A LEFT JOIN with no match yields DBNull, which concatenates as an empty
                        // string, so missing reasons leave empty gaps between the semicolons.
                        doc.Add(new iTextSharp.text.Paragraph("Reasons: " + sdr["Reason1"] + "; " + sdr["Reason2"] + "; " + sdr["Reason3"]));
                    }
                }
            }
            // The document must be closed before the redirect, which ends the response; otherwise
            // the PDF would not be complete when SendMail.aspx reads it.
            doc.Close();
            Response.Redirect("~/SendMail.aspx?Flag=" + Flag + "&filename=" + fileName);
        }
    }
}
