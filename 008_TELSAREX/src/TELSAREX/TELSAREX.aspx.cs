/*
 * Drives the shortage entry page over the TELSAREX_LIB.TELSAREX data class, creating a new
 * instance for each call. The grid is loaded on the first request, by search or by Show All.
 * Selecting a row copies its data into the edit fields and keeps its id in hdfShortId, which Save
 * and Close Shortage read on later postbacks. ExcelTable renders the full export list once, and
 * that table is either streamed as a download or written under ~/Pdf/ and opened in a
 * SendMail.aspx popup.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Web.UI;
using System.Web.UI.WebControls;

namespace TELSAREX
{
    /// <summary>
    /// Shortage data entry: list or search shortages, open one, add or change it, close it, and
    /// export the list to Excel or mail it through SendMail.aspx.
    /// </summary>
    public partial class TELSAREX : System.Web.UI.Page
    {
        protected void Page_Load(object sender, EventArgs e)
        {
            // Set on every request, so the date shown stays current on postbacks too.
            lblDate.Text = DateTime.Now.ToShortDateString();
            if (!this.Page.IsPostBack)
            {
                // Only on the first request; on postbacks the grid keeps its rows from view state
                // until a handler rebinds it.
                BindGrid(new TELSAREX_LIB.TELSAREX().SelectAllRecordsFromTELSAREX());
            }
        }

        /// <summary>
        /// The name changes only once per day, so a second mail export on the same day overwrites
        /// the earlier file.
        /// </summary>
        private string ReturnFileName()
        {
            return "TELSAREX_" + DateTime.Now.ToString("MM_dd_yyyy");
        }

        private void BindGrid(List<TELSAREX_LIB.TELSAREX.TELSAREXGridRecord> list)
        {
            grdShortage.DataSource = list;
            grdShortage.DataBind();
            // An empty list shows a message instead of an empty grid; a non-empty list clears any
            // earlier message.
            lblMessage.Text = list.Count > 0 ? "" : "Data Not Available.";
        }

        protected void btnSearch_Click(object sender, EventArgs e)
        {
            // Blank search boxes are passed on as empty strings; how they filter is up to the
            // library method.
            BindGrid(new TELSAREX_LIB.TELSAREX().SelectAllRecordsFromTELSAREXSearch(ddlSearchStatus.SelectedValue,
                txtSearchQ2C.Text.Trim(), txtSearchShortType.Text.Trim(), txtSearchShortDate.Text.Trim()));
        }

        protected void btnShowAll_Click(object sender, EventArgs e)
        {
            BindGrid(new TELSAREX_LIB.TELSAREX().SelectAllRecordsFromTELSAREX());
        }

        protected void grdShortage_SelectedIndexChanged(object sender, EventArgs e)
        {
            // The cast requires the grid's data key to hold an int.
            int ShortId = (int)grdShortage.SelectedDataKey.Value;
            List<TELSAREX_LIB.TELSAREX.TELSAREXGridRecord> list = new TELSAREX_LIB.TELSAREX().SelectARecordsFromTELSAREX(ShortId);
            // An id that no longer returns a row leaves the form as it was.
            if (list.Count == 0)
                return;
            TELSAREX_LIB.TELSAREX.TELSAREXGridRecord rec = list[0];
            hdfShortId.Value = rec.ShortId.ToString();
            // Redisplays the stored date in the short date format of the current culture.
            txtShortDate.Text = Convert.ToDateTime(rec.ShortDate).ToShortDateString();
            txtShortType.Text = rec.ShortType;
            txtShipDate.Text = rec.Ship_Date;
            txtSection.Text = rec.Section;
            // Throws if the stored status is not one of the dropdown's values.
            ddlStatus.SelectedValue = rec.Status;
            txtProductLine.Text = rec.Product_Line;
            txtOrder.Text = rec.Q2C;
            txtAssociate.Text = rec.Associate;
            txtReason.Text = rec.Reason;
            txtComponentDesc.Text = rec.PartDesc;
            txtMH.Text = rec.MH;
            txtCell.Text = rec.Cell;
            txtECN.Text = rec.ECN;
            txtSector.Text = rec.Sector;
            txtPartNumber.Text = rec.PartNumber;
            txtQuantity.Text = rec.Quantity.ToString();
            txtOFOComments.Text = rec.OFO_Comments;
            txtSupNum.Text = rec.SupNum;
            txtPartOrder.Text = rec.Part_Order;
            txtManualPONum.Text = rec.Manual_PO_Num;
            txtSupplier.Text = rec.Supplier;
            txtImpact.Text = rec.Impact;
            txtExpeditorComment.Text = rec.Expeditor_Comment;
            txtExpeditor.Text = rec.Expeditor;
            txtClosureComments.Text = rec.Closure_comments;
            txtNotesForReceiving.Text = rec.Notes_for_receiving;
        }

        protected void btnSave_Click(object sender, EventArgs e)
        {
            // The page validators (required and compare checks on date, section, order, part
            // number and quantity) are what keep the date and quantity parses below from getting
            // empty or badly formed text.
            if (!this.Page.IsValid)
                return;
            string user = User.Identity.Name;
            TELSAREX_LIB.TELSAREX.TELSAREXStoredProcResultRecord Rec = new TELSAREX_LIB.TELSAREX().InsertOrUpdateMSMPRecord(
                int.Parse(hdfShortId.Value), DateTime.Parse(txtShortDate.Text.Trim()), txtShortType.Text.Trim(), txtShipDate.Text.Trim(),
                txtSection.Text.Trim(), ddlStatus.SelectedValue, txtProductLine.Text.Trim(), txtOrder.Text.Trim(), txtAssociate.Text.Trim(),
                txtReason.Text.Trim(), txtComponentDesc.Text.Trim(), txtMH.Text.Trim(), txtCell.Text.Trim(), txtECN.Text.Trim(),
                txtSector.Text.Trim(), txtPartNumber.Text.Trim(), int.Parse(txtQuantity.Text.Trim()), txtOFOComments.Text.Trim(),
                txtSupNum.Text.Trim(), txtPartOrder.Text.Trim(), txtManualPONum.Text.Trim(), txtSupplier.Text.Trim(), txtImpact.Text.Trim(),
                txtExpeditorComment.Text.Trim(), txtExpeditor.Text.Trim(), txtClosureComments.Text.Trim(), txtNotesForReceiving.Text.Trim(),
                user, user);
            // Keeping the returned id means a later Save or Close Shortage acts on this row.
            hdfShortId.Value = Rec.ShortId.ToString();
            BindGrid(new TELSAREX_LIB.TELSAREX().SelectAllRecordsFromTELSAREX());
            lblMessage.Text = Rec.ROW_COUNT > 0 ? "Shortage " + Rec.ShortId + " saved." : "Shortage not saved.";
        }

        protected void btnCloseShortage_Click(object sender, EventArgs e)
        {
            // An id of 0 means no shortage has been selected or saved on this page.
            int ShortId = int.Parse(hdfShortId.Value);
            if (ShortId == 0)
            {
                lblMessage.Text = "Select a shortage first.";
                return;
            }
            TELSAREX_LIB.TELSAREX.TELSAREXStoredProcResultRecord Rec = new TELSAREX_LIB.TELSAREX().UpdateCloseStatus(ShortId, User.Identity.Name);
            BindGrid(new TELSAREX_LIB.TELSAREX().SelectAllRecordsFromTELSAREX());
            // Puts the form's status in step with the closed row without reloading it.
            ddlStatus.SelectedValue = "Closed";
            lblMessage.Text = Rec.ROW_COUNT > 0 ? "Shortage " + ShortId + " closed." : "Shortage not closed.";
        }

        protected void btnNew_Click(object sender, EventArgs e)
        {
            // A fresh GET clears every field and resets the hidden id.
            Response.Redirect("~/TELSAREX.aspx");
        }

        /// <summary>
        /// The export is an HTML table saved with an .xls name, which Excel opens as a sheet.
        /// </summary>
        private string ExcelTable()
        {
            // Returns null when there are no rows, so both callers show a message instead of an
            // empty file.
            List<TELSAREX_LIB.TELSAREX.TELSAREXGridRecordExcel> record = new TELSAREX_LIB.TELSAREX().SelectAllRecordsFromTELSAREXExcel();
            if (record.Count == 0)
                return null;
            using (StringWriter sw = new StringWriter())
            using (HtmlTextWriter htw = new HtmlTextWriter(sw))
            {
                // Excel reads the mso-number-format of \@ as text, so cells such as part numbers
                // keep leading zeros and are not turned into dates.
                htw.WriteLine("<style> TD { mso-number-format:\\@; } </style> ");
                // A new grid not on the page, so the export lists every column of the Excel record
                // type whatever the page grid shows.
                GridView grid = new GridView();
                grid.DataSource = record;
                grid.DataBind();
                grid.RenderControl(htw);
                return sw.ToString();
            }
        }

        protected void btnExcel_Click(object sender, EventArgs e)
        {
            string table = ExcelTable();
            if (table == null)
            {
                lblMessage.Text = "Data Not Available.";
                return;
            }
            Response.Clear();
            // The empty Charset leaves the charset off the Content-Type header.
            Response.Charset = "";
            Response.ContentType = "application/vnd.ms-excel";
            Response.AppendHeader("content-disposition", "attachment; filename=" + ReturnFileName() + ".xls");
            Response.Write(table);
            // Ending the response stops the page's own HTML from being appended after the table.
            Response.End();
        }

        protected void btnMail_Click(object sender, EventArgs e)
        {
            string table = ExcelTable();
            if (table == null)
            {
                lblMessage.Text = "Data Not Available.";
                return;
            }
            // The folder is created on first use.
            string path = Server.MapPath("~/Pdf/");
            if (!Directory.Exists(path))
                Directory.CreateDirectory(path);
            string FileName = ReturnFileName() + ".xls";
            File.WriteAllText(path + FileName, table);
            string url = "SendMail.aspx?filename=" + FileName + "&Flag=1";
            // The script runs in the browser when the postback page loads, so SendMail.aspx opens
            // in a popup while this page stays open.
            string script = "window.open('" + url + "', 'popup_window', 'width=600,height=300,left=200,top=200,resizable=no');";
            ClientScript.RegisterStartupScript(this.GetType(), "script", script, true);
        }
    }
}
