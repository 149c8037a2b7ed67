/*
 * Draws a footer on each PDF page as iTextSharp finishes it, through two page-event handlers that
 * a PdfWriter calls at the end of every page. Each handler builds a fresh two-column table, pads
 * it with fourteen rows of empty cells, adds one text row with a top rule, and writes the whole
 * table onto the page's direct content at a fixed position. The first puts a fixed label on the
 * left and the document's page number on the right. The second puts the current date on the left
 * and "Page n of m" on the right, taking m from the web session. They share no state; each works
 * on its own once registered as a writer's page event.
 */
using System;
using System.Web;

namespace TELSAREX_LIB
{
    #region LOCAL CLASSES
    public class TELSAREXFooter : iTextSharp.text.pdf.PdfPageEventHelper
    {
        /// <summary>
        /// Runs once per page as it closes, so the table is rebuilt each time and the page number
        /// is read fresh.
        /// </summary>
        public override void OnEndPage(iTextSharp.text.pdf.PdfWriter writer, iTextSharp.text.Document document)
        {
            iTextSharp.text.Font tempFont = iTextSharp.text.FontFactory.GetFont("Arial", 8, iTextSharp.text.Font.BOLD);

            iTextSharp.text.pdf.PdfPTable tableFooter = new iTextSharp.text.pdf.PdfPTable(2);
            // TotalWidth is in points and is split equally over the two columns, so each gets 560;
            // with x at 50 below, the table spans 50 to 1170.
            tableFooter.TotalWidth = 1120;
            // Only cells added as plain strings take this zero border; the two text cells set
            // their own.
            tableFooter.DefaultCell.Border = 0;
            // The 28 empty cells fill 14 two-cell rows above the text row, pushing the footer text
            // down from the y of 100 where the table's top sits.
            tableFooter.AddCell(String.Empty);
            tableFooter.AddCell(String.Empty);
            tableFooter.AddCell(String.Empty);
            tableFooter.AddCell(String.Empty);
            tableFooter.AddCell(String.Empty);
            tableFooter.AddCell(String.Empty);
            tableFooter.AddCell(String.Empty);
            tableFooter.AddCell(String.Empty);
            tableFooter.AddCell(String.Empty);
            tableFooter.AddCell(String.Empty);
            tableFooter.AddCell(String.Empty);
            tableFooter.AddCell(String.Empty);
            tableFooter.AddCell(String.Empty);
            tableFooter.AddCell(String.Empty);
            tableFooter.AddCell(String.Empty);
            tableFooter.AddCell(String.Empty);
            tableFooter.AddCell(String.Empty);
            tableFooter.AddCell(String.Empty);
            tableFooter.AddCell(String.Empty);
            tableFooter.AddCell(String.Empty);
            tableFooter.AddCell(String.Empty);
            tableFooter.AddCell(String.Empty);
            tableFooter.AddCell(String.Empty);
            tableFooter.AddCell(String.Empty);
            tableFooter.AddCell(String.Empty);
            tableFooter.AddCell(String.Empty);
            tableFooter.AddCell(String.Empty);
            tableFooter.AddCell(String.Empty);

            iTextSharp.text.pdf.PdfPCell cell = new iTextSharp.text.pdf.PdfPCell(new iTextSharp.text.Paragraph("Example Corp.", tempFont));
            cell.HorizontalAlignment = 0; //0=Left, 1=Centre, 2=Right
            // Border 1 is the top edge only, so a rule is drawn above the footer text across both
            // cells.
            cell.Border = 1;
            tableFooter.AddCell(cell);
                    
            iTextSharp.text.pdf.PdfPCell cell2 = new iTextSharp.text.pdf.PdfPCell(new iTextSharp.text.Paragraph("Page No:" + document.PageNumber, tempFont));
            cell2.HorizontalAlignment = 2; //0=Left, 1=Centre, 2=Right
            cell2.Border = 1;
            tableFooter.AddCell(cell2);

            // Rows 0 to -1 means every row; the table's top-left corner goes at x 50, y 100 from
            // the page's bottom-left, drawn over the page content.
            tableFooter.WriteSelectedRows(0, -1, 50, 100, writer.DirectContent);
        }
    }

