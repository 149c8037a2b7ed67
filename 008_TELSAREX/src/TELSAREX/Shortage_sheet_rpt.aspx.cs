/*
 * Builds a landscape shortage-sheet PDF for the order and section picked in two drop-downs and
 * sends it to the browser as a download. On the first request the order list is filled from the
 * library's SelectOrderNumber, and the section list is "All" followed by 1 to 25. On submit,
 * CreatePDF renders the report once so PdfReader can count its pages and store the count in
 * session state. The click handler then fetches the same order and records again and renders a
 * second copy with yellow shading, which is the one written to the response. Both renderers use
 * the same layout: a repeating header, a page break wherever the section number changes, and a
 * four-row block for each shortage record.
 */
using System;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using System.Web.UI.HtmlControls;
using System.IO;
using System.Web.Services;
using System.Collections.Generic;
using EditableControls;
using System.Drawing;
using Text = iTextSharp.text;
using iTextSharp.text.pdf;
using System.Data.OleDb;
using System.Linq;
using App = iTextSharp.text.pdf;


namespace TELSAREX
{
    public partial class Shortage_sheet_rpt : System.Web.UI.Page
    {
        // Page Events
        protected void Page_Load(object sender, EventArgs e)
        {
            // The date label is reset on every request, postbacks included, because it sits
            // outside the IsPostBack check.
            lblDate.Text = DateTime.Now.ToShortDateString();
            lblDate.ForeColor = Color.Red;

            // The drop-downs are filled only on the first request. On postbacks their items and
            // selection come back from view state; rebinding here would reset the user's choice
            // before btnSubmit_Click reads it.
            if (!this.Page.IsPostBack)
            {

                FetchOrderNumber();
                FillSection();
            }

        }
        /// <summary>
        /// Builds the date part of the download name. The fixed-width format puts month, day and
        /// year at offsets 0, 3 and 6 whenever the culture's date separator is one character, so
        /// the result has the pattern MM_dd_yyyy. The underscores keep separator characters out of
        /// the file name.
        /// </summary>
        private string ReturnFileName()
        {
            string dtsystem = DateTime.Now.ToString("MM/dd/yyyy HH:mm:ss");

            string month = dtsystem.Substring(0, 2);
            string date = dtsystem.Substring(3, 2);
            string year = dtsystem.Substring(6, 4);

            string filename = month + "_" + date + "_" + year;

            return filename;
        }
        /// <summary>
        /// Uses each record's Value as both the text and the value of its drop-down item. When the
        /// list is empty nothing is bound, and the order drop-down gets no items from this method.
        /// </summary>
        protected void FetchOrderNumber()
        {
            TELSAREX_LIB.TELSAREX objOrder = new TELSAREX_LIB.TELSAREX();
            List<TELSAREX_LIB.TELSAREX.TELSAREXParamRecord> lstOeder = new List<TELSAREX_LIB.TELSAREX.TELSAREXParamRecord>();

            lstOeder = objOrder.SelectOrderNumber();
            if (lstOeder.Count > 0)
            {
                ddlOrderNo.DataSource = lstOeder;
                ddlOrderNo.DataTextField = "Value";
                ddlOrderNo.DataValueField = "Value";
                ddlOrderNo.DataBind();
            }
        }
        /// <summary>
        /// Each integer from 1 to 25 becomes an item whose text and value are its decimal string.
        /// "All" is inserted afterwards at index 0, so it is listed first, and its value "All" is
        /// passed unchanged to SelectShortageSheetReport.
        /// </summary>
        private void FillSection()
        {
            ddlSection.DataSource = Enumerable.Range(1, 25);
            ddlSection.DataBind();
            ddlSection.Items.Insert(0, new ListItem("All", "All"));
        }

