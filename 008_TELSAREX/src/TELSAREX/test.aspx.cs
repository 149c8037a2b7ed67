/*
 * Serves a test page that writes the current date as text on load and exposes two static page
 * methods returning the same fixed pair of numbers. Button2_Click drives the PDF path: CreatePDF2
 * builds a multi-page document in memory and returns its bytes. A PdfStamper then overlays a "Page
 * i of n" label on every page while writing a timestamped file under the application's physical
 * path, and that file's bytes are sent as a download named Export.pdf. ExportToPDF builds a
 * seven-column table report in a MemoryStream and streams it straight to the response without
 * touching disk.
 */
using iTextSharp.text;
using System;
using System.Linq;
using System.Drawing;
using System.Web;
using System.Web.Services;
using System.Web.UI;
using System.Web.UI.WebControls;
using iTextSharp.text.pdf;
using System.IO;

namespace TELSAREX
{
    public partial class test : System.Web.UI.Page
    {        
        protected void Page_Load(object sender, EventArgs e)
        {
            // Uses server local time, giving the weekday name, a comma, the month name, the day
            // without a leading zero, a comma and the four-digit year, with names taken from the
            // current thread's culture.
            DateTime YOURDate = DateTime.Now;
            Response.Write(YOURDate.ToString("dddd")+", "+YOURDate.ToString("MMMM")+" "+YOURDate.Day+", "+YOURDate.Year);
        }

        [WebMethod()]
        public static Tuple<double,double> GetValueServer()
        {
            // Returns the same two constants on every call and reads no page state, so it can be
            // static; GetValueServerArray returns the identical values as an array instead.
            return new Tuple<double, double>((double)81.0324, (double)33.9897);
        }

        [WebMethod()]
        public static double[] GetValueServerArray()
        {
            return new double[] { (double)81.0324, (double)33.9897 };
        }

