/*
 * Searches shortage records by status, order, part, section and sector, and shows them as a
 * downloadable PDF or a paged, sortable grid. On the first request it fills the filter lists.
 * btnSubmit_Click then either builds the PDF from TELSAREX_LIB records or binds the GridView from
 * the sp_SWBDShortages stored procedure. Grid paging, page size changes and sorting all rebind
 * through BindGridRecord, which uses the Pagesize field set in Page_Load and the sort column and
 * direction kept in ViewState. The total row count passes from BindGridRecord to
 * grdTELSAREX_DataBound through a hidden field, and DataBound uses it to fill the pager labels.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Data.SqlClient;
using System.Data;
using System.Web.UI.HtmlControls;
using System.Configuration;
using iTextSharp.text;
using iTextSharp.text.pdf;
using System.IO;
using TELSAREX_LIB;

namespace TELSAREX
{
    public partial class TELSAREX_Reports : System.Web.UI.Page
    {
        /// <summary>
        /// Rows per grid page. It is not persisted: Page_Load reads it again from the pager
        /// dropdown on every request, and other handlers rely on that read.
        /// </summary>
        int Pagesize;

        protected void Page_Load(object sender, EventArgs e)
        {
            // Runs on every request, postbacks included, so the label always shows the current
            // date.
            lblDate.Text = DateTime.Now.ToShortDateString();
            lblDate.ForeColor = System.Drawing.Color.Red;

            // The lists are filled only on the first request; on postbacks their items and
            // selections come back from view state.
            if (!this.Page.IsPostBack)
            {
                FetchPartNumber();
                FetchOrderNumber();
                FetchSector();
                FillSection();
            }

            GridViewRow bottomRow;
            DropDownList ddl;
            try
            {
                // BottomPagerRow is null until the grid has been bound with paging, so on the
                // first request this throws and the catch supplies the default size.
                bottomRow = grdTELSAREX.BottomPagerRow;
                ddl = (DropDownList)bottomRow.Cells[0].FindControl("ddlPageSize");
                Pagesize = int.Parse(ddl.SelectedValue.ToString());
                ddl.SelectedValue = Pagesize.ToString();
            }
            catch (Exception ex)
            {
                // Fallback of 5 rows per page when no pager dropdown can be read.
                Pagesize = 05;
                string errormsg = ex.Message;
            }

            grdTELSAREX.Attributes.Add("bordercolor", "#009530");

        }

        /// <summary>
        /// Builds a month_day_year stamp from fixed offsets in an MM/dd/yyyy string. For example,
        /// month 3 and day 7 give 03_07_ followed by the four-digit year. The offsets hold only
        /// while the culture's date separator is one character.
        /// </summary>
        private string ReturnFileName()
        {
            string dt = DateTime.Now.ToString("MM/dd/yyyy HH:mm:ss");
            string dd = dt.Substring(0, 2);
            string mm = dt.Substring(3, 2);
            string yyyy = dt.Substring(6, 4);
            string fileName = dd + "_" + mm + "_" + yyyy;
            return fileName;
        }

        /// <summary>
        /// Resets only the five filter controls; the order-by and output choices, and the grid,
        /// keep their current state.
        /// </summary>
        protected void btnClearAll_Click(object sender, EventArgs e)
        {           
            rblActiveOption.ClearSelection();
            ddlOrderNo.ClearSelection();
            ddlPartNo.ClearSelection();
            ddlSection.ClearSelection();
            ddlSector.ClearSelection();            
        }

        /// <summary>
        /// Builds the shortage report as a landscape 11x17 PDF in memory and sends it as a file
        /// download. OrderByStr picks the file name and the title row, and it is also passed to the
        /// library as the sort key. Any value other than ShipDate, CurProm, OrderNum or TargetDate
        /// falls to the Original Target variant.
        /// </summary>
        private void SWBD(string OrderByStr)
        {
            string OrderBy = OrderByStr;
            string FileName;
            if (OrderBy == "ShipDate")
                FileName = "SWBD_Shortages_By_Ship_Date_" + ReturnFileName() + ".pdf";
            else if (OrderBy == "CurProm")
                FileName = "SWBD_Shortages_By_Cur_Prom_" + ReturnFileName() + ".pdf";
            else if (OrderBy == "OrderNum")
                FileName = "SWBD_Shortages_By_Order_Num_" + ReturnFileName() + ".pdf";
            else if (OrderBy == "TargetDate")
                FileName = "SWBD_Shortages_By_Target_Date_" + ReturnFileName() + ".pdf";
            else
                FileName = "SWBD_Shortages_By_Original_Target_" + ReturnFileName() + ".pdf";


            // The same five filter values are sent to the stored procedure in BindGridRecord, so
            // the PDF and the grid share one filter set.
            string StatusParam = rblActiveOption.SelectedValue.ToString();
            string OrderParam = ddlOrderNo.SelectedValue.ToString();
            string PartNoParam = ddlPartNo.SelectedValue.ToString();
            string SectionParam = ddlSection.SelectedValue.ToString();
            string SectorParam = ddlSector.SelectedValue.ToString();

            TELSAREX_LIB.TELSAREX TELSAREXObj = new TELSAREX_LIB.TELSAREX();
            List<TELSAREX_LIB.TELSAREX.TELSAREXGridRecord> lstTELSAREXGridRecord = new List<TELSAREX_LIB.TELSAREX.TELSAREXGridRecord>();
            lstTELSAREXGridRecord = TELSAREXObj.SelectSWBDShortagesByShipDate(StatusParam, OrderParam, PartNoParam, SectionParam, SectorParam, OrderBy);

            // An empty result produces no PDF; the else branch shows the Data Not Available popup
            // instead.
            if (lstTELSAREXGridRecord.Count > 0)
            {

                Font fnt10 = FontFactory.GetFont("Arial", 10, Font.BOLD);
                Font fnt9 = FontFactory.GetFont("Arial", 8);
                Font fnt11 = FontFactory.GetFont("Arial", 10, Font.BOLD);

                // Rotate swaps the page sides to give landscape, with margins of 25 points on each
                // side. This leaves 1224 minus 50, or 1174 points of width, so the 1120-point
                // table fits.
                Document doc = new Document(PageSize._11X17.Rotate(), 25, 25, 25, 25);
                MemoryStream memoryStream = new MemoryStream();
                PdfWriter writer = PdfWriter.GetInstance(doc, memoryStream);
                doc.Open();

                PdfContentByte cb = writer.DirectContent;
                try
                {
                    PdfPTable tableLayout = new PdfPTable(19);
                    tableLayout.TotalWidth = 1120;
                    // The 19 relative widths sum to 12 and are scaled to the locked 1120 points. A
                    // 0.5 column therefore gets 1120 × 0.5 / 12 ≈ 46.7 points, and a 1 column gets
                    // about 93.3 points.
                    float[] widths = new float[] { 0.5f, .5f, .5f, .5f, .5f, .5f, .5f, 0.4f, 0.4f, 1f, 1f, .5f, .8f, .6f, .8f, .9f, .5f, .6f, 1f };
                    tableLayout.SetWidths(widths);
                    tableLayout.LockedWidth = true;

                    // Full-width title rows span all 19 columns with no border;
                    // HorizontalAlignment 1 centers the text.
                    PdfPCell cell = new PdfPCell(new Phrase(new Paragraph("Shorted By - " + ddlOrderBy.SelectedItem.Text, fnt10)));
                    cell.Colspan = 19;
                    cell.Border = 0;
                    cell.HorizontalAlignment = 1;
                    tableLayout.AddCell(cell);

                    PdfPCell cell1;

                    // These title branches mirror the file name branches above, so a new sort key
                    // needs a case in both places.
                    if (OrderBy == "ShipDate")
                        cell1 = new PdfPCell(new Phrase(new Paragraph("SWBD Shortages by Ship Date", fnt10)));
                    else if (OrderBy == "CurProm")
                        cell1 = new PdfPCell(new Phrase(new Paragraph("SWBD Shortages by Cur Prom", fnt10)));
                    else if (OrderBy == "OrderNum")
                        cell1 = new PdfPCell(new Phrase(new Paragraph("SWBD Shortages by Order Num", fnt10)));
                    else if (OrderBy == "TargetDate")
                        cell1 = new PdfPCell(new Phrase(new Paragraph("SWBD Shortages by Target Date", fnt10)));
                    else
                        cell1 = new PdfPCell(new Phrase(new Paragraph("SWBD Shortages by Original Target", fnt10)));

                    cell1.Colspan = 19;
                    cell1.Border = 0;
                    cell1.HorizontalAlignment = 1;
                    tableLayout.AddCell(cell1);

                    // An empty full-width row that serves as a spacer between the titles and the
                    // column captions.
                    PdfPCell cell2 = new PdfPCell(new Phrase(new Paragraph("", fnt10)));
                    cell2.Colspan = 19;
                    cell2.Border = 0;
                    tableLayout.AddCell(cell2);

                    tableLayout.AddCell(new Phrase(new Paragraph("Current Promise", fnt10)));
                    tableLayout.AddCell(new Phrase(new Paragraph("Target Date", fnt10)));
                    tableLayout.AddCell(new Phrase(new Paragraph("Org Target", fnt10)));
                    tableLayout.AddCell(new Phrase(new Paragraph("Ship Date", fnt10)));
                    tableLayout.AddCell(new Phrase(new Paragraph("Order", fnt10)));
                    tableLayout.AddCell(new Phrase(new Paragraph("Job Name", fnt10)));
                    tableLayout.AddCell(new Phrase(new Paragraph("Section", fnt10)));
                    tableLayout.AddCell(new Phrase(new Paragraph("Part", fnt10)));
                    tableLayout.AddCell(new Phrase(new Paragraph("Qty", fnt10)));
                    tableLayout.AddCell(new Phrase(new Paragraph("Comp Desc", fnt10)));
                    tableLayout.AddCell(new Phrase(new Paragraph("OFO Comments", fnt10)));
                    tableLayout.AddCell(new Phrase(new Paragraph("Part Order", fnt10)));
                    tableLayout.AddCell(new Phrase(new Paragraph("Manual PO#", fnt10)));
                    tableLayout.AddCell(new Phrase(new Paragraph("Promised", fnt10)));
                    tableLayout.AddCell(new Phrase(new Paragraph("Reason", fnt10)));
                    tableLayout.AddCell(new Phrase(new Paragraph("Expeditor Comments", fnt10)));
                    tableLayout.AddCell(new Phrase(new Paragraph("Short Date", fnt10)));
                    tableLayout.AddCell(new Phrase(new Paragraph("Status", fnt10)));
                    tableLayout.AddCell(new Phrase(new Paragraph("Closure Comments", fnt10)));

                    // Counts the three full-width rows plus the caption row, so all four repeat at
                    // the top of every PDF page the table spills onto.
                    tableLayout.HeaderRows = 4;

                    // Attached before the table is added, so the page event is already in place
                    // for the pages the table fills.
                    writer.PageEvent = new TELSAREXFooter();

                    // Each record adds exactly 19 cells in caption order, making one complete row.
                    // Adding more or fewer cells would shift every later value into the wrong
                    // column.
                    foreach (var item in lstTELSAREXGridRecord)
                    {
                        PdfPCell cellCurrentPromise = new PdfPCell(new Phrase(new Paragraph(item.Current_Promise, fnt9)));
                        cellCurrentPromise.HorizontalAlignment = Element.ALIGN_LEFT;
                        // Only this cell sets a minimum height, but a row takes the height of its
                        // tallest cell, so every data row is at least 20 points high.
                        cellCurrentPromise.MinimumHeight = 20f;
                        tableLayout.AddCell(cellCurrentPromise);

                        PdfPCell cellCurrentTarget = new PdfPCell(new Phrase(new Paragraph(item.Current_Target, fnt9)));
                        cellCurrentTarget.HorizontalAlignment = Element.ALIGN_LEFT;
                        tableLayout.AddCell(cellCurrentTarget);

                        PdfPCell cellOrgtatget = new PdfPCell(new Phrase(new Paragraph(item.Org_Target, fnt9)));
                        cellOrgtatget.HorizontalAlignment = Element.ALIGN_LEFT;
                        tableLayout.AddCell(cellOrgtatget);

                        PdfPCell cellOrgShip = new PdfPCell(new Phrase(new Paragraph(item.Org_Ship, fnt9)));
                        cellOrgShip.HorizontalAlignment = Element.ALIGN_LEFT;
                        tableLayout.AddCell(cellOrgShip);

                        PdfPCell cellOrdered = new PdfPCell(new Phrase(new Paragraph(item.Ordered, fnt9)));
                        cellOrdered.HorizontalAlignment = Element.ALIGN_LEFT;
                        tableLayout.AddCell(cellOrdered);

                        PdfPCell cellJobName = new PdfPCell(new Phrase(new Paragraph(item.Job_Name, fnt9)));
                        cellJobName.HorizontalAlignment = Element.ALIGN_LEFT;
                        tableLayout.AddCell(cellJobName);

                        // Section and quantity are numeric and right-aligned; every other column
                        // is left-aligned.
                        PdfPCell cellSection = new PdfPCell(new Phrase(new Paragraph(item.Section.ToString(), fnt9)));
                        cellSection.HorizontalAlignment = Element.ALIGN_RIGHT;
                        tableLayout.AddCell(cellSection);

                        PdfPCell cellPartNumber = new PdfPCell(new Phrase(new Paragraph(item.PartNumber, fnt9)));
                        cellPartNumber.HorizontalAlignment = Element.ALIGN_LEFT;
                        tableLayout.AddCell(cellPartNumber);

                        PdfPCell cellQuantity = new PdfPCell(new Phrase(new Paragraph(item.Quantity.ToString(), fnt9)));
                        cellQuantity.HorizontalAlignment = Element.ALIGN_RIGHT;
                        tableLayout.AddCell(cellQuantity);

                        PdfPCell cellPartDesc = new PdfPCell(new Phrase(new Paragraph(item.PartDesc, fnt9)));
                        cellPartDesc.HorizontalAlignment = Element.ALIGN_LEFT;
                        tableLayout.AddCell(cellPartDesc);

                        PdfPCell cellOFO = new PdfPCell(new Phrase(new Paragraph(item.OFO_Comments.ToString(), fnt9)));
                        cellOFO.HorizontalAlignment = Element.ALIGN_LEFT;
                        tableLayout.AddCell(cellOFO);

                        PdfPCell cellPartOrder = new PdfPCell(new Phrase(new Paragraph(item.Part_Order.ToString(), fnt9)));
                        cellPartOrder.HorizontalAlignment = Element.ALIGN_LEFT;
                        tableLayout.AddCell(cellPartOrder);

                        PdfPCell cellManualNum = new PdfPCell(new Phrase(new Paragraph(item.Manual_PO_Num.ToString(), fnt9)));
                        cellManualNum.HorizontalAlignment = Element.ALIGN_LEFT;
                        tableLayout.AddCell(cellManualNum);

                        PdfPCell cellPromised = new PdfPCell(new Phrase(new Paragraph(item.Promised.ToString(), fnt9)));
                        cellPromised.HorizontalAlignment = Element.ALIGN_LEFT;
                        tableLayout.AddCell(cellPromised);

                        PdfPCell cellReasons = new PdfPCell(new Phrase(new Paragraph(item.Reason.ToString(), fnt9)));
                        cellReasons.HorizontalAlignment = Element.ALIGN_LEFT;
                        tableLayout.AddCell(cellReasons);

                        PdfPCell cellComments = new PdfPCell(new Phrase(new Paragraph(item.Expeditor_Comment.ToString(), fnt9)));
                        cellComments.HorizontalAlignment = Element.ALIGN_LEFT;
                        tableLayout.AddCell(cellComments);

                        PdfPCell cellShortDate = new PdfPCell(new Phrase(new Paragraph(item.ShortDate, fnt9)));
                        cellShortDate.HorizontalAlignment = Element.ALIGN_LEFT;
                        tableLayout.AddCell(cellShortDate);

                        PdfPCell cellStatus = new PdfPCell(new Phrase(new Paragraph(item.Status.ToString(), fnt9)));
                        cellStatus.HorizontalAlignment = Element.ALIGN_LEFT;
                        tableLayout.AddCell(cellStatus);

                        PdfPCell cellClosComments = new PdfPCell(new Phrase(new Paragraph(item.Closure_comments.ToString(), fnt9)));
                        cellClosComments.HorizontalAlignment = Element.ALIGN_LEFT;
                        tableLayout.AddCell(cellClosComments);

                    }

                    // doc.Close finishes writing the PDF into memoryStream before ToArray copies
                    // it. The attachment disposition makes the browser save the file under
                    // FileName.
                    doc.Add(tableLayout);
                    doc.Close();
                    Response.Clear();
                    Response.ContentType = "application/pdf";
                    Response.AddHeader("Content-Disposition", string.Format("attachment;filename=" + FileName));
                    Response.BinaryWrite(memoryStream.ToArray());
                    Response.Flush();
                    // SuppressContent and CompleteRequest keep the page's own markup from being
                    // appended after the PDF bytes.
                    Response.SuppressContent = true;
                    HttpContext.Current.ApplicationInstance.CompleteRequest();

                }
                catch (Exception exc)
                {
                    // Errors while building or sending the PDF are caught and only their message
                    // is read, so no popup appears on this path.
                    string errormsg = exc.Message;
                }

            }

            else
            {
                // Same popup pattern used on the mail page: a message, a red icon, then Show.
                lblMessage.Text = "Data Not Available.";
                imgInfo.ImageUrl = "~/Images/warning-red.png";
                ModalPopupAlertMsg.Show();
            }
        }

        private void LVDO(string OrderByStr)
        {
        }

        /// <summary>
        /// Binds the part numbers with Value as both text and value, then inserts All at index 0 so
        /// it becomes the default selection. When the library returns no rows, the list is not
        /// bound and gets no All entry.
        /// </summary>
        protected void FetchPartNumber()
        {
            TELSAREX_LIB.TELSAREX TELSAREXObj = new TELSAREX_LIB.TELSAREX();
            List<TELSAREX_LIB.TELSAREX.TELSAREXParamRecord> lstParamRecord = new List<TELSAREX_LIB.TELSAREX.TELSAREXParamRecord>();
            lstParamRecord = TELSAREXObj.SelectPartNumber();
            if (lstParamRecord.Count > 0)
            {
                ddlPartNo.DataSource = lstParamRecord;
                ddlPartNo.DataTextField = "Value";
                ddlPartNo.DataValueField = "Value";
                ddlPartNo.DataBind();

                ddlPartNo.Items.Insert(0, new System.Web.UI.WebControls.ListItem("All", "All"));
            }
        }

        protected void FetchOrderNumber()
        {
            // Same bind-then-insert-All pattern as FetchPartNumber, applied to order numbers.
            TELSAREX_LIB.TELSAREX TELSAREXObj = new TELSAREX_LIB.TELSAREX();
            List<TELSAREX_LIB.TELSAREX.TELSAREXParamRecord> lstParamRecord = new List<TELSAREX_LIB.TELSAREX.TELSAREXParamRecord>();
            lstParamRecord = TELSAREXObj.SelectOrderNumber();

            if (lstParamRecord.Count > 0)
            {
                ddlOrderNo.DataSource = lstParamRecord;
                ddlOrderNo.DataTextField = "Value";
                ddlOrderNo.DataValueField = "Value";
                ddlOrderNo.DataBind();

                ddlOrderNo.Items.Insert(0, new System.Web.UI.WebControls.ListItem("All", "All"));
            }
        }

        protected void FetchSector()
        {
            TELSAREX_LIB.TELSAREX TELSAREXObj = new TELSAREX_LIB.TELSAREX();
            List<TELSAREX_LIB.TELSAREX.TELSAREXParamRecord> lstParamRecord = new List<TELSAREX_LIB.TELSAREX.TELSAREXParamRecord>();
            // Sector values come from the generic parameter lookup with the key Sector.
            lstParamRecord = TELSAREXObj.SelectParamData("Sector");

            if (lstParamRecord.Count > 0)
            {
                ddlSector.DataSource = lstParamRecord;
                ddlSector.DataTextField = "Value";
                ddlSector.DataValueField = "Value";
                ddlSector.DataBind();

                ddlSector.Items.Insert(0, new System.Web.UI.WebControls.ListItem("All", "All"));
            }
        }

        private void FillSection()
        {
            // Sections are the fixed numbers 1 to 25, bound as strings, with All placed ahead of
            // them; no data source is queried.
            ddlSection.DataSource = Enumerable.Range(1, 25);
            ddlSection.DataBind();

            ddlSection.Items.Insert(0, new System.Web.UI.WebControls.ListItem("All", "All"));
        }

        /// <summary>
        /// Print hides the grid and streams the PDF, while Grid shows the grid container and
        /// rebinds. The two checks are independent, and any other output value does nothing.
        /// </summary>
        protected void btnSubmit_Click(object sender, EventArgs e)
        {
            if (ddlOutput.SelectedValue.ToString() == "Print")
            {
                divGrid.Visible = false;
                grdTELSAREX.Visible = false;
                string OrderBy = ddlOrderBy.SelectedValue.ToString();
                SWBD(OrderBy);
            }

            if (ddlOutput.SelectedValue.ToString() == "Grid")
            {
                divGrid.Visible = true;
                BindGridRecord();
            }
        }


        /// <summary>
        /// Reads the newly chosen size straight from the pager and rebinds, so the grid uses the
        /// new size at once while keeping its page index.
        /// </summary>
        protected void ddlPageSize_SelectedIndexChanged(object sender, EventArgs e)
        {
            GridViewRow bottomRow = grdTELSAREX.BottomPagerRow;
            DropDownList ddl = (DropDownList)bottomRow.Cells[0].FindControl("ddlPageSize");
            Pagesize = int.Parse(ddl.SelectedValue.ToString());
            BindGridRecord();
        }


        /// <summary>
        /// Calls sp_SWBDShortages with the same six filter and order values as the PDF path. It
        /// applies any stored ViewState sort to the result and binds the view using the current
        /// Pagesize.
        /// </summary>
        private void BindGridRecord()
        {
            // Needs a connection string named SE0085TELSAREX in the configuration; without it this
            // line throws before the try block.
            string strConn = ConfigurationManager.ConnectionStrings["SE0085TELSAREX"].ConnectionString;
            SqlConnection SqlSecondConn;
            string _sortDirection, _sortExpression;

            string OrderByStr = ddlOrderBy.SelectedValue.ToString();
            string StatusParam = rblActiveOption.SelectedValue.ToString();
            string OrderParam = ddlOrderNo.SelectedValue.ToString();
            string PartNoParam = ddlPartNo.SelectedValue.ToString();
            string SectionParam = ddlSection.SelectedValue.ToString();
            string SectorParam = ddlSector.SelectedValue.ToString();

            DataSet ds = new DataSet();

            SqlSecondConn = new SqlConnection(strConn);
            try
            {
                SqlSecondConn.Open();
                SqlCommand SecondCmd = new SqlCommand("sp_SWBDShortages", SqlSecondConn);
                SecondCmd.CommandType = CommandType.StoredProcedure;
                // All six parameters go as VarChar, including Section, whose choices are a number
                // from 1 to 25 or All.
                SecondCmd.Parameters.Add("@Status", SqlDbType.VarChar).Value = StatusParam;
                SecondCmd.Parameters.Add("@OrderNo", SqlDbType.VarChar).Value = OrderParam;
                SecondCmd.Parameters.Add("@PartNo", SqlDbType.VarChar).Value = PartNoParam;
                SecondCmd.Parameters.Add("@Section", SqlDbType.VarChar).Value = SectionParam;
                SecondCmd.Parameters.Add("@Sector", SqlDbType.VarChar).Value = SectorParam;
                SecondCmd.Parameters.Add("@OrderBy", SqlDbType.VarChar).Value = OrderByStr;

                using (SqlDataAdapter sda = new SqlDataAdapter(SecondCmd))
                {
                    sda.Fill(ds);
                    if (ds.Tables[0].Rows.Count > 0)
                    {
                        // The full row count is kept in a hidden field because grdTELSAREX_DataBound
                        // needs it to build the "Displaying x-y of n" label.
                        hdfieldTotalRecord.Value = ds.Tables[0].Rows.Count.ToString();

                        ///Code for Grid Sorting
                        DataView myDataView = ds.Tables[0].DefaultView;
                        // A stored direction has no effect on its own; it is used only when a sort
                        // expression is also stored. An expression with an empty direction sorts
                        // ascending, the DataView default.
                        if (this.ViewState["SortDirection"] != null)
                        {
                            _sortDirection = this.ViewState["SortDirection"].ToString();
                        }
                        else
                        {
                            _sortDirection = string.Empty;
                        }

                        if (this.ViewState["SortExpression"] != null)
                        {
                            _sortExpression = this.ViewState["SortExpression"].ToString();
                            myDataView.Sort = _sortExpression + " " + _sortDirection;
                        }

                        ///Code to bind the grid.
                        grdTELSAREX.PageSize = Pagesize;
                        grdTELSAREX.DataSource = myDataView;
                        grdTELSAREX.DataBind();
                    }
                    else
                    {
                        // With no rows the grid is still bound, to the empty DataSet, so earlier
                        // results disappear. The hidden total keeps its previous value.
                        grdTELSAREX.PageSize = Pagesize;
                        grdTELSAREX.DataSource = ds;
                        grdTELSAREX.DataBind();
                    }

                }
            }
            catch (Exception errmsg)
            {
                // Errors are caught and only their message is read, so the grid keeps what it
                // showed before and no popup appears.
                string Msg;
                Msg = errmsg.Message;
            }
            finally
            {
                // DataBind has already built the grid rows by this point, so clearing and
                // disposing the DataSet does not empty the display.
                ds.Clear();
                ds.Dispose();
                SqlSecondConn.Close();
                SqlSecondConn.Dispose();
            }

        }



        /// <summary>
        /// Runs after each bind to set up the custom pager. It greys out and disables First and
        /// Previous on page 0 and Next and Last on the final page. It also reselects Pagesize in
        /// the size dropdown and fills the page and range labels. Nothing changes when the current
        /// page has no rows.
        /// </summary>
        protected void grdTELSAREX_DataBound(Object sender, EventArgs e)
        {
            int totalrecord;
            totalrecord = grdTELSAREX.Rows.Count;

            if (totalrecord > 0)
            {
                GridViewRow bottomRow = grdTELSAREX.BottomPagerRow;
                grdTELSAREX.BottomPagerRow.Visible = true;

                ImageButton FirstImageButton = (ImageButton)bottomRow.Cells[0].FindControl("ImageButton1");
                ImageButton PrevImageButton = (ImageButton)bottomRow.Cells[0].FindControl("ImageButton2");
                ImageButton NextImageButton = (ImageButton)bottomRow.Cells[0].FindControl("ImageButton3");
                ImageButton LastImageButton = (ImageButton)bottomRow.Cells[0].FindControl("ImageButton4");
                int currentPage = grdTELSAREX.PageIndex;
                if (currentPage == 0)
                {
                    FirstImageButton.ImageUrl = "~/Images/First_Inactive.png";
                    PrevImageButton.ImageUrl = "~/Images/Prev_Inactive.png";
                    FirstImageButton.Enabled = false;
                    PrevImageButton.Enabled = false;
                }
                // On a grid with only one page, both checks match, so all four buttons end up
                // disabled.
                if (currentPage == int.Parse(grdTELSAREX.PageCount.ToString()) - 1)
                {
                    NextImageButton.ImageUrl = "~/Images/Next_Inactive.png";
                    LastImageButton.ImageUrl = "~/Images/Last_Inactive.png";
                    NextImageButton.Enabled = false;
                    LastImageButton.Enabled = false;
                }

                DropDownList ddl = (DropDownList)bottomRow.Cells[0].FindControl("ddlPageSize");
                ddl.SelectedValue = Pagesize.ToString();
                Label CurrentLabel = (Label)bottomRow.Cells[0].FindControl("CurrentPageLabel");
                Label DisplayLabel = (Label)bottomRow.Cells[0].FindControl("DisplyingRecordLabel");
                // The total comes from the hidden field written by BindGridRecord, because
                // grdTELSAREX.Rows holds only the rows on the current page.
                int TotalRecord = int.Parse(hdfieldTotalRecord.Value.ToString());

                if (CurrentLabel != null)
                {
                    int currentPageLabel = grdTELSAREX.PageIndex + 1;
                    CurrentLabel.Text = currentPageLabel.ToString() + " of " + grdTELSAREX.PageCount.ToString();
                    // Example: with Pagesize 5 on page 3 and 12 records, from is 2×5+1 = 11 and to
                    // is 2×5+5 = 15. Since 15 is above 12, the label reads Displaying 11-12 of 12.
                    int fromCurrentpage = (currentPageLabel - 1) * Pagesize + 1;
                    int toCurrentpage = ((currentPageLabel - 1) * Pagesize) + Pagesize;

                    if (toCurrentpage > TotalRecord)
                    {
                        DisplayLabel.Text = "Displaying " + fromCurrentpage + "-" + TotalRecord + " of " + TotalRecord;
                    }
                    else
                    {
                        DisplayLabel.Text = "Displaying " + fromCurrentpage + "-" + toCurrentpage + " of " + TotalRecord;
                    }
                }

            }


        }

        /// <summary>
        /// Takes the new index and rebinds, since the grid keeps no data source between requests;
        /// Pagesize has already been restored by Page_Load.
        /// </summary>
        protected void grdTELSAREX_PageIndexChanging(Object sender,
           GridViewPageEventArgs e)
        {
            grdTELSAREX.PageIndex = e.NewPageIndex;
            grdTELSAREX.PageSize = Pagesize;
            BindGridRecord();
        }

        /// <summary>
        /// Handles pager image commands by their CommandArgument. The first command returns to page
        /// 0.
        /// </summary>
        protected void Paginate(object sender, CommandEventArgs e)
        {
            int currentPageIndex = grdTELSAREX.PageIndex;
            // Arguments are compared in lower case, so First and first match; an unknown argument
            // leaves the page index unchanged.
            switch (e.CommandArgument.ToString().ToLower())
            {
                case ("first"):
                    {
                        grdTELSAREX.PageIndex = 0;
                        break;
                    }
                case ("prev"):
                    {
                        grdTELSAREX.PageIndex = currentPageIndex;
                        break;
                    }
                case ("next"):
                    {
                        grdTELSAREX.PageIndex = currentPageIndex;
                        break;
                    }
                case ("last"):
                    {
                        grdTELSAREX.PageIndex = grdTELSAREX.PageCount;
                        break;
                    }
            }
        }

        /// <summary>
        /// The first sort, or a click on a different column, starts ascending and returns to page
        /// 0. Clicking the same column again toggles between ASC and DESC. For example, clicking
        /// column A twice gives ASC then DESC, and then clicking column B gives ASC.
        /// </summary>
        protected void grdTELSAREX_Sorting(object sender, GridViewSortEventArgs e)
        {

            // The null check on SortDirection comes first, so SortExpression is never read before
            // any sort has stored it; both keys are always written together.
            if ((this.ViewState["SortDirection"] == null) || (this.ViewState["SortExpression"].ToString() != e.SortExpression))
            {
                this.ViewState["SortDirection"] = "ASC";
                grdTELSAREX.PageIndex = 0;
            }
            else
            {
                if (this.ViewState["SortDirection"].ToString() == "ASC")
                {
                    this.ViewState["SortDirection"] = "DESC";
                }
                else if (this.ViewState["SortDirection"].ToString() == "DESC")
                {
                    this.ViewState["SortDirection"] = "ASC";
                }
            }
            // Stored only after the comparison, so the check above sees the previously sorted
            // column.
            this.ViewState["SortExpression"] = e.SortExpression;
            BindGridRecord();
        }


    }

}