    public class ShortageFooter : iTextSharp.text.pdf.PdfPageEventHelper
    {
        public override void OnEndPage(iTextSharp.text.pdf.PdfWriter writer, iTextSharp.text.Document document)
        {
            Int32 tPageCount;
            // Needs a live HttpContext with a session; outside a request Current is null and this
            // throws. A non-numeric value makes Convert.ToInt32 throw, while a missing or empty
            // one falls back to 1, so a third page reads "Page 3 of 1".
            if ((System.Web.HttpContext.Current.Session["PageCount"] != null) && (System.Web.HttpContext.Current.Session["PageCount"].ToString() != ""))
                tPageCount = Convert.ToInt32( System.Web.HttpContext.Current.Session["PageCount"].ToString());
            else
                tPageCount = 1;


            DateTime dt = System.DateTime.Now;

            iTextSharp.text.Font tempFont = iTextSharp.text.FontFactory.GetFont("Arial", 8, iTextSharp.text.Font.ITALIC, iTextSharp.text.BaseColor.Blue);
            iTextSharp.text.pdf.PdfPTable tableFooter = new iTextSharp.text.pdf.PdfPTable(2);
            // 700 points split into two 350-point columns, spanning x 50 to 750.
            tableFooter.TotalWidth = 700;
            tableFooter.DefaultCell.Border = 0;
            // The same 14 blank rows as the other footer place the date and page row below y 100.
            tableFooter.AddCell(String.Empty);
            tableFooter.AddCell(String.Empty);
            tableFooter.AddCell(String.Empty);
            tableFooter.AddCell(String.Empty);
            tableFooter.AddCell(String.Empty);
            tableFooter.AddCell(String.Empty);
            tableFooter.AddCell(String.Empty);
            tableFooter.AddCell(String.Empty);
            tableFooter.AddCell(String.Empty);
            tableFooter.AddCell(String.Empty);
            tableFooter.AddCell(String.Empty);
            tableFooter.AddCell(String.Empty);
            tableFooter.AddCell(String.Empty);
            tableFooter.AddCell(String.Empty);
            tableFooter.AddCell(String.Empty);
            tableFooter.AddCell(String.Empty);
            tableFooter.AddCell(String.Empty);
            tableFooter.AddCell(String.Empty);
            tableFooter.AddCell(String.Empty);
            tableFooter.AddCell(String.Empty);
            tableFooter.AddCell(String.Empty);
            tableFooter.AddCell(String.Empty);
            tableFooter.AddCell(String.Empty);
            tableFooter.AddCell(String.Empty);
            tableFooter.AddCell(String.Empty);
            tableFooter.AddCell(String.Empty);
            tableFooter.AddCell(String.Empty);
            tableFooter.AddCell(String.Empty);

            // "dddd" and "MMMM" use the current culture's day and month names, and Day is not
            // zero-padded, so the fourth shows as 4.
            iTextSharp.text.pdf.PdfPCell cell = new iTextSharp.text.pdf.PdfPCell(new iTextSharp.text.Paragraph(dt.ToString("dddd") + ", " + dt.ToString("MMMM") + " " + dt.Day + ", " + dt.Year, tempFont));
            cell.HorizontalAlignment = 0; //0=Left, 1=Centre, 2=Right
            cell.Border = 1;
            tableFooter.AddCell(cell);

            // The current page number comes from the writer, while TELSAREXFooter uses
            // document.PageNumber.
            iTextSharp.text.pdf.PdfPCell cell2 = new iTextSharp.text.pdf.PdfPCell(new iTextSharp.text.Paragraph("Page " + writer.PageNumber + " of " + tPageCount.ToString(), tempFont));
            cell2.HorizontalAlignment = 2; //0=Left, 1=Centre, 2=Right
            cell2.Border = 1;
            tableFooter.AddCell(cell2);

            tableFooter.WriteSelectedRows(0, -1, 50, 100, writer.DirectContent);
        }
    }
    #endregion
}