        /// <summary>
        /// Builds the table report and writes it to the response; the Document writes into
        /// memoryStream, so no bytes exist to send until doc.Close has finished the PDF.
        /// </summary>
        private void ExportToPDF()
        {
            //creating document object
            Document doc = new Document(PageSize.A4, 0f, 0f, 50f, 50f);
            MemoryStream memoryStream = new MemoryStream();

            // If a step inside fails, only the message goes to standard error, and execution still
            // continues to Close and the response with whatever was written.
            try
            {
                PdfWriter pdfWriter = PdfWriter.GetInstance(doc, memoryStream);
                //opening document
                doc.AddAuthor("Sample Author");
                // Author and subject are set before Open because iTextSharp accepts document
                // metadata only while the document is still closed.
                doc.AddSubject("Export to PDF");
                doc.Open();
                //Adding table with 7 columns
                iTextSharp.text.Table t = new iTextSharp.text.Table(7);
                t.Padding = 2;
                t.Spacing = 0;
                // Relative widths summing to 100, so the address column gets 32 percent of the
                // table width and each of the last three columns 8 percent.
                float[] headerwidths = { 6, 20, 32, 18, 8, 8, 8 }; // percentage
                t.Widths = headerwidths;

                //Title cell
                Cell c = new Cell(new Phrase("System Users Report", FontFactory.GetFont("Helvetica", 16, iTextSharp.text.Font.BOLD)));
                c.HorizontalAlignment = Element.ALIGN_CENTER;
                c.Leading = 30f;
                // Spanning all 7 columns makes the title a full-width first row; Border 0 removes
                // its outline so only the gray fill shows.
                c.Colspan = 7;
                c.Border = 0;
                c.BackgroundColor = new iTextSharp.text.BaseColor(System.Drawing.Color.Gray);

                t.AddCell(c);

                //Another cell
                t.DefaultCellBorderWidth = 1;
                t.DefaultHorizontalAlignment = Element.ALIGN_CENTER;
                // No., Full Name, Address and Telephone No. each span two rows in columns 1 to 4.
                // "Just Put Anything" then spans columns 5 to 7 of the first row, and Col 1 to Col
                // 3 fill columns 5 to 7 of the second row. Defaults are reset after each group
                // because they apply to every later AddCell call.
                t.DefaultRowspan = 2;
                t.AddCell("No.");
                t.AddCell(new Phrase("Full Name", FontFactory.GetFont("Helvetica", 14, iTextSharp.text.Font.NORMAL)));
                t.AddCell("Address");
                t.AddCell("Telephone No.");
                t.DefaultRowspan = 1;
                t.DefaultColspan = 3;
                t.AddCell("Just Put Anything");
                t.DefaultColspan = 1;
                t.AddCell("Col 1");
                t.AddCell("Col 2");
                t.AddCell("Col 3");

                //Looping data with rows and columns
                t.DefaultCellBorderWidth = 1;
                t.DefaultRowspan = 1;
                // Runs for i = 1 through 19, giving 19 data rows of exactly 7 cells each, so every
                // row fills the table's width.
                for (int i = 1; i < 20; i++)
                {
                    t.DefaultHorizontalAlignment = Element.ALIGN_LEFT;
                    t.AddCell(i.ToString());
                    t.AddCell("This is my name.");
                    t.AddCell("I have a very, very, very, very, very, very, very, very, very, very," +
                        "very, very, very, very, very, very, very, very, very, very, very, very,"+
                        "very, very, very, very, very long long address.");
                    t.AddCell("0123456789");
                    // The first four cells of each row are left-aligned and the last three
                    // centered; the default switches back to left at the top of the next
                    // iteration.
                    t.DefaultHorizontalAlignment = Element.ALIGN_CENTER;
                    t.AddCell("No");
                    t.AddCell("Yes");
                    t.AddCell("No");
                }

                //adding table into document
                doc.Add(t);
            }
            catch (Exception ex)
            {
                System.Console.Error.WriteLine(ex.Message);
            }

            //Closing document
            doc.Close();

            //exporting
            Response.Clear();
            // An attachment disposition makes the browser save the bytes as Export.pdf instead of
            // showing them inline.
            Response.AddHeader("content-disposition", "attachment;filename=Export.pdf");
            Response.ContentType = "application/pdf";
            Response.BinaryWrite(memoryStream.ToArray());
            Response.End();
        }

        protected void Button2_Click(object sender, EventArgs e)
        {
            // The in-memory PDF is only the source; the page labels are added by stamping it into
            // a new file below.
            byte[] pdfByteContent = CreatePDF2();

            string startupPath = HttpContext.Current.Request.PhysicalApplicationPath;
            // The name is the application path plus day, month, two-digit year, hour, minute and
            // second, so two requests in the same second get the same name and FileMode.Create
            // replaces the earlier file.
            string tempFileName = startupPath + DateTime.Now.ToString("ddMMyyHHmmss");
            string tempImageFileName = tempFileName + ".pdf";

            FileStream fileStream = null;
            try
            {
                PdfReader pdfReader = new PdfReader(pdfByteContent);
                // FileShare.None keeps other handles off the file while the stamper writes it.
                fileStream = new FileStream(tempImageFileName, FileMode.Create, FileAccess.Write, FileShare.None);
                PdfStamper pdfStamper = new PdfStamper(pdfReader, fileStream);

                // Get the number of pages in the original document
                int pageCount = pdfReader.NumberOfPages;
                // For each page, add the page number to the footer
                //New font type and font size
                BaseFont outputFileFooterBaseFonT = BaseFont.CreateFont("Helvetica", "Cp1252", true);
                // PdfReader numbers pages from 1, so the loop runs from 1 through pageCount
                // inclusive.
                for (int i = 1; i <= pageCount; i++)
                {
                    string pageNumberText = string.Format("Page {0} of {1}", i, pageCount);

                    // GetOverContent draws above the existing page content, so the table cannot
                    // cover the label.
                    PdfContentByte pdfPageContents = pdfStamper.GetOverContent(i);
                    pdfPageContents.BeginText();
                    // Places the text 500 points from the left and 750 from the bottom; on the 612
                    // by 792 point Letter pages from CreatePDF2, that is 42 points below the top
                    // edge, near the right side.
                    pdfPageContents.SetTextMatrix(500, 750);
                    pdfPageContents.SetFontAndSize(outputFileFooterBaseFonT, 8);
                    pdfPageContents.ShowText(pageNumberText);
                    pdfPageContents.EndText();
                }
                // Closing the stamper writes the finished PDF into fileStream, and it must happen
                // before the file is read back below.
                pdfStamper.Close();
                fileStream.Close();
                // Send the file to the browser

                Response.Clear();
                Response.AddHeader("content-disposition", "attachment;filename=Export.pdf");
                Response.ContentType = "application/pdf";
                // This sends the stamped file written on the server; the stamper and file stream
                // are closed before Response.End.
                Response.BinaryWrite(File.ReadAllBytes(tempImageFileName));
                Response.End();
            }
            catch (Exception ex)
            {
                // The exception message is kept only in a local, so the client gets no error
                // response.
                string str = ex.Message;
            }
            finally
            {
                // Closes the stream when an exception skipped the Close call above.
                if (fileStream != null)
                {
                    fileStream.Close();
                }
            }
        }

