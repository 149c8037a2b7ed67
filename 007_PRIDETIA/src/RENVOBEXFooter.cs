/*
 * Draws a footer on each page as it ends: a two-column table of blank rows followed by a bold name
 * on the left and the page number on the right, written at a fixed spot on the page.
 */
using iTextSharp.text.pdf;
using iTextSharp.text;

namespace PRIDETIA
{
   public class RENVOBEXFooter : PdfPageEventHelper
    {

       /// <summary>
       /// Writing to DirectContent here places the footer over the page's finished content.
       /// </summary>
       public override void OnEndPage(PdfWriter writer, Document document)
       {
           Font f1 = FontFactory.GetFont("Arial", 8, Font.BOLD);

           PdfPTable tabFot = new PdfPTable(2);
           // WriteSelectedRows needs a set TotalWidth; the two columns split it equally.
           tabFot.TotalWidth = 1120;
           tabFot.DefaultCell.Border = 0;
           // These 28 empty cells make 14 blank rows that push the text row further down.
           tabFot.AddCell("");  tabFot.AddCell("");  tabFot.AddCell("");  tabFot.AddCell("");
           tabFot.AddCell("");  tabFot.AddCell("");  tabFot.AddCell("");  tabFot.AddCell("");
           tabFot.AddCell("");  tabFot.AddCell("");  tabFot.AddCell("");  tabFot.AddCell("");
           tabFot.AddCell("");  tabFot.AddCell("");  tabFot.AddCell("");  tabFot.AddCell("");
           tabFot.AddCell("");  tabFot.AddCell("");  tabFot.AddCell("");  tabFot.AddCell("");
           tabFot.AddCell("");  tabFot.AddCell("");  tabFot.AddCell("");  tabFot.AddCell("");
           tabFot.AddCell("");  tabFot.AddCell("");  tabFot.AddCell("");  tabFot.AddCell("");

           PdfPCell cell;
           cell = new PdfPCell(new Paragraph("Contoso Power Systems.", f1));
           cell.HorizontalAlignment = 0; //0=Left, 1=Centre, 2=Right
           // Border 1 is the top-edge flag, so only a line above the text shows.
           cell.Border = 1;
           tabFot.AddCell(cell);

           cell = new PdfPCell(new Paragraph("Page No:" + document.PageNumber, f1));
           cell.HorizontalAlignment = 2; //0=Left, 1=Centre, 2=Right
           cell.Border = 1;
           tabFot.AddCell(cell);
           // Rows 0 to -1 writes every row, with the table's top-left corner at x=50, y=100 from
           // the page's lower-left corner.
           tabFot.WriteSelectedRows(0, -1, 50, 100, writer.DirectContent);

       }
    }
}