        /// <summary>
        /// Works in two passes. The first pass calls CreatePDF only to learn the page count. The
        /// second pass fetches the order and its records again and builds the document that is
        /// downloaded. When no records come back, a "Data Not Available." popup is shown instead of
        /// a file.
        /// </summary>
        protected void btnSubmit_Click(object sender, EventArgs e)
        {
                
            
                // Any failure in this first pass is swallowed, including PdfReader rejecting the
                // bytes CreatePDF returns for an order with no records. In that case
                // Session["PageCount"] is not updated on this request.
                try
                {
                    byte[] bt = CreatePDF();
                    


                    string path = (HttpContext.Current.Request.PhysicalApplicationPath);
                    string filename = path + DateTime.Now.ToString("ddMMyyHHmmss");
                    string fnm = filename + ".pdf";
                   
                    // PdfReader parses the finished bytes to count the pages. The count is stored
                    // as a string under "PageCount" before the second document is built, so it is
                    // already set while that document is laid out.
                    PdfReader reader = new PdfReader(bt);
                    int PageCount = reader.NumberOfPages;
                    Session["PageCount"] = PageCount.ToString();
               

                }
                
               
                catch 
                {
                }
                // For example, this gives "Shortages_Sheet_Report_MM_dd_yyyy.pdf" filled in with
                // today's month, day and year.
                string filenm = "Shortages_Sheet_Report_" + ReturnFileName() + ".pdf";
                // The selected order number is the key for both FetchOrderData and
                // SelectShortageSheetReport. selSection is either "All" or a number from 1 to 25.
                string sPath = ddlOrderNo.SelectedValue.ToString();
                string selSection = ddlSection.SelectedValue.ToString();

                TELSAREX_LIB.TELSAREX objTELSAREX = new TELSAREX_LIB.TELSAREX();
                TELSAREX_LIB.TELSAREX.OrderRecord Order;
                Order = new TELSAREX_LIB.TELSAREX.OrderRecord();
                Order = objTELSAREX.FetchOrderData(sPath );

                List<TELSAREX_LIB.TELSAREX.TELSAREXGridRecord> list = new List<TELSAREX_LIB.TELSAREX.TELSAREXGridRecord>();
                list = objTELSAREX.SelectShortageSheetReport(sPath,selSection);

               

                // A document is built only when at least one record exists. Otherwise the popup
                // reports that no data is available and nothing is streamed.
                if (list.Count > 0)
                {
                        Text.Font FontTitle = Text.FontFactory.GetFont("Arial", 12, Text.Font.BOLD);
                        Text.Font FontDetail = Text.FontFactory.GetFont("Arial", 8);
                        Text.Font FontTitle2 = Text.FontFactory.GetFont("Arial", 12, Text.Font.ITALIC);
                        Text.Font FontHeader = Text.FontFactory.GetFont("Arial", 10, Text.Font.BOLD);
                        Text.Font FontHeader1 = Text.FontFactory.GetFont("Arial", 10, Text.Font.BOLD, Text.BaseColor.Blue);
                        // Letter rotated to landscape is 792 by 612 points. The 25-point margins
                        // leave 742 points across, which is enough for the 700-point locked-width
                        // table.
                        Text.Document document = new Text.Document(Text.PageSize.Letter.Rotate(), 25, 25, 25, 25);
                        MemoryStream stream = new MemoryStream();
                        Text.pdf.PdfWriter writer = Text.pdf.PdfWriter.GetInstance(document, stream);
                        document.Open();
                        Text.pdf.PdfContentByte cb = writer.DirectContent;

                        try
                        {
                            // The eight widths are relative and sum to 6. The 1f columns therefore
                            // get 700/6 ≈ 116.7 points each, and the .5f columns ≈ 58.3 points
                            // each.
                            Text.pdf.PdfPTable table = new Text.pdf.PdfPTable(8);
                            table.TotalWidth = 700f;
                            float[] width = new float[] { 1f, .5f, 1f, 1f,.5f, .5f, .5f, 1f};
                            table.SetWidths(width);
                            table.LockedWidth = true;
                            // Row 0 of the table holds four borderless cells, each spanning two
                            // columns: order number, JobName, AssyLine and ship date. Together
                            // they fill all eight columns.
                            Text.pdf.PdfPCell cell_order = new Text.pdf.PdfPCell(new Text.Paragraph("Order :" +  ddlOrderNo.SelectedValue.ToString(), FontTitle));
                            cell_order.Colspan = 2;
                            cell_order.Border = 0;
                            cell_order.HorizontalAlignment = 0;
                            table.AddCell(cell_order);
                            Text.pdf.PdfPCell cell_jobname = new Text.pdf.PdfPCell(new Text.Paragraph(Order.JobName, FontTitle));
                            cell_jobname.Colspan = 2;
                            cell_jobname.Border = 0;
                            cell_jobname.HorizontalAlignment = 1;
                            table.AddCell(cell_jobname);

                            Text.pdf.PdfPCell cell_Assyline = new Text.pdf.PdfPCell(new Text.Paragraph(Order.AssyLine, FontTitle));
                            cell_Assyline.Colspan = 2;
                            cell_Assyline.Border = 0;
                            cell_Assyline.HorizontalAlignment = 1;
                            table.AddCell(cell_Assyline);

                            Text.pdf.PdfPCell cell_shipdt = new Text.pdf.PdfPCell(new Text.Paragraph("Ship Date : " + Order.ShipDt.ToShortDateString(), FontTitle2));
                            cell_shipdt.Colspan = 2;
                            cell_shipdt.Border = 0;
                            cell_shipdt.HorizontalAlignment = 2;
                            table.AddCell(cell_shipdt);
                            // Row 1 is an empty borderless spacer. Row 2 is an empty full-width
                            // cell with Border = 1, which in iTextSharp is the top edge only; its
                            // 5-point width draws a thick rule under the heading.
                            Text.pdf.PdfPCell cell01 = new Text.pdf.PdfPCell(new Text.Paragraph("", FontTitle));
                            cell01.Colspan = 8;
                            cell01.Border = 0;
                            table.AddCell(cell01);
                            Text.pdf.PdfPCell cellname = new Text.pdf.PdfPCell(new Text.Paragraph("", FontTitle));
                            cellname.Border = 1;
                            cellname.BorderWidth = 5;
                            cellname.Colspan = 8;
                            table.AddCell(cellname);
                            // HeaderRows = 5 counts rows 0–2 plus the SECTION heading and blank
                            // row that the first record adds. All five therefore repeat at the top
                            // of every page the table spills onto.
                            table.HeaderRows = 5;
                            // From here on, ShortageFooter receives this writer's page events.
                            writer.PageEvent = new TELSAREX_LIB.ShortageFooter();
                                                  
                            // flag holds the previous record's section number and is 0 before the
                            // first record. flag1 holds the current record's section number. flag2
                            // marks that the first SECTION heading has been written.
                            Int32 flag = 0;
                           
                            Int32 flag1 = 0;
                            Int32 flag2 = 0;
 
                            foreach (TELSAREX_LIB.TELSAREX.TELSAREXGridRecord ListRecord  in list)
                            {
                                // Only the first record writes its SECTION heading here. Every
                                // later heading comes from the section-change branch below.
                                if (flag2 == 0)
                                {

                                    Text.pdf.PdfPCell cell00 = new Text.pdf.PdfPCell(new Text.Paragraph("SECTION  " + ListRecord .OrdSectsNum, FontHeader1));
                                    cell00.Colspan = 8;
                                    cell00.Border = 0;
                                    cell00.HorizontalAlignment = 0;
                                    table.AddCell(cell00);

                                    Text.pdf.PdfPCell cell000 = new Text.pdf.PdfPCell(new Text.Paragraph("", FontTitle));
                                    cell000.Colspan = 8;
                                    cell000.Border = 0;
                                    table.AddCell(cell000);
                                    flag2 = 1;

                                }


                                // Convert.ToInt32 throws if OrdSectsNum is not numeric, and the
                                // catch below then shows an error popup instead of the file.
                                flag1 = Convert.ToInt32(ListRecord.OrdSectsNum);
                                // Breaks are found by comparing each record with the one before
                                // it, so records must arrive grouped by section. Sections 3, 3, 5
                                // give one break, before the 5. Sections 3, 5, 3 give two breaks
                                // and print section 3 twice. A record in section 0 leaves flag at
                                // 0, so the record after it starts no new page.
                                if (flag != 0 && flag != flag1)
                                {
                                    // Writes the finished section, then reuses the table.
                                    // DeleteBodyRows keeps the five header rows, and DeleteRow(3)
                                    // removes the previous SECTION heading from among them.
                                    // NewPage then starts the next section on a fresh page before
                                    // its heading rows are added.
                                    document.Add(table);
                                    table.DeleteBodyRows();
                                    table.DeleteRow(3);
                                    document.NewPage();

                                    Text.pdf.PdfPCell cell00 = new Text.pdf.PdfPCell(new Text.Paragraph("SECTION  " + ListRecord.OrdSectsNum, FontHeader1));
                                    cell00.Colspan = 8;
                                    cell00.Border = 0;
                                    cell00.HorizontalAlignment = 0;
                                    table.AddCell(cell00);

                                    Text.pdf.PdfPCell cell000 = new Text.pdf.PdfPCell(new Text.Paragraph("", FontTitle));
                                    cell000.Colspan = 8;
                                    cell000.Border = 0;
                                    table.AddCell(cell000);
                                    

                                }

                                // Each record produces four eight-column rows, all shaded yellow
                                // except the last: a label row, a value row, a detail row, and a
                                // bordered blank separator.
                                Text.pdf.PdfPCell cell1 = new Text.pdf.PdfPCell(new Text.Paragraph("Part", FontHeader));
                                cell1.HorizontalAlignment = 0;
                                cell1.BackgroundColor = new Text.BaseColor(Color.Yellow);
                                table.AddCell(cell1);

                              


                                Text.pdf.PdfPCell cell2 = new Text.pdf.PdfPCell(new Text.Paragraph("Qty", FontHeader));
                                cell2.HorizontalAlignment = 1;
                                cell2.BackgroundColor = new Text.BaseColor(Color.Yellow);
                                table.AddCell(cell2);

                               


                                Text.pdf.PdfPCell cell3 = new Text.pdf.PdfPCell(new Text.Paragraph("CompDesc", FontHeader));
                                cell3.HorizontalAlignment = 0;
                                cell3.BackgroundColor = new Text.BaseColor(Color.Yellow);
                                table.AddCell(cell3);


                                Text.pdf.PdfPCell cell4 = new Text.pdf.PdfPCell(new Text.Paragraph("OFO Comments", FontHeader));
                                cell4.HorizontalAlignment = 0;
                                cell4.BackgroundColor = new Text.BaseColor(Color.Yellow);
                                table.AddCell(cell4);
                                Text.pdf.PdfPCell cell5 = new Text.pdf.PdfPCell(new Text.Paragraph("Promised", FontHeader));
                                cell5.HorizontalAlignment = 0;
                                cell5.BackgroundColor = new Text.BaseColor(Color.Yellow);
                                table.AddCell(cell5);
                                Text.pdf.PdfPCell cell6 = new Text.pdf.PdfPCell(new Text.Paragraph("In", FontHeader));
                                cell6.HorizontalAlignment = 0;
                                cell6.BackgroundColor = new Text.BaseColor(Color.Yellow);
                                table.AddCell(cell6);

                                Text.pdf.PdfPCell cell7 = new Text.pdf.PdfPCell(new Text.Paragraph("In Qty", FontHeader));
                                cell7.HorizontalAlignment = 0;
                                cell7.BackgroundColor = new Text.BaseColor(Color.Yellow);
                                table.AddCell(cell7);

                                Text.pdf.PdfPCell cell8 = new Text.pdf.PdfPCell(new Text.Paragraph("Closure Comments", FontHeader));
                                cell8.HorizontalAlignment = 0;
                                cell8.BackgroundColor = new Text.BaseColor(Color.Yellow);
                                table.AddCell(cell8);
                                 
                                // The values line up under the labels in the row above.
                                // PartNumber, Quantity and Promised use the 12-point bold font;
                                // the other values use the 8-point detail font.
                                Text.pdf.PdfPCell cell11 = new Text.pdf.PdfPCell(new Text.Paragraph(ListRecord.PartNumber, FontTitle));
                                cell11.HorizontalAlignment = 0;
                                cell11.BackgroundColor = new Text.BaseColor(Color.Yellow);
                                table.AddCell(cell11);

                                Text.pdf.PdfPCell cell22 = new Text.pdf.PdfPCell(new Text.Paragraph(ListRecord.Quantity.ToString(), FontTitle));
                                cell22.HorizontalAlignment = 1;
                                cell22.BackgroundColor = new Text.BaseColor(Color.Yellow);
                                table.AddCell(cell22);




                                Text.pdf.PdfPCell cell33 = new Text.pdf.PdfPCell(new Text.Paragraph(ListRecord.Part_Name, FontDetail));
                                cell33.HorizontalAlignment = 0;
                                cell33.BackgroundColor = new Text.BaseColor(Color.Yellow);
                                table.AddCell(cell33);
                                Text.pdf.PdfPCell cell44 = new Text.pdf.PdfPCell(new Text.Paragraph(ListRecord.OFO_Comments.ToString(), FontDetail));
                                cell44.HorizontalAlignment = 0;
                                cell44.BackgroundColor = new Text.BaseColor(Color.Yellow);
                                table.AddCell(cell44);
                                Text.pdf.PdfPCell cell55 = new Text.pdf.PdfPCell(new Text.Paragraph(ListRecord.Promised, FontTitle));
                                cell55.HorizontalAlignment = 0;
                                cell55.BackgroundColor = new Text.BaseColor(Color.Yellow);
                                table.AddCell(cell55);
                                // The "In" column gets a single space, so its box prints empty.
                                Text.pdf.PdfPCell cell66 = new Text.pdf.PdfPCell(new Text.Paragraph(" ", FontDetail));
                                cell66.HorizontalAlignment =0;
                                cell66.BackgroundColor = new Text.BaseColor(Color.Yellow);
                                table.AddCell(cell66);

                                Text.pdf.PdfPCell cell77 = new Text.pdf.PdfPCell(new Text.Paragraph(ListRecord.In_Qty, FontDetail));
                                cell77.HorizontalAlignment = 0;
                                cell77.BackgroundColor = new Text.BaseColor(Color.Yellow);
                                table.AddCell(cell77);

                                Text.pdf.PdfPCell cell88 = new Text.pdf.PdfPCell(new Text.Paragraph(ListRecord.Closure_comments.ToString(), FontDetail));
                                cell88.HorizontalAlignment = 0;
                                cell88.BackgroundColor = new Text.BaseColor(Color.Yellow);
                                table.AddCell(cell88);





                                // The detail row spans 2 (WC) + 1 (ShortDate) + 1 (ShortType) + 4
                                // (Reason) = 8 columns, which completes the row exactly.
                                Text.pdf.PdfPCell cell111 = new Text.pdf.PdfPCell(new Text.Paragraph("WC  " + ListRecord.Cell, FontDetail));
                                cell111.HorizontalAlignment = 0;
                                cell111.Colspan = 2;
                                cell111.BackgroundColor = new Text.BaseColor(Color.Yellow);
                                table.AddCell(cell111);

                                Text.pdf.PdfPCell cell222 = new Text.pdf.PdfPCell(new Text.Paragraph("ShortDate:  " + ListRecord.ShortDate, FontDetail));
                                cell222.HorizontalAlignment = 0;
                                cell222.BackgroundColor = new Text.BaseColor(Color.Yellow);
                                table.AddCell(cell222);

                                Text.pdf.PdfPCell cell333 = new Text.pdf.PdfPCell(new Text.Paragraph("ShortType:  " + ListRecord .ShortType, FontDetail));
                                cell333.HorizontalAlignment = 0;
                                cell333.BackgroundColor = new Text.BaseColor(Color.Yellow);
                               table.AddCell(cell333);

                                Text.pdf.PdfPCell cell444 = new Text.pdf.PdfPCell(new Text.Paragraph("Reason: " + ListRecord.Reason.ToString(), FontDetail));
                                cell444.HorizontalAlignment = 0;
                                cell444.Colspan = 4;
                                cell444.BackgroundColor = new Text.BaseColor(Color.Yellow);
                                table.AddCell(cell444);

                                // A blank full-width cell with default borders separates one
                                // record's block from the next.
                                Text.pdf.PdfPCell cell0000 = new Text.pdf.PdfPCell(new Text.Paragraph("", FontTitle));
                                cell0000.Colspan = 8;
                                table.AddCell(cell0000);

                                // Stored after the block so the next iteration can compare its
                                // section with this record's section.
                                flag = Convert.ToInt32(ListRecord.OrdSectsNum);

                            }



                            // Adds the rows of the last section. Close finishes the PDF inside the
                            // memory stream, and it must run before stream.ToArray() reads the
                            // bytes.
                            document.Add(table);
                            document.Close();


                            // Clear discards page output already buffered, so the response carries
                            // only PDF bytes. The attachment disposition makes the browser offer a
                            // download named filenm.
                            Response.Clear();
                            Response.ContentType = "application/pdf";
                            Response.AddHeader("Content-Disposition", string.Format("attachment;filename=" + filenm));
                            Response.BinaryWrite(stream.ToArray());
                            Response.Flush();
                            // SuppressContent stops the page's markup from being rendered after
                            // the PDF. CompleteRequest ends the request without the thread abort
                            // that Response.End raises.
                            Response.SuppressContent = true;
                            HttpContext.Current.ApplicationInstance.CompleteRequest();


                        }
                        catch (Exception ex)
                        {
                            var str = ex.Message;
                            // Failures while building or writing the document land here. The popup
                            // shows a fixed message, and the page is returned instead of a file.
                            lblMessage.Text = "Unable to create the report.";
                            imgInfo.ImageUrl = "~/Images/warning-red.png";
                            ModalPopupAlertMsg.Show();
                        }
                        finally
                        {
                        }
                }
                else
                {
                    // Shown when SelectShortageSheetReport returns no rows for this order and
                    // section.
                    lblMessage.Text = "Data Not Available.";
                    imgInfo.ImageUrl = "~/Images/warning-red.png";
                    ModalPopupAlertMsg.Show();
                }
        }
        /// <summary>
        /// Repeats btnSubmit_Click's data fetch and layout, without the yellow shading, and returns
        /// the PDF bytes. btnSubmit_Click uses them only to count pages. Cell text, fonts, spans
        /// and widths are the same in both; only the background colour differs, and that does not
        /// change cell sizes.
        /// </summary>
        private byte[] CreatePDF()
        {
            
            
            string ord = string.Empty;
            string section = string.Empty;

            // Read from the same drop-downs on the same postback, so these values match the ones
            // btnSubmit_Click reads for the downloaded copy.
            ord= ddlOrderNo.SelectedValue.ToString();
            section= ddlSection.SelectedValue.ToString();

            TELSAREX_LIB.TELSAREX objTELSAREX = new TELSAREX_LIB.TELSAREX();
            TELSAREX_LIB.TELSAREX.OrderRecord Order;
            Order = new TELSAREX_LIB.TELSAREX.OrderRecord();
            Order = objTELSAREX.FetchOrderData(ord);

            List<TELSAREX_LIB.TELSAREX.TELSAREXGridRecord> lstShortageReport = new List<TELSAREX_LIB.TELSAREX.TELSAREXGridRecord>();
            lstShortageReport = objTELSAREX.SelectShortageSheetReport(ord,section);


            Text.Font FontTitle = Text.FontFactory.GetFont("Arial", 12, Text.Font.BOLD);
            Text.Font FontDetail = Text.FontFactory.GetFont("Arial", 8);
            Text.Font FontTitle2 = Text.FontFactory.GetFont("Arial", 12, Text.Font.ITALIC);
            Text.Font FontHeader = Text.FontFactory.GetFont("Arial", 10, Text.Font.BOLD);
            Text.Font FontHeader1 = Text.FontFactory.GetFont("Arial", 10, Text.Font.BOLD, Text.BaseColor.Blue);
            // The document is opened before the record check. With no records nothing is added and
            // Close is never called, so the returned bytes are only what the writer has emitted so
            // far.
            Text.Document document = new Text.Document(Text.PageSize.Letter.Rotate(), 25, 25, 25, 25);
            MemoryStream stream = new MemoryStream();
            Text.pdf.PdfWriter writer = Text.pdf.PdfWriter.GetInstance(document, stream);
            document.Open();
            Text.pdf.PdfContentByte cb = writer.DirectContent;


            if (lstShortageReport.Count > 0)
            {
                try
                {

                    
                    Text.pdf.PdfPTable table = new Text.pdf.PdfPTable(8);
                    table.TotalWidth = 700f;
                    float[] width = new float[] { 1f, .5f, 1f, 1f, .5f, .5f, .5f, 1f };
                    table.SetWidths(width);
                    table.LockedWidth = true;
                    Text.pdf.PdfPCell cell_order = new Text.pdf.PdfPCell(new Text.Paragraph("Order :" + ord.ToString(), FontTitle));
                    cell_order.Colspan = 2;
                    cell_order.Border = 0;
                    cell_order.HorizontalAlignment = 0;
                    table.AddCell(cell_order);
                    Text.pdf.PdfPCell cell_jobname = new Text.pdf.PdfPCell(new Text.Paragraph(Order.JobName, FontTitle));
                    cell_jobname.Colspan = 2;
                    cell_jobname.Border = 0;
                    cell_jobname.HorizontalAlignment = 1;
                    table.AddCell(cell_jobname);

                    Text.pdf.PdfPCell cell_Assyline = new Text.pdf.PdfPCell(new Text.Paragraph(Order.AssyLine, FontTitle));
                    cell_Assyline.Colspan = 2;
                    cell_Assyline.Border = 0;
                    cell_Assyline.HorizontalAlignment = 1;
                    table.AddCell(cell_Assyline);

                    Text.pdf.PdfPCell cell_shipdt = new Text.pdf.PdfPCell(new Text.Paragraph("Ship Date : " + Order.ShipDt.ToShortDateString(), FontTitle2));
                    cell_shipdt.Colspan = 2;
                    cell_shipdt.Border = 0;
                    cell_shipdt.HorizontalAlignment = 2;
                    table.AddCell(cell_shipdt);
                    Text.pdf.PdfPCell cell01 = new Text.pdf.PdfPCell(new Text.Paragraph("", FontTitle));
                    cell01.Colspan = 8;
                    cell01.Border = 0;
                    table.AddCell(cell01);
                    Text.pdf.PdfPCell cellname = new Text.pdf.PdfPCell(new Text.Paragraph("", FontTitle));
                    cellname.Border = 1;
                    cellname.BorderWidth = 5;
                    cellname.Colspan = 8;
                    table.AddCell(cellname);
                    table.HeaderRows = 5;
                    writer.PageEvent = new TELSAREX_LIB.ShortageFooter();
                    // Uses the same section tracking as btnSubmit_Click: flag is the previous
                    // section (0 at the start), flag1 the current one, and flag2 the first-heading
                    // marker.
                    Int32 flag = 0;

                    Int32 flag1 = 0;
                    Int32 flag2 = 0;
                    foreach (TELSAREX_LIB.TELSAREX.TELSAREXGridRecord ListRecord in lstShortageReport)
                    {
                        if (flag2 == 0)
                        {
                            Text.pdf.PdfPCell cell00 = new Text.pdf.PdfPCell(new Text.Paragraph("SECTION  " + ListRecord.OrdSectsNum, FontHeader1));
                            cell00.Colspan = 8;
                            cell00.Border = 0;
                            cell00.HorizontalAlignment = 0;
                            table.AddCell(cell00);

                            Text.pdf.PdfPCell cell000 = new Text.pdf.PdfPCell(new Text.Paragraph("", FontTitle));
                            cell000.Colspan = 8;
                            cell000.Border = 0;
                            table.AddCell(cell000);
                            flag2 = 1;

                        }


                        // A non-numeric OrdSectsNum makes Convert.ToInt32 throw here. The catch
                        // below swallows the exception, so the document is left unclosed and the
                        // returned bytes are incomplete.
                        flag1 = Convert.ToInt32(ListRecord.OrdSectsNum);
                        if (flag != 0 && flag != flag1)
                        {
                            // As in btnSubmit_Click, the rows written so far are removed after
                            // each section change, so the page count matches the download.
                            document.Add(table);
                            table.DeleteBodyRows();
                            table.DeleteRow(3);
                            
                            document.NewPage();

                            Text.pdf.PdfPCell cell00 = new Text.pdf.PdfPCell(new Text.Paragraph("SECTION  " + ListRecord.OrdSectsNum, FontHeader1));
                            cell00.Colspan = 8;
                            cell00.Border = 0;
                            cell00.HorizontalAlignment = 0;
                            table.AddCell(cell00);

                            Text.pdf.PdfPCell cell000 = new Text.pdf.PdfPCell(new Text.Paragraph("", FontTitle));
                            cell000.Colspan = 8;
                            cell000.Border = 0;
                            table.AddCell(cell000);


                        }

                        // None of these cells set BackgroundColor, unlike the matching cells in
                        // btnSubmit_Click.
                        Text.pdf.PdfPCell cell1 = new Text.pdf.PdfPCell(new Text.Paragraph("Part", FontHeader));
                        cell1.HorizontalAlignment = 0;
                        table.AddCell(cell1);




                        Text.pdf.PdfPCell cell2 = new Text.pdf.PdfPCell(new Text.Paragraph("Qty", FontHeader));
                        cell2.HorizontalAlignment = 1;
                        table.AddCell(cell2);




                        Text.pdf.PdfPCell cell3 = new Text.pdf.PdfPCell(new Text.Paragraph("CompDesc", FontHeader));
                        cell3.HorizontalAlignment = 0;
                        table.AddCell(cell3);


                        Text.pdf.PdfPCell cell4 = new Text.pdf.PdfPCell(new Text.Paragraph("OFO Comments", FontHeader));
                        cell4.HorizontalAlignment = 0;
                        table.AddCell(cell4);
                        Text.pdf.PdfPCell cell5 = new Text.pdf.PdfPCell(new Text.Paragraph("Promised", FontHeader));
                        cell5.HorizontalAlignment = 0;
                        table.AddCell(cell5);
                        Text.pdf.PdfPCell cell6 = new Text.pdf.PdfPCell(new Text.Paragraph("In", FontHeader));
                        cell6.HorizontalAlignment = 0;
                        table.AddCell(cell6);

                        Text.pdf.PdfPCell cell7 = new Text.pdf.PdfPCell(new Text.Paragraph("In Qty", FontHeader));
                        cell7.HorizontalAlignment = 0;
                        table.AddCell(cell7);

                        Text.pdf.PdfPCell cell8 = new Text.pdf.PdfPCell(new Text.Paragraph("Closure Comments", FontHeader));
                        cell8.HorizontalAlignment = 0;
                        table.AddCell(cell8);

                        Text.pdf.PdfPCell cell11 = new Text.pdf.PdfPCell(new Text.Paragraph(ListRecord.PartNumber, FontTitle));
                        cell11.HorizontalAlignment = 0;
                        table.AddCell(cell11);

                        Text.pdf.PdfPCell cell22 = new Text.pdf.PdfPCell(new Text.Paragraph(ListRecord.Quantity.ToString(), FontTitle));
                        cell22.HorizontalAlignment = 1;
                        table.AddCell(cell22);




                        Text.pdf.PdfPCell cell33 = new Text.pdf.PdfPCell(new Text.Paragraph(ListRecord.Part_Name, FontDetail));
                        cell33.HorizontalAlignment = 0;
                        table.AddCell(cell33);
                        Text.pdf.PdfPCell cell44 = new Text.pdf.PdfPCell(new Text.Paragraph(ListRecord.OFO_Comments.ToString(), FontDetail));
                        cell44.HorizontalAlignment = 0;
                        table.AddCell(cell44);
                        Text.pdf.PdfPCell cell55 = new Text.pdf.PdfPCell(new Text.Paragraph(ListRecord.Promised, FontTitle));
                        cell55.HorizontalAlignment = 0;
                        table.AddCell(cell55);
                        Text.pdf.PdfPCell cell66 = new Text.pdf.PdfPCell(new Text.Paragraph(" ", FontDetail));
                        cell66.HorizontalAlignment = 0;
                        table.AddCell(cell66);

                        Text.pdf.PdfPCell cell77 = new Text.pdf.PdfPCell(new Text.Paragraph(ListRecord.In_Qty, FontDetail));
                        cell77.HorizontalAlignment = 0;
                        table.AddCell(cell77);

                        Text.pdf.PdfPCell cell88 = new Text.pdf.PdfPCell(new Text.Paragraph(ListRecord.Closure_comments.ToString(), FontDetail));
                        cell88.HorizontalAlignment = 0;
                        table.AddCell(cell88);

                        Text.pdf.PdfPCell cell111 = new Text.pdf.PdfPCell(new Text.Paragraph("WC  " + ListRecord.Cell, FontDetail));
                        cell111.HorizontalAlignment = 0;
                        cell111.Colspan = 2;
                        table.AddCell(cell111);

                        Text.pdf.PdfPCell cell222 = new Text.pdf.PdfPCell(new Text.Paragraph("ShortDate:  " + ListRecord.ShortDate, FontDetail));
                        cell222.HorizontalAlignment = 0;
                        table.AddCell(cell222);

                        Text.pdf.PdfPCell cell333 = new Text.pdf.PdfPCell(new Text.Paragraph("ShortType:  " + ListRecord.ShortType, FontDetail));
                        cell333.HorizontalAlignment = 0;
                        table.AddCell(cell333);

                        Text.pdf.PdfPCell cell444 = new Text.pdf.PdfPCell(new Text.Paragraph("Reason: " + ListRecord.Reason.ToString(), FontDetail));
                        cell444.HorizontalAlignment = 0;
                        cell444.Colspan = 4;
                        table.AddCell(cell444);

                        Text.pdf.PdfPCell cell0000 = new Text.pdf.PdfPCell(new Text.Paragraph("", FontTitle));
                        cell0000.Colspan = 8;
                        table.AddCell(cell0000);

                        flag = Convert.ToInt32(ListRecord.OrdSectsNum);

                    }



                    // MemoryStream.ToArray still returns the written bytes after the writer has
                    // closed the stream, so reading the bytes after Close works.
                    document.Add(table);
                    document.Close();

                }
                catch (Exception ex)
                {
                    // The exception is swallowed, and the method still returns whatever the stream
                    // holds. If PdfReader cannot parse those bytes, btnSubmit_Click's own catch
                    // absorbs that failure.
                    var str = ex.Message;
                   
                }

            }
            // Returns the stream's bytes whether or not a document was completed.
            return stream.ToArray();
        }
    }
}
