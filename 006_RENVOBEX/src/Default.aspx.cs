/*
 * Serves one dashboard page for schedule measurements. On first load and on button postbacks it
 * reads filter values from posted form fields, then calls the PRIDETIA.MSE data class or stored
 * procedures on the SE0085MSE connection. The results are shown as Google gauge scripts,
 * server-side column and line charts, or a paged grid. For the grid, SelectScheduleDetails stores
 * the record count in hdfieldTotalRecord before binding so grdMSE_DataBound can label the pager,
 * and Page_Load reads the page size from the pager drop-down on every request. Excel and PDF
 * exports re-query the same form filters and replace the whole response with a file, and a static
 * page method returns gate lists as JSON for client script.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using PRIDETIA;
using System.Configuration;
using System.Data;
using System.Data.SqlClient;
using System.Web.Services;
using System.Web.Script.Services; 

//Namespace for PDF generation
using System.IO;
using iTextSharp.text;
using iTextSharp.text.pdf;
//Namespace for GateFlow Chart
using System.Web.UI.DataVisualization.Charting;
using Newtonsoft.Json;

namespace RENVOBEX
{
    public partial class Default : System.Web.UI.Page
    {
        /// <summary>
        /// Page size for grdMSE. Page_Load sets it from the pager drop-down, or to 5 when that
        /// fails, and every rebind and the record-range label use it. Like the other fields it
        /// lives for one request only, because a new page object is built per request.
        /// </summary>
        int Pagesize;
        /// <summary>
        /// Filter values shared by the load and button handlers within one request. They start
        /// unset on each postback, so each handler fills them from the form before using them.
        /// </summary>
        DateTime BeginDate;
        DateTime EndDate;
        string AssemblyLine;
        string MfgGate;
        protected void Page_Load(object sender, EventArgs e)
        {
            // Defaults apply only on the first request: the SWBD line, all gates, and a window
            // from 30 days ago to today.
            if (!Page.IsPostBack)
            {
                AssemblyLine = "SWBD";
                MfgGate = "ALL";
                // Passing through the short date string drops the time of day, so both bounds fall
                // at midnight. For example, a load at 15:40 yields an end date of midnight that
                // same morning.
                BeginDate = Convert.ToDateTime(DateTime.Now.AddDays(-30).ToShortDateString());
                EndDate = Convert.ToDateTime(DateTime.Now.ToShortDateString());

                // User and role fill their inputs first, then both gauges and the gate flow charts
                // are built over the same default window.
                FetchUserRole();
                Bind_RunRateChart(AssemblyLine, MfgGate, BeginDate, EndDate);
                Bind_ScheduleChart(AssemblyLine, MfgGate, BeginDate, EndDate);
                SelectGateFlow(AssemblyLine, BeginDate, EndDate);
            }

            // The pager row exists only after the grid has been bound with rows. On first load or
            // after an empty result the lookup throws, and the page size falls back to 5.
            try
            {
                GridViewRow gr = grdMSE.BottomPagerRow;
                DropDownList ddlPages = (DropDownList)gr.Cells[0].FindControl("ddlPageSize");
                Pagesize = int.Parse(ddlPages.SelectedValue.ToString());
                // Writing the parsed value back keeps the drop-down's selection equal to Pagesize.
                ddlPages.SelectedValue = Pagesize.ToString();
            }
            catch (Exception ex) 
            {
                Pagesize = 5;
                string err = ex.Message;
            }

            grdMSE.Attributes.Add("bordercolor", "#009530");
          }

        /// <summary>
        /// Copies the authenticated name into txtUser and, when it is non-empty, the role from
        /// SelectUserRole into txtRole. With several role rows the last one wins, and a null or
        /// empty list leaves txtRole unchanged.
        /// </summary>
        private void FetchUserRole()
        {
            try
            {
                //Get user info.
                System.Security.Principal.IPrincipal _user = this.Context.User;

                //Get  User ID
                string userName = _user.Identity.Name;
                // An anonymous request gives an empty name, which is still written to txtUser but
                // skips the role lookup.
                txtUser.Value = userName;

                if (!string.IsNullOrEmpty(userName))
                {
                    PRIDETIA.MSE MSEData = new PRIDETIA.MSE();
                    List<PRIDETIA.MSE.UserRole> _role = new List<PRIDETIA.MSE.UserRole>();
                    _role = MSEData.SelectUserRole(userName);

                    if (_role != null)
                    {
                        if (_role.Count > 0)
                        {
                            foreach (PRIDETIA.MSE.UserRole UserInfo in _role)
                            {
                                txtRole.Value = UserInfo.Role;
                            }
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                // Any failure here, such as a null user on the context, ends the method with the
                // role field as it was.
                string err = ex.Message;
            }
        }

        /// <summary>
        /// Saves a configuration record from posted fields through InsertMSEConfigurationRecord.
        /// RunRate is stored as the red threshold and Green and Yellow as the other two, together
        /// with the line, gate and date range.
        /// </summary>
        protected void btnSubmit_ServerClick(object sender, EventArgs e)
        {
            int RunRateRed = 0;
            int RunRateGreen = 0;
            int RunRateYellow = 0;

            string AssemblyLine;
            string MfgGate;

            DateTime BeginDate;
            DateTime EndDate;

            AssemblyLine = Request.Form["AssemblyLine"];
            MfgGate = Request.Form["MfgGate"];

            //Set RunRate value
            RunRateRed = int.Parse(Request.Form["RunRate"]);

            // Convert.ToDateTime turns a missing field into DateTime.MinValue, while int.Parse
            // throws on a missing or non-numeric threshold, and nothing in this handler catches
            // that.
            BeginDate = Convert.ToDateTime(Request.Form["StartDate"]);
            EndDate = Convert.ToDateTime(Request.Form["EndDate"]);

            RunRateGreen = int.Parse(Request.Form["Green"]);
            RunRateYellow = int.Parse(Request.Form["Yellow"]);
            
            PRIDETIA.MSE MSEData = new PRIDETIA.MSE();
            PRIDETIA.MSE.MSEConfigurationSPResultRecord ResultMSE = new PRIDETIA.MSE.MSEConfigurationSPResultRecord();
            ResultMSE = MSEData.InsertMSEConfigurationRecord(AssemblyLine,MfgGate,
                                                            RunRateRed,BeginDate,
                                                            EndDate,RunRateGreen,
                                                            RunRateYellow);

            // ROW_COUNT is the row count the insert reports, and any value above zero counts as
            // success. The script is written ahead of the page markup, so the alert shows as the
            // page loads.
            if (ResultMSE.ROW_COUNT > 0)
            {
                Response.Write("<script>alert('Record saved successfully.');</script>");
            }
            else
            {
                Response.Write("<script>alert('Error occured.');</script>");
            }
        }

        /// <summary>
        /// Binds the schedule grid from the posted search fields and puts ScheduleDetails into
        /// hdFieldTabPage2 so that value travels back with the page.
        /// </summary>
        protected void btnSearch_ServerClick(object sender, EventArgs e)
        {
            SelectScheduleDetails();
            hdFieldTabPage2.Value = "ScheduleDetails";
        }

        /// <summary>
        /// Runs after each grdMSE bind and adjusts the custom pager template. It greys out and
        /// disables first/previous on the first page and next/last on the final page, restores the
        /// page-size choice, and writes the page and record-range labels.
        /// </summary>
        protected void grdMSE_DataBound(object sender, EventArgs e)
        {
            int count = grdMSE.Rows.Count;
            // With no rows there is no pager to adjust, so an empty result skips all of this.
            if (count > 0)
            {
                GridViewRow gr = grdMSE.BottomPagerRow;
                grdMSE.BottomPagerRow.Visible = true;

                ImageButton lnbNext = (ImageButton)gr.Cells[0].FindControl("ImageButton1");
                ImageButton lnkPrevious = (ImageButton)gr.Cells[0].FindControl("ImageButton2");
                ImageButton lnkNext = (ImageButton)gr.Cells[0].FindControl("ImageButton3");
                ImageButton lnkLast = (ImageButton)gr.Cells[0].FindControl("ImageButton4");

                int PageIndex = grdMSE.PageIndex;

                // Both checks can hold at once: with a single page, index 0 is also PageCount - 1,
                // and all four buttons end up disabled.
                if (PageIndex == 0)
                {
                    lnbNext.ImageUrl = "~/Images/First_Inactive.png";
                    lnkPrevious.ImageUrl = "~/Images/Prev_Inactive.png";
                    lnbNext.Enabled = false;
                    lnkPrevious.Enabled = false;
                }
                if (PageIndex == int.Parse(grdMSE.PageCount.ToString()) - 1)
                {
                    lnkNext.ImageUrl = "~/Images/Next_Inactive.png";
                    lnkLast.ImageUrl = "~/Images/Last_Inactive.png";
                    lnkNext.Enabled = false;
                    lnkLast.Enabled = false;
                }

                DropDownList ddlPages = (DropDownList)gr.Cells[0].FindControl("ddlPageSize");
                ddlPages.SelectedValue = Pagesize.ToString();
                Label CurrentPage = (Label)gr.Cells[0].FindControl("CurrentPageLabel");
                Label lbl = (Label)gr.Cells[0].FindControl("DisplyingRecordLabel");

                // hdfieldTotalRecord must already hold the full list count. SelectScheduleDetails
                // sets it before calling DataBind.
                int TotalRecord = int.Parse(hdfieldTotalRecord.Value.ToString());

                if (CurrentPage != null)
                {
                    int Current_Page = grdMSE.PageIndex + 1;
                    CurrentPage.Text = Current_Page.ToString() + " of " + grdMSE.PageCount.ToString();
                    // Example: Pagesize 5, third page (index 2), 12 records gives Current_Page 3,
                    // init_range 11 and end_range 15. Since 15 exceeds 12, the label reads
                    // Displaying 11-12 of 12.
                    int init_range = (Current_Page - 1) * Pagesize + 1;
                    int end_range = (Current_Page - 1) * Pagesize + Pagesize;
                    if (end_range > TotalRecord)
                    {
                        lbl.Text = "Displaying " + init_range.ToString() + "-" + TotalRecord.ToString() + " of " + TotalRecord.ToString();
                    }
                    else
                    {
                        lbl.Text = "Displaying " + init_range.ToString() + "-" + end_range.ToString() + " of " + TotalRecord.ToString();
                    }
                }
            }

        }
        
        /// <summary>
        /// Handles the grid's built-in paging. No data source control sits behind the grid, so it
        /// is given the new index and re-queried here.
        /// </summary>
        protected void grdMSE_PageIndexChanging(object sender, GridViewPageEventArgs e)
        {

            grdMSE.PageIndex = e.NewPageIndex;
            // Pagesize was read from the pager drop-down in Page_Load, so the chosen size carries
            // over to the new page.
            grdMSE.PageSize = Pagesize;
            SelectScheduleDetails();
        }

        /// <summary>
        /// Queries schedule rows for the posted line, gate, report type and date and binds them to
        /// grdMSE. It also clears both gauge captions and hides the performance Excel button,
        /// leaving the grid as the visible result.
        /// </summary>
        private void SelectScheduleDetails()
        {
            lblRunRate.Text = "";
            lblSchedule.Text = "";
            ImgPerformanceExcel.Visible = false;

            try
            {
                // A missing form field makes ToString throw, which jumps to the catch and leaves
                // the grid as it was.
                string ScheduleAssemblyLine = Request.Form["ScheduleAssemblyLine"].ToString();
                string ScheduleMfgGate = Request.Form["ScheduleMfgGate"].ToString();
                string Report = Request.Form["Report"].ToString();
                DateTime ScheduleDate = Convert.ToDateTime(Request.Form["ScheduleDate"].ToString());

                PRIDETIA.MSE MSEData = new PRIDETIA.MSE();
                List<PRIDETIA.MSE.ScheduleDetails> Lists = new List<PRIDETIA.MSE.ScheduleDetails>();
                Lists = MSEData.SelectScheduleDetails(ScheduleAssemblyLine, ScheduleMfgGate, Report, ScheduleDate);

                // A null list leaves the grid and both export buttons untouched.
                if (Lists != null)
                {
                    if (Lists.Count > 0)
                    {
                        // Stored before DataBind because grdMSE_DataBound, which runs inside
                        // DataBind, reads it for the record-range label.
                        hdfieldTotalRecord.Value = Lists.Count.ToString();

                        grdMSE.PageSize = Pagesize;
                        grdMSE.DataSource = Lists;
                        grdMSE.DataBind();
                        ImgExcel.Visible = true;
                        ImgPdf.Visible = true;
                    }
                    else if (Lists.Count == 0)
                    {
                        // An empty list is still bound so stale rows disappear. hdfieldTotalRecord
                        // is not updated here, but DataBound skips its pager work when there are
                        // no rows.
                        ImgExcel.Visible = false;
                        ImgPdf.Visible = false;
                        grdMSE.PageSize = Pagesize;
                        grdMSE.DataSource = Lists;
                        grdMSE.DataBind();
                    }
                }
            }
            catch (Exception ex)
            {
                string err = ex.Message;
            }
        }

        /// <summary>
        /// Maps the command argument, compared in lower case, to a value for grdMSE.PageIndex.
        /// Unknown arguments change nothing, and no rebind happens in this method.
        /// </summary>
        protected void Paginate(object sender, CommandEventArgs e)
        {
            int PageIndex = grdMSE.PageIndex;
            switch (e.CommandArgument.ToString().ToLower())
            {
                case "first":
                    grdMSE.PageIndex = 0;
                    break;
                case "prev":
                    grdMSE.PageIndex = PageIndex;
                    break;
                case "next":
                    grdMSE.PageIndex = PageIndex;
                    break;
                case "last":
                    grdMSE.PageIndex = grdMSE.PageCount;
                    break;
            }
        }

        /// <summary>
        /// Page_Load has already read this same drop-down into Pagesize earlier in the request,
        /// because change events fire after Load. The value read here is therefore the same, and
        /// the grid is re-queried with it.
        /// </summary>
        protected void ddlPageSize_SelectedIndexChanged(object sender, EventArgs e)
        {
            GridViewRow gr = grdMSE.BottomPagerRow;
            DropDownList ddlPages = (DropDownList)gr.Cells[0].FindControl("ddlPageSize");
            Pagesize = int.Parse(ddlPages.SelectedValue.ToString());  
            SelectScheduleDetails();
        }

        /// <summary>
        /// Builds the export name from the current time formatted as MM/dd/yyyy HH:mm:ss.
        /// Characters 0-1 are the month, 3-4 the day and 6-9 the year, giving MSE_MM_dd_yyyy with
        /// no time part, so exports made on the same day share a name.
        /// </summary>
        private string ReturnFileName()
        {
            string DtFileName;
            string Display_Time;
            string Display_Dt;
            string Display_Mn;
            string Display_Yr;
            
            Display_Time = DateTime.Now.ToString("MM/dd/yyyy HH:mm:ss");
            Display_Dt = Display_Time.Substring(0,2);
            Display_Mn = Display_Time.Substring(3, 2);
            Display_Yr = Display_Time.Substring(6, 4);

            DtFileName = "MSE_" + Display_Dt + "_" + Display_Mn + "_" + Display_Yr;

            return DtFileName;
        }

        /// <summary>
        /// Re-runs the grid query from the posted fields and streams the rows as an HTML table that
        /// Excel opens as an .xls file, replacing the page response. With no rows it only writes an
        /// alert.
        /// </summary>
        protected void ImgExcel_Click(object sender, EventArgs e)
        {
            string ScheduleAssemblyLine = Request.Form["ScheduleAssemblyLine"].ToString();
            string ScheduleMfgGate = Request.Form["ScheduleMfgGate"].ToString();
            string Report = Request.Form["Report"].ToString();
            DateTime ScheduleDate = Convert.ToDateTime(Request.Form["ScheduleDate"].ToString());

            PRIDETIA.MSE MSEData = new PRIDETIA.MSE();
            List<PRIDETIA.MSE.ScheduleDetails> Lists = new List<PRIDETIA.MSE.ScheduleDetails>();
            Lists = MSEData.SelectScheduleDetails(ScheduleAssemblyLine, ScheduleMfgGate, Report, ScheduleDate);
            if (Lists.Count > 0)
            {

                string FileName = ReturnFileName() + ".xls";
                // Clearing first drops any output already buffered, so only the table is sent.
                Response.Clear();
                Response.Charset = "";
                Response.ContentType = "application/vnd.ms-excel";
                Response.AppendHeader("content-disposition", "attachment; filename=" + FileName);
                System.IO.StringWriter stringWrite = new System.IO.StringWriter();
                System.Web.UI.HtmlTextWriter htmlWrite = new
                System.Web.UI.HtmlTextWriter(stringWrite);

                // The mso-number-format @ style makes Excel treat every cell as text. Values such
                // as dates or codes with leading zeros then appear as sent rather than
                // reformatted.
                htmlWrite.WriteLine("<style> TD { mso-number-format:\\@; } </style> ");
                GridView ExcelGrid = new GridView();
                ExcelGrid.DataSource = Lists;
                ExcelGrid.DataBind();
                ExcelGrid.RenderControl(htmlWrite);
                Response.Write(stringWrite.ToString());
                // Response.End stops the request here, so no page markup is appended after the
                // spreadsheet.
                Response.End();
            }
            else
            {
                Response.Write("<script>alert('Data Not Available.');</script>");
            }
        }

        /// <summary>
        /// Builds a landscape PDF of the same schedule rows in memory with iTextSharp and sends it
        /// as an attachment. The title, a blank spacer row and the column captions repeat on every
        /// page, and a PRIDETIA footer page event is attached.
        /// </summary>
        protected void ImgPdf_Click(object sender, EventArgs e)
        {
            string FileName = ReturnFileName() + ".pdf";

            string ScheduleAssemblyLine = Request.Form["ScheduleAssemblyLine"].ToString();
            string ScheduleMfgGate = Request.Form["ScheduleMfgGate"].ToString();
            string Report = Request.Form["Report"].ToString();
            DateTime ScheduleDate = Convert.ToDateTime(Request.Form["ScheduleDate"].ToString());

            PRIDETIA.MSE MSEData = new PRIDETIA.MSE();
            List<PRIDETIA.MSE.ScheduleDetails> Lists = new List<PRIDETIA.MSE.ScheduleDetails>();
            Lists = MSEData.SelectScheduleDetails(ScheduleAssemblyLine, ScheduleMfgGate, Report, ScheduleDate);

            if (Lists.Count > 0)
            {
                //Create the Font for text 
                iTextSharp.text.Font Titlefont = FontFactory.GetFont("Arial", 14, iTextSharp.text.Font.BOLD);
                iTextSharp.text.Font font = FontFactory.GetFont("Arial", 10);
                iTextSharp.text.Font boldFont = FontFactory.GetFont("Arial", 10, iTextSharp.text.Font.BOLD);
                //Create a new Document instance
                iTextSharp.text.Document doc = new iTextSharp.text.Document(iTextSharp.text.PageSize._11X17.Rotate(), 50, 50, 25, 25);
                MemoryStream memoryStream = new MemoryStream();
                // The writer streams into memoryStream, so nothing reaches the response until the
                // document is closed and the bytes are copied out.
                PdfWriter writer = PdfWriter.GetInstance(doc, memoryStream);
                doc.Open();
                PdfContentByte cbContent = writer.DirectContent;

                try
                {
                    //Create the PDF Table with 14 columns
                    PdfPTable PdfTable = new PdfPTable(14);
                    PdfTable.TotalWidth = 1110f;
                    // The relative widths sum to 7.0 across 14 columns. A 0.5 column gets 1110 ×
                    // 0.5 / 7 ≈ 79 points, SER (0.3) gets ≈ 48, and ScheduledFinish (0.7) gets ≈
                    // 111.
                    float[] widths = new float[] { 0.5f, 0.5f, 0.5f, 0.5f, 0.5f, 0.5f, 0.5f, 0.3f, 0.5f, 0.5f, 0.5f, 0.5f, 0.7f, 0.5f };
                    PdfTable.SetWidths(widths);

                    // LockedWidth makes TotalWidth the actual table width instead of a percentage
                    // of the page.
                    PdfTable.LockedWidth = true;

                    //Create the header
                    PdfPCell cell;

                    cell = new PdfPCell(new Paragraph(Report + " Report for " + ScheduleAssemblyLine + " " + ScheduleMfgGate + " Gate " + ScheduleDate.ToShortDateString(), Titlefont));
                    // Spanning all 14 columns makes the title a full row. The table's first row is
                    // the title, the second the spacer and the third the captions.
                    cell.Colspan = 14;
                    cell.Border = 0;
                    cell.HorizontalAlignment = 1; //0=Left, 1=Centre, 2=Right
                    PdfTable.AddCell(cell);

                    cell = new PdfPCell(new Paragraph("", Titlefont));
                    cell.Colspan = 14;
                    cell.Border = 0;
                    PdfTable.AddCell(cell);

                    //Create the data fields
                    PdfTable.AddCell(new Paragraph("Q2C", boldFont));
                    PdfTable.AddCell(new Paragraph("JobName", boldFont));
                    PdfTable.AddCell(new Paragraph("TargetDate", boldFont));
                    PdfTable.AddCell(new Paragraph("ShipDate", boldFont));
                    PdfTable.AddCell(new Paragraph("Released", boldFont));
                    PdfTable.AddCell(new Paragraph("Queued", boldFont));
                    PdfTable.AddCell(new Paragraph("ActualStart", boldFont));
                    PdfTable.AddCell(new Paragraph("SER", boldFont));
                    PdfTable.AddCell(new Paragraph("RunTime", boldFont));
                    PdfTable.AddCell(new Paragraph("ElecClpx", boldFont));
                    PdfTable.AddCell(new Paragraph("MechClpx", boldFont));
                    PdfTable.AddCell(new Paragraph("ScheduledStart", boldFont));
                    PdfTable.AddCell(new Paragraph("ScheduledFinish", boldFont));
                    PdfTable.AddCell(new Paragraph("ActualFinish", boldFont));

                    //Add Footer and Header to be displayed
                    PdfTable.HeaderRows = 3;
                    // HeaderRows is set to 3 just above, so the title, spacer and caption rows
                    // repeat at the top of each page. The footer event is attached before the
                    // table is added, so it is in place as the table's pages are finished.
                    writer.PageEvent = new PRIDETIA.RENVOBEXFooter();

                    //Loops through the List Collection
                    foreach (PRIDETIA.MSE.ScheduleDetails ScheduleInfo in Lists)
                    {
                        // Each record adds exactly 14 cells in caption order, and the table starts
                        // a new row after every 14 cells. The cell order here must therefore stay
                        // in step with the captions.
                        cell = new PdfPCell(new Paragraph(ScheduleInfo.Q2C, font)); cell.HorizontalAlignment = 0; PdfTable.AddCell(cell);
                        cell = new PdfPCell(new Paragraph(ScheduleInfo.JobName, font)); cell.HorizontalAlignment = 0; PdfTable.AddCell(cell);
                        cell = new PdfPCell(new Paragraph(ScheduleInfo.TargetDate, font)); cell.HorizontalAlignment = 0; PdfTable.AddCell(cell);
                        cell = new PdfPCell(new Paragraph(ScheduleInfo.ShipDate, font)); cell.HorizontalAlignment = 0; PdfTable.AddCell(cell);
                        cell = new PdfPCell(new Paragraph(ScheduleInfo.Released, font)); cell.HorizontalAlignment = 0; PdfTable.AddCell(cell);
                        cell = new PdfPCell(new Paragraph(ScheduleInfo.Queued, font)); cell.HorizontalAlignment = 0; PdfTable.AddCell(cell);
                        cell = new PdfPCell(new Paragraph(ScheduleInfo.ActualStart, font)); cell.HorizontalAlignment = 0; PdfTable.AddCell(cell);
                        cell = new PdfPCell(new Paragraph(ScheduleInfo.SER, font)); cell.HorizontalAlignment = 0; PdfTable.AddCell(cell);
                        cell = new PdfPCell(new Paragraph(ScheduleInfo.RunTime, font)); cell.HorizontalAlignment = 0; PdfTable.AddCell(cell);
                        cell = new PdfPCell(new Paragraph(ScheduleInfo.ElecClpx, font)); cell.HorizontalAlignment = 0; PdfTable.AddCell(cell);
                        cell = new PdfPCell(new Paragraph(ScheduleInfo.MechClpx, font)); cell.HorizontalAlignment = 0; PdfTable.AddCell(cell);
                        cell = new PdfPCell(new Paragraph(ScheduleInfo.ScheduledStart, font)); cell.HorizontalAlignment = 0; PdfTable.AddCell(cell);
                        cell = new PdfPCell(new Paragraph(ScheduleInfo.ScheduledFinish, font)); cell.HorizontalAlignment = 0; PdfTable.AddCell(cell);
                        cell = new PdfPCell(new Paragraph(ScheduleInfo.ActualFinish, font)); cell.HorizontalAlignment = 0; PdfTable.AddCell(cell);

                    }

                    //Add the PDF table to the document 
                    doc.Add(PdfTable);
                    //Close the PDF Document
                    doc.Close();
                    // Headers are set only after doc.Close has flushed the finished PDF into the
                    // stream.
                    Response.ContentType = "application/pdf";
                    Response.AddHeader("Content-Disposition", string.Format("attachment;filename=" + FileName));
                    Response.BinaryWrite(memoryStream.ToArray());
                }
                catch (Exception ex)
                {
                    string err = ex.Message;
                }
                // End runs whether or not building succeeded, so the page never renders after the
                // file.
                Response.End();
            }
            else
            {
                Response.Write("<script>alert('Data Not Available.');</script>");
            }
        }

        /// <summary>
        /// Adds an extra title row above the grid's column header each time the header row is
        /// created. The title shows the report, line, gate and date from the posted fields.
        /// </summary>
        protected void grdMSE_RowCreated(object sender, GridViewRowEventArgs e)
        {
            try
            {
                string ScheduleAssemblyLine = Request.Form["ScheduleAssemblyLine"].ToString();
                string ScheduleMfgGate = Request.Form["ScheduleMfgGate"].ToString();
                string Report = Request.Form["Report"].ToString();
                // On requests without these fields, ToString on a missing value throws and no
                // title row is added.
                DateTime ScheduleDate = Convert.ToDateTime(Request.Form["ScheduleDate"].ToString());

                if (e.Row.RowType == DataControlRowType.Header)
                {
                    GridView gv = (GridView)sender;
                    GridViewRow HeaderGridRow = new GridViewRow(0, 0, DataControlRowType.Header, DataControlRowState.Insert);

                    TableCell HeaderCell = new TableCell();
                    HeaderCell = new TableCell();

                    HeaderCell.Text = Report + " Report for " + ScheduleAssemblyLine + " " + ScheduleMfgGate + " Gate " + ScheduleDate.ToShortDateString();
                    HeaderCell.ColumnSpan = 14;
                    HeaderCell.HorizontalAlign = HorizontalAlign.Center;
                    HeaderCell.BorderColor = System.Drawing.Color.White;
                    HeaderCell.BorderWidth = 1;
                    HeaderCell.Font.Bold = true;

                    HeaderGridRow.Cells.Add(HeaderCell);
                    // Controls[0] is the table the grid renders into, so inserting at 0 puts the
                    // title above the column captions. ColumnSpan 14 matches the 14 schedule
                    // columns.
                    gv.Controls[0].Controls.AddAt(0, HeaderGridRow);           
                }
            }
            catch (Exception ex)
            {
                string err = ex.Message;
            }

        }

        /// <summary>
        /// Emits a Google Charts gauge script for the run-rate KPI into ltRunRate. The script loads
        /// the gauge package, fills a two-column table and draws into chart_Rundiv once the library
        /// is ready.
        /// </summary>
        private void Bind_RunRateChart(string AssemblyLine, string MfgGate,DateTime BeginDate,DateTime EndDate)
        {
            try
            {
                PRIDETIA.MSE MSEData = new PRIDETIA.MSE();
                List<PRIDETIA.MSE.MeasureScheduleExec> _MSE = new List<PRIDETIA.MSE.MeasureScheduleExec>();

                _MSE = MSEData.SelectMeasureScheduleExec(AssemblyLine, MfgGate, BeginDate, EndDate);

                // A null result throws on Count and lands in the catch, so nothing is drawn.
                if (_MSE.Count > 0)
                {
                    System.Text.StringBuilder _RunRateTable = new System.Text.StringBuilder();

                    _RunRateTable.Append(" <script type='text/javascript'>" +
                        @"
                        google.load('visualization', '1', {packages:['gauge']});
                        google.setOnLoadCallback(drawChart);
                        function drawChart() {
                        var data = new google.visualization.DataTable();
                        data.addColumn('string', 'Label');
                        data.addColumn('number', 'Value');");

                    _RunRateTable.Append("data.addRows(2);");
                    int cnt = 0;
                    foreach (PRIDETIA.MSE.MeasureScheduleExec _MeasureScheduleExec in _MSE)
                    {
                        // cnt stays 0, so each record writes row 0. The chart and options declared
                        // for the last record are the ones the final draw call uses.
                        _RunRateTable.Append("data.setValue( " + cnt + "," + (0) + ",'KPI');");
                        _RunRateTable.Append("data.setValue(" + cnt + "," + (1) + "," + _MeasureScheduleExec.PctRunKPI.ToString() + ") ;");

                        _RunRateTable.Append("var chart = new google.visualization.Gauge(document.getElementById('chart_Rundiv'));");
                        // Colour bands come from the record's thresholds: red from 0 to PctRunRed,
                        // yellow from PctRunRed to PctRunYellow, green from PctRunYellow to 100.
                        // For example, 60 and 80 give red 0-60, yellow 60-80 and green 80-100.
                        _RunRateTable.Append(" var options = {width: 800, height: 300, redFrom: 0, redTo: " + _MeasureScheduleExec.PctRunRed.ToString() + ",");
                        _RunRateTable.Append("greenFrom: " + _MeasureScheduleExec.PctRunYellow.ToString() + ", greenTo:100,");
                        _RunRateTable.Append("yellowFrom: " + _MeasureScheduleExec.PctRunRed.ToString() + ", yellowTo: " + _MeasureScheduleExec.PctRunYellow.ToString() + ", minorTicks: 5};");
                    }
                    
                    // This closes the drawChart function opened above. chart and options are var
                    // declarations inside that function, and the loop ran at least once, so both
                    // exist here.
                    _RunRateTable.Append(" chart.draw(data, options);}");
                    _RunRateTable.Append("</script>");
                    // The caption is set only when rows exist, so an empty result leaves the
                    // literal and caption as they were.
                    ltRunRate.Text = _RunRateTable.ToString().TrimEnd(new char[] { ',' });
                    lblRunRate.Text = "Run Rate";
                }
            }
            catch (Exception ex)
            { 
                string err = ex.Message; 
            }
            finally { }
        }

        /// <summary>
        /// Same script generation as Bind_RunRateChart, but for the schedule KPI into
        /// chart_Schedulediv. It uses PctSchKPI, with PctSchRed and PctSchYellow bounding the red,
        /// yellow and green bands.
        /// </summary>
        private void Bind_ScheduleChart(string AssemblyLine, string MfgGate, DateTime BeginDate, DateTime EndDate)
        {
            try
            {
                PRIDETIA.MSE MSEData = new PRIDETIA.MSE();
                List<PRIDETIA.MSE.MeasureScheduleExec> _MSE = new List<PRIDETIA.MSE.MeasureScheduleExec>();

                _MSE = MSEData.SelectMeasureScheduleExec(AssemblyLine, MfgGate, BeginDate, EndDate);

                if (_MSE.Count > 0)
                {
                    System.Text.StringBuilder _RunRateTable = new System.Text.StringBuilder();

                    _RunRateTable.Append(" <script type='text/javascript'>" +
                        @"
                        google.load('visualization', '1', {packages:['gauge']});
                        google.setOnLoadCallback(drawChart);
                        function drawChart() {
                        var data = new google.visualization.DataTable();
                        data.addColumn('string', 'Label');
                        data.addColumn('number', 'Value');");

                    _RunRateTable.Append("data.addRows(2);");
                    int cnt = 0;
                    foreach (PRIDETIA.MSE.MeasureScheduleExec _MeasureScheduleExec in _MSE)
                    {
                        _RunRateTable.Append("data.setValue( " + cnt + "," + (0) + ",'KPI');");
                        _RunRateTable.Append("data.setValue(" + cnt + "," + (1) + "," + _MeasureScheduleExec.PctSchKPI.ToString() + ") ;");

                        _RunRateTable.Append("var chart = new google.visualization.Gauge(document.getElementById('chart_Schedulediv'));");
                        _RunRateTable.Append(" var options = {width: 800, height: 300, redFrom: 0, redTo: " + _MeasureScheduleExec.PctSchRed.ToString() + ","); 
                        _RunRateTable.Append("greenFrom: " + _MeasureScheduleExec.PctSchYellow.ToString() + ", greenTo:100,");
                        _RunRateTable.Append("yellowFrom: " + _MeasureScheduleExec.PctSchRed.ToString() + ", yellowTo: " + _MeasureScheduleExec.PctSchYellow.ToString() + ", minorTicks: 5};");
                    }

                    _RunRateTable.Append(" chart.draw(data, options);}");
                    _RunRateTable.Append("</script>");
                    ltSchedule.Text = _RunRateTable.ToString().TrimEnd(new char[] { ',' });
                    lblSchedule.Text = "Schedule";
                }
            }
            catch (Exception ex)
            {
                string err = ex.Message;
            }
            finally { }
        }


        /// <summary>
        /// Reloads both gauges for the performance summary filters. It also empties the grid,
        /// clears the tab field and shows the performance Excel button.
        /// </summary>
        protected void btnDashBoard_ServerClick(object sender, EventArgs e)
        {
            hdFieldTabPage2.Value = "";
            ImgPerformanceExcel.Visible = true;
            grdMSE.DataSource = null;
            grdMSE.DataBind();

            AssemblyLine = Request.Form["PerformanceSummaryAssemblyLine"];
            MfgGate = Request.Form["PerformanceSummaryMfgGate"];
            BeginDate = Convert.ToDateTime(Request.Form["PerformanceBeginDt"].ToString());
            EndDate = Convert.ToDateTime(Request.Form["PerformanceEndDt"].ToString());


            Bind_RunRateChart(AssemblyLine, MfgGate, BeginDate, EndDate);
            Bind_ScheduleChart(AssemblyLine, MfgGate, BeginDate, EndDate);

        }

        /// <summary>
        /// Exports SelectScheduleExec rows for the posted performance filters as an Excel-readable
        /// HTML table. It uses the same text-format style and Response.End as ImgExcel_Click.
        /// </summary>
        protected void ImgPerformanceExcel_Click(object sender, ImageClickEventArgs e)
        {
            AssemblyLine = Request.Form["PerformanceSummaryAssemblyLine"];
            MfgGate = Request.Form["PerformanceSummaryMfgGate"];
            BeginDate = Convert.ToDateTime(Request.Form["PerformanceBeginDt"].ToString());
            EndDate = Convert.ToDateTime(Request.Form["PerformanceEndDt"].ToString());

            PRIDETIA.MSE MSEData = new PRIDETIA.MSE();
            List<PRIDETIA.MSE.ScheduleExec> Lists = new List<PRIDETIA.MSE.ScheduleExec>();
            Lists = MSEData.SelectScheduleExec(AssemblyLine, MfgGate, BeginDate, EndDate);
            if (Lists.Count > 0)
            {

                string FileName = ReturnFileName() + ".xls";
                Response.Clear();
                Response.Charset = "";
                Response.ContentType = "application/vnd.ms-excel";
                Response.AppendHeader("content-disposition", "attachment; filename=" + FileName);
                System.IO.StringWriter stringWrite = new System.IO.StringWriter();
                System.Web.UI.HtmlTextWriter htmlWrite = new
                System.Web.UI.HtmlTextWriter(stringWrite);

                htmlWrite.WriteLine("<style> TD { mso-number-format:\\@; } </style> ");
                
                GridView ExcelGrid = new GridView();
                
                ExcelGrid.DataSource = Lists;
                ExcelGrid.DataBind();
                ExcelGrid.RenderControl(htmlWrite);

                Response.Write(stringWrite.ToString());
                Response.End();
            }
            else
            {
                Response.Write("<script>alert('Data Not Available.');</script>");
            }
        }

        /// <summary>
        /// Rebuilds the gate flow charts for the posted line and dates and puts GateFlow into the
        /// tab field.
        /// </summary>
        protected void btnGateFlow_ServerClick(object sender, EventArgs e)
        {
            hdFieldTabPage2.Value = "GateFlow";

            AssemblyLine = Request.Form["GateFlowAssemblyLine"];
            BeginDate = Convert.ToDateTime(Request.Form["GateFlowBeginDt"].ToString());
            EndDate = Convert.ToDateTime(Request.Form["GateFlowEndDt"].ToString());

            SelectGateFlow(AssemblyLine, BeginDate, EndDate);
           
        }

        /// <summary>
        /// Runs sp_MeasureGateFlow and, when it returns rows, binds two column charts with one bar
        /// per MfgGate: ChartRunRate from PctRunKPI and ChartSchedule from PctSchKPI. Both charts
        /// look up Title1 and ChartArea1 by name.
        /// </summary>
        public void SelectGateFlow(string AssemblyLine,DateTime BeginDate,DateTime EndDate)
        {
            DataTable dt = new DataTable();
            // SE0085MSE must exist among the configured connection strings, or the lookup fails
            // before any query.
            string constr  = ConfigurationManager.ConnectionStrings["SE0085MSE"].ConnectionString;
            using (SqlConnection con = new SqlConnection(constr))
            {
                using (SqlCommand cmd = new SqlCommand("sp_MeasureGateFlow"))
                {
                    cmd.Connection = con;
                    cmd.CommandType = CommandType.StoredProcedure;
                    cmd.Parameters.Add("@pAssemblyLineAbbrv", SqlDbType.VarChar).Value = AssemblyLine;
                    cmd.Parameters.Add("@pSchedBeginDate", SqlDbType.DateTime).Value = BeginDate;
                    cmd.Parameters.Add("@pSchedEndDate", SqlDbType.DateTime).Value = EndDate;

                   
                    using (SqlDataAdapter reader = new SqlDataAdapter(cmd))
                    { 
                        // Fill opens the closed connection for the query and closes it again
                        // afterwards.
                        reader.Fill(dt);
                    }

                    if (dt.Rows.Count > 0)
                    {
                        // Draw RunRate Chart

                        string[] x = new string[dt.Rows.Count];
                        int[] y = new int[dt.Rows.Count];

                        for (int i = 0; i < dt.Rows.Count; i++)
                        {
                            x[i] = dt.Rows[i]["MfgGate"].ToString();
                            // Convert.ToInt32 rounds a fractional KPI to the nearest integer, with
                            // halves going to even (79.5 becomes 80, 78.5 becomes 78). A DBNull
                            // value throws.
                            y[i] = Convert.ToInt32(dt.Rows[i]["PctRunKPI"]);
                        }

                        ChartRunRate.Series[0].Points.DataBindXY(x, y);
                        ChartRunRate.Series[0].BorderWidth = 2; 
                        ChartRunRate.Series[0].ChartType = SeriesChartType.Column;
                        ChartRunRate.BorderSkin.SkinStyle = BorderSkinStyle.Emboss;
                        ChartRunRate.BorderlineColor = System.Drawing.Color.FromArgb(26, 59, 105);
                        ChartRunRate.BorderlineWidth = 3;
                        ChartRunRate.BackColor = System.Drawing.Color.NavajoWhite;
                        ChartRunRate.Titles["Title1"].Font = new System.Drawing.Font("Times New Roman", 15, System.Drawing.FontStyle.Bold);
                        ChartRunRate.Titles["Title1"].Text = "% of Run Rate";
                        ChartRunRate.ChartAreas["ChartArea1"].BackColor = System.Drawing.Color.White;
                        ChartRunRate.ChartAreas["ChartArea1"].AxisX.MajorGrid.Enabled = false;
                        ChartRunRate.ChartAreas["ChartArea1"].AxisY.MajorGrid.Enabled = true;
                        // Vertical labels with Interval 1 keep every gate name on the axis even
                        // when there are many gates.
                        ChartRunRate.ChartAreas["ChartArea1"].AxisX.LabelStyle.Angle = -90;
                        ChartRunRate.ChartAreas["ChartArea1"].AxisX.LabelStyle.Interval = 1;
                        ChartRunRate.ChartAreas["ChartArea1"].AxisX.LabelStyle.ForeColor = System.Drawing.Color.Blue;

                        // Draw Schedule Chart

                        string[] a = new string[dt.Rows.Count];
                        int[] b = new int[dt.Rows.Count];

                        for (int i = 0; i < dt.Rows.Count; i++)
                        {
                            a[i] = dt.Rows[i]["MfgGate"].ToString();
                            b[i] = Convert.ToInt32(dt.Rows[i]["PctSchKPI"]);
                        }

                        ChartSchedule.Series[0].Points.DataBindXY(a, b);
                        ChartSchedule.Series[0].BorderWidth = 2; 
                        ChartSchedule.Series[0].ChartType = SeriesChartType.Column;
                        ChartSchedule.BorderSkin.SkinStyle = BorderSkinStyle.Emboss;
                        ChartSchedule.BorderlineColor = System.Drawing.Color.FromArgb(26, 59, 105);
                        ChartSchedule.BorderlineWidth = 3;
                        ChartSchedule.BackColor = System.Drawing.Color.NavajoWhite;
                        ChartSchedule.Titles["Title1"].Font = new System.Drawing.Font("Times New Roman", 15, System.Drawing.FontStyle.Bold);
                        ChartSchedule.Titles["Title1"].Text = "% On Time";
                        ChartSchedule.ChartAreas["ChartArea1"].BackColor = System.Drawing.Color.White;
                        ChartSchedule.ChartAreas["ChartArea1"].AxisX.MajorGrid.Enabled = false;
                        ChartSchedule.ChartAreas["ChartArea1"].AxisY.MajorGrid.Enabled = true;
                        ChartSchedule.ChartAreas["ChartArea1"].AxisX.LabelStyle.Angle = -90;
                        ChartSchedule.ChartAreas["ChartArea1"].AxisX.LabelStyle.Interval = 1;
                        ChartSchedule.ChartAreas["ChartArea1"].AxisX.LabelStyle.ForeColor = System.Drawing.Color.Blue;

                    }
                }
            }
        }

        /// <summary>
        /// Collects the gate load filters and draws the load chart. The chosen gate is also kept in
        /// hdGateLoadMfgGate so it travels back with the page.
        /// </summary>
        protected void btnGateLoad_ServerClick(object sender, EventArgs e)
        {
            hdFieldTabPage2.Value = "GateLoad";
            hdGateLoadMfgGate.Value = Request.Form["GateLoadMfgGate"].ToString();

            String AssemblyLine = Request.Form["GateLoadAssemblyLine"];
            string MfgGate = Request.Form["GateLoadMfgGate"];
            DateTime BeginDate = Convert.ToDateTime(Request.Form["GateLoadBeginDt"]);
            DateTime EndDate = Convert.ToDateTime(Request.Form["GateLoadEndDt"]);
            // Convert.ToInt32 of a missing field returns 0 and Convert.ToDateTime returns
            // DateTime.MinValue, so absent inputs reach the procedure as those values.
            int ReturnUnits = Convert.ToInt32(Request.Form["ReturnUnits"]);
            int HeadCount = Convert.ToInt32(Request.Form["HeadCount"]);
            String iftemp = Request.Form["IncFinished"];
            // Only the exact string 1 includes finished items; any other value means false.
            bool IncFinished = iftemp.Equals("1") ? true : false;
            
            Bind_GateLoadChart(AssemblyLine, MfgGate, BeginDate, EndDate, ReturnUnits, HeadCount, IncFinished);
        }

        /// <summary>
        /// Page method callable from client script; being static, it reaches no page controls. It
        /// returns the gates from sp_FetchMfgGates for one line as JSON that Json.NET writes as an
        /// array of row objects keyed by column name. The return type is a string, so the script
        /// service wraps that text once more, and the caller must parse the inner JSON itself.
        /// </summary>
        [WebMethod]
        [ScriptMethod(ResponseFormat = ResponseFormat.Json)]
        public static string SelectMfgGate(string AssemblyLine)
        {
            DataTable dt = new DataTable();
            string constr = ConfigurationManager.ConnectionStrings["SE0085MSE"].ConnectionString;
            using (SqlConnection con = new SqlConnection(constr))
            {
                using (SqlCommand cmd = new SqlCommand("sp_FetchMfgGates"))
                {
                    cmd.Connection = con;
                    cmd.CommandType = CommandType.StoredProcedure;
                    cmd.Parameters.Add("@pAssemblyLineAbbrv", SqlDbType.VarChar).Value = AssemblyLine;

                    using (SqlDataAdapter reader = new SqlDataAdapter(cmd))
                    { reader.Fill(dt); }
                }
                string strResponse = JsonConvert.SerializeObject(dt);
                return strResponse;
            }
        }

         /// <summary>
         /// Runs sp_MeasureGateLoad with all seven filters and draws ChartGateLoad as a red line of
         /// MfgGateLoad against SchDate from the first result table. The title, chart area, legend
         /// and series are all added in code.
         /// </summary>
         private void Bind_GateLoadChart(String AssemblyLine, String MfgGate, DateTime BeginDate, DateTime EndDate, 
                                         int ReturnUnit,int HeadCount, bool IncFinished)
        {
            string constr = ConfigurationManager.ConnectionStrings["SE0085MSE"].ConnectionString;
            DataSet ds = new DataSet();

            try
            {
                using (SqlConnection con = new SqlConnection(constr))
                {
                    using (SqlCommand cmd = new SqlCommand("sp_MeasureGateLoad"))
                    {
                        cmd.Connection = con;
                        cmd.CommandType = CommandType.StoredProcedure;
                        cmd.Parameters.Add("@pAssemblyLineAbbrv", SqlDbType.VarChar).Value = AssemblyLine;
                        cmd.Parameters.Add("@pMfgGate", SqlDbType.VarChar).Value = MfgGate;
                        cmd.Parameters.Add("@pSchedBeginDate", SqlDbType.DateTime).Value = BeginDate;
                        cmd.Parameters.Add("@pSchedEndDate", SqlDbType.DateTime).Value = EndDate;
                        cmd.Parameters.Add("@pReturnUnits", SqlDbType.Int).Value = ReturnUnit;
                        cmd.Parameters.Add("@pHeadCount", SqlDbType.Int).Value = HeadCount;
                        cmd.Parameters.Add("@pIncFinished", SqlDbType.Bit).Value = IncFinished;
                    
                        using (SqlDataAdapter reader = new SqlDataAdapter(cmd))
                        { reader.Fill(ds); }
                    }
                }

                // Tables[0] is the first result set. With no result set this throws, the catch
                // takes it, and the chart stays undrawn.
                DataTable dtResult = ds.Tables[0];

                ChartGateLoad.BorderSkin.SkinStyle = BorderSkinStyle.Emboss;
                ChartGateLoad.BorderlineColor = System.Drawing.Color.FromArgb(26, 59, 105);
                ChartGateLoad.BorderlineWidth = 3;
                ChartGateLoad.BackColor = System.Drawing.Color.NavajoWhite;

                // The title reads the gate straight from the form rather than from the MfgGate
                // argument, although both come from GateLoadMfgGate.
                ChartGateLoad.Titles.Add(Request.Form["GateLoadMfgGate"] + " Load");
                ChartGateLoad.Titles[0].Font = new System.Drawing.Font("Times New Roman", 15, System.Drawing.FontStyle.Bold);

                // Index 0 below refers to the items added here only if the chart started with none
                // of that kind.
                ChartGateLoad.ChartAreas.Add("chtArea");
                ChartGateLoad.ChartAreas[0].AxisX.TitleFont = new System.Drawing.Font("Verdana", 11, System.Drawing.FontStyle.Bold);
                ChartGateLoad.ChartAreas[0].AxisY.TitleFont = new System.Drawing.Font("Verdana", 11, System.Drawing.FontStyle.Bold);
                ChartGateLoad.ChartAreas[0].BorderDashStyle = ChartDashStyle.Solid;
                ChartGateLoad.ChartAreas[0].BorderWidth = 2;
                ChartGateLoad.Legends.Add("MfgGateLoad");
                ChartGateLoad.Series.Add("MfgGateLoad");
                ChartGateLoad.Series[0].ChartType = SeriesChartType.Line;

                // Binds by column name from the table's default view: SchDate for X and
                // MfgGateLoad for Y.
                ChartGateLoad.Series[0].Points.DataBindXY(dtResult.DefaultView, "SchDate", dtResult.DefaultView, "MfgGateLoad");

                // A zero-width grid hides the vertical grid lines on the X axis.
                Grid GridX = new Grid();
                GridX.LineWidth = 0;
                ChartGateLoad.ChartAreas[0].AxisX.MajorGrid = GridX;

                ChartGateLoad.Series[0].MarkerStyle = MarkerStyle.Circle;
                ChartGateLoad.Series[0].MarkerSize = 10;
                // #VALY{G} is a chart keyword replaced with each point's Y value in general
                // format.
                ChartGateLoad.Series[0].ToolTip = "Data Point Y Value: #VALY{G}";
                ChartGateLoad.Series[0].BorderWidth = 3;
                ChartGateLoad.Series[0].Color = System.Drawing.Color.Red;
                

                ChartGateLoad.Legends[0].LegendStyle = LegendStyle.Table;
                ChartGateLoad.Legends[0].TableStyle = LegendTableStyle.Wide;
                ChartGateLoad.Legends[0].Docking = Docking.Bottom;

                ChartGateLoad.ChartAreas[0].AxisX.MinorTickMark.Enabled = true;
                ChartGateLoad.ChartAreas[0].AxisX.LabelStyle.Angle = -90;
                ChartGateLoad.ChartAreas[0].AxisX.LabelStyle.Interval = 1;
                ChartGateLoad.ChartAreas[0].AxisX.LabelStyle.ForeColor = System.Drawing.Color.Blue;
                
            }
            catch (Exception ex)
            {
                string err = ex.Message;
            }
            finally
            {
                // The data set is released in every outcome, after the chart binding has run.
                ds.Clear();
                ds.Dispose();
            }
        }

    }
    
}