        /// <summary>
        /// Builds a Letter-size PDF with 50-point margins entirely in memory and returns its bytes;
        /// its table spans several pages, which gives the stamping in Button2_Click more than one
        /// page to label.
        /// </summary>
        private byte[] CreatePDF2()
        {
            //Create a byte array that will eventually hold our final PDF
            Byte[] bytes;

            //Create an iTextSharp Document which is an abstraction of a PDF but **NOT** a PDF
            Document document = new Document(PageSize.Letter, 50, 50, 50, 50);

            //Create a stream that we can write to, in this case a MemoryStream
            using (MemoryStream memoryStream = new MemoryStream())
            {
                //Create a PdfWriter class to write to the stream
                PdfWriter writer = PdfWriter.GetInstance(document, memoryStream);
                //Open the document to enable you to write to the document
                document.Open();

                Paragraph title = new Paragraph("My Document");
                title.Alignment = Element.ALIGN_CENTER;
                Paragraph paragraph = new Paragraph("Testing the iText pdf.");
                Phrase phrase = new Phrase("This is a phrase but testing some formatting also. \nNew line here.");
                Chunk chunk = new Chunk("This is a chunk.");

                // Three columns, so each group of three AddCell calls forms one row, and the
                // Colspan 3 header fills a whole row.
                PdfPTable table = new PdfPTable(3);
                PdfPCell cell = new PdfPCell(new Phrase("Header", new iTextSharp.text.Font(iTextSharp.text.Font.HELVETICA, 24f)));
                cell.Colspan = 3;
                cell.HorizontalAlignment = Element.ALIGN_CENTER;
                cell.Border = iTextSharp.text.Rectangle.BOTTOM_BORDER;
                cell.BorderWidthBottom = 3f;
                table.AddCell(cell);

                // Runs 119 times with 6 cells per pass: 714 cells, or 238 three-cell rows after
                // the header, enough to flow across several pages.
                for (int i = 1; i < 120; i++)
                {
                    table.AddCell("R1C1");
                    table.AddCell("R1C2");
                    table.AddCell("R1C3");
                    table.AddCell("R2C1");
                    table.AddCell("R2C2");
                    table.AddCell("R2C3");
                }

                // Elements are laid out in the order added: the centered title, the paragraph, the
                // phrase with its embedded line break, the chunk, and then the table.
                document.Add(title);
                document.Add(paragraph);
                document.Add(phrase);
                document.Add(chunk);
                document.Add(table);

                //After done, must write to document
                document.Close();

                //Finally get the bytes and return
                bytes = memoryStream.ToArray();
                // MemoryStream.ToArray returns the buffer contents even after the stream is
                // closed, so reading it after document.Close works.
                return bytes;
            }
        }
    }
}
