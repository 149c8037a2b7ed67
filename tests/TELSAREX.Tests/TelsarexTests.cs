/*
 * Drives the TELSAREX shortage app over HTTP without following redirects. Report and Sheet load a
 * page and submit its filters; the tests then check the grid HTML, the streamed PDF and Excel
 * files, the database and the mail drop folder. The constructor calls Db.Seed before every test.
 * Control IDs given to Post are passed through C, and PDF text is checked page by page.
 */
using System;
using System.IO;
using System.Linq;
using System.Text.RegularExpressions;
using Xunit;
using static WebForm;

namespace TELSAREX.Tests
{
    public class TelsarexTests
    {
        /// <summary>
        /// xUnit builds a new instance for each test, so this runs before every one.
        /// </summary>
        public TelsarexTests() { Db.Seed(); }

        /// <summary>Opens the report page and submits it with the given filters, sort key and output.</summary>
        static WebForm Report(string output, string orderBy, string status = "Open", string order = "All", string part = "All", string section = "All", string sector = "All")
        {
            // Redirects are not followed, so a Submit that streams a file returns the file itself.
            var web = new WebForm(false).Get("TELSAREX_Reports.aspx");
            // Every filter goes in together with Submit; the defaults pick open rows with no other
            // restriction.
            return web.Post(C("rblActiveOption"), status, C("ddlOrderNo"), order, C("ddlPartNo"), part,
                C("ddlSection"), section, C("ddlSector"), sector, C("ddlOrderBy"), orderBy, C("ddlOutput"), output, C("btnSubmit"), "Submit");
        }

        /// <summary>
        /// Submits the shortage-sheet page for one order and either a section number or All.
        /// </summary>
        static WebForm Sheet(string order, string section)
        {
            var web = new WebForm(false).Get("Shortage_sheet_rpt.aspx");
            return web.Post(C("ddlOrderNo"), order, C("ddlSection"), section, C("btnSubmit"), "Submit");
        }

        [Fact]
        public void Menu_buttons_reach_their_pages()
        {
            foreach (var (button, page) in new[] { ("btnDataEntry", "/TELSAREX.aspx"), ("btnReport", "/TELSAREX_Reports.aspx"), ("ctl00", "/Shortage_sheet_rpt.aspx") })
            {
                // Each button gets a fresh WebForm, so no page state carries over between them.
                var web = new WebForm(false).Get("Default.aspx");
                web.Post(C(button), "x");
                // With redirects off, the 302 itself is checked, then its target is fetched to see
                // that it loads.
                Assert.Equal(302, (int)web.Response.StatusCode);
                Assert.EndsWith(page, web.Response.Headers.Location.ToString());
                // Substring drops the leading slash, because Root already ends in one.
                Assert.Equal(200, (int)web.Get(page.Substring(1)).Response.StatusCode);
            }
        }

        [Fact]
        public void Swbd_grid_shows_the_filtered_rows_sorted_and_paged()
        {
            // Status All brings closed rows in; in ship-date order PO-A is fifth, and PO-B falls
            // to page two of five-row pages.
            var web = Report("Grid", "ShipDate", status: "All");
            string grid = web.Table("grdTELSAREX");
            InOrder(grid, "PO-C", "PO-D", "PO-F", "PO-G", "PO-A");
            Assert.DoesNotContain("PO-B", grid);
            Assert.Contains("Displaying 1-5 of 6", grid);
            // The pager's next image button is found by its full name and clicked through its
            // coordinates.
            string next = Regex.Match(grid, "name=\"([^\"]*ImageButton3)\"").Groups[1].Value;
            grid = web.Post(next + ".x", "1", next + ".y", "1").Table("grdTELSAREX");
            Assert.Contains("PO-B", grid);
            Assert.DoesNotContain("PO-A", grid);
            Assert.Contains("Displaying 6-6 of 6", grid);
        }

        [Fact]
        public void Swbd_print_streams_the_11x17_pdf_with_the_footer()
        {
            // The default status is Open, so PO-D, a closed row, stays out.
            var web = Report("Print", "ShipDate");
            Assert.Equal("application/pdf", web.ContentType);
            var pdf = web.Pdf();
            // 1224 by 792 points is 17 by 11 inches at 72 points an inch.
            Assert.Equal(1224f, pdf.GetPageSizeWithRotation(1).Width);
            Assert.Equal(792f, pdf.GetPageSizeWithRotation(1).Height);
            string text = PageText(pdf, 1);
            // The title comes first, rows follow in ship-date order, and the company line and page
            // number come last.
            InOrder(text, "SWBD Shortages by Ship Date", "PO-C", "PO-F", "PO-A", "PO-B", "Example Corp.", "Page No:1");
            Assert.DoesNotContain("PO-D", text);
        }

        [Fact]
        public void Swbd_filter_and_sort_key_pick_and_order_the_rows()
        {
            // The closed rows are PO-D and PO-G; CurProm orders the four open rows differently
            // from ship date.
            Assert.Equal(new[] { "PO-D", "PO-G" }, Rows(Report("Grid", "OrderNum", status: "Closed")));
            Assert.Equal(new[] { "PO-B", "PO-F", "PO-A", "PO-C" }, Rows(Report("Grid", "CurProm")));
        }

        /// <summary>
        /// Reads the PO cells of the grid in display order; cells outside PO-A to PO-G are not
        /// matched.
        /// </summary>
        static string[] Rows(WebForm web) => Regex.Matches(web.Table("grdTELSAREX"), "<td>(PO-[A-G])</td>").Cast<Match>().Select(m => m.Groups[1].Value).ToArray();

        [Fact]
        public void Lvdo_shortages_read_through_the_library_give_the_lvdo_rows()
        {
            // Calls the library directly, with no page involved; PO-E, the only LVDO row, is
            // absent from the SWBD grids above.
            var rows = new TELSAREX_LIB.TELSAREX().SelectLVDOShortagesByShipDate("ShipDate");
            // Each row is flattened to PO, part name and Active, so one string compares all three.
            Assert.Equal(new[] { "PO-E Name P-2 1" }, rows.Select(r => r.Manual_PO_Num + " " + r.Part_Name + " " + r.Active).ToArray());
        }

        [Fact]
        public void Swbd_grid_column_sort_toggles_between_ascending_and_descending()
        {
            var web = Report("Grid", "OrderNum");
            // A header click is posted as a Sort$ argument to the grid; the first click sorts
            // Quantity ascending.
            web.Post("__EVENTTARGET", C("grdTELSAREX"), "__EVENTARGUMENT", "Sort$Quantity");
            Assert.Equal(new[] { "PO-C", "PO-A", "PO-B", "PO-F" }, Rows(web));
            // The same argument a second time reverses the order.
            web.Post("__EVENTTARGET", C("grdTELSAREX"), "__EVENTARGUMENT", "Sort$Quantity");
            Assert.Equal(new[] { "PO-F", "PO-B", "PO-A", "PO-C" }, Rows(web));
        }

        [Fact]
        public void Reports_with_no_rows_show_the_popup_instead_of_a_file()
        {
            // This combination of order, sector and status matches nothing, so the reply is HTML
            // with a popup message instead of a PDF.
            var web = Report("Print", "ShipDate", order: "Q100", sector: "West", status: "Closed");
            Assert.Equal("text/html", web.ContentType);
            Assert.Contains("Data Not Available.", web.Html);
            web = Sheet("Q200", "2");
            Assert.Equal("text/html", web.ContentType);
            Assert.Contains("Data Not Available.", web.Html);
        }

        [Fact]
        public void Shortage_sheet_gives_one_letter_landscape_page_per_section_with_page_x_of_y()
        {
            var web = Sheet("Q100", "All");
            Assert.Equal("application/pdf", web.ContentType);
            var pdf = web.Pdf();
            // The two sections of Q100 give two pages.
            Assert.Equal(2, pdf.NumberOfPages);
            // 792 by 612 points is letter landscape, 11 by 8.5 inches.
            Assert.Equal(792f, pdf.GetPageSizeWithRotation(1).Width);
            Assert.Equal(612f, pdf.GetPageSizeWithRotation(1).Height);
            string page1 = PageText(pdf, 1), page2 = PageText(pdf, 2);
            // Section labels carry two spaces as drawn, and P-2 appears in both sections.
            InOrder(page1, "Order :Q100", "Job Q100", "SECTION  1", "P-1", "Name P-1", "P-2", "Name P-2", "Page 1 of 2");
            Assert.DoesNotContain("Desc PO", page1);
            InOrder(page2, "SECTION  2", "P-2", "Name P-2", "Page 2 of 2");
        }

        [Fact]
        public void Shortage_sheet_for_one_section_has_only_that_section()
        {
            // Section 2 alone gives a single page, numbered out of 1.
            var pdf = Sheet("Q100", "2").Pdf();
            Assert.Equal(1, pdf.NumberOfPages);
            string text = PageText(pdf, 1);
            Assert.Contains("Name P-2", text);
            Assert.DoesNotContain("Name P-1", text);
            Assert.Contains("Page 1 of 1", text);
        }

        /// <summary>
        /// The full data-entry form for one shortage, with only part and quantity varied; the PO-N
        /// value is what the required-field test counts.
        /// </summary>
        static string[] Entry(string partNumber, string quantity) => new[]
        {
            C("txtShortDate"), "12/10/2026", C("txtShortType"), "Missing", C("txtShipDate"), "01/30/2027", C("txtSection"), "3",
            C("ddlStatus"), "Open", C("txtProductLine"), "SWBD", C("txtOrder"), "Q300", C("txtReason"), "Damaged",
            C("txtComponentDesc"), "Entry desc", C("txtSector"), "East", C("txtPartNumber"), partNumber, C("txtQuantity"), quantity,
            C("txtManualPONum"), "PO-N", C("btnSave"), "Save"
        };

        [Fact]
        public void Data_entry_adds_finds_changes_closes_exports_and_mails_a_shortage()
        {
            var web = new WebForm(false).Get("TELSAREX.aspx");
            web.Post(Entry("P-9", "8"));
            // The save message carries the new ShortId, which every later check uses.
            int id = int.Parse(Regex.Match(web.Html, @"Shortage (\d+) saved\.").Groups[1].Value);
            Assert.Equal(8, Convert.ToInt32(WebForm.Sql("SELECT Quantity FROM Shortage WHERE ShortId = @p0", id)));

            // The search narrows the grid to open Missing shortages of Q300.
            web.Post(C("txtSearchQ2C"), "Q300", C("txtSearchShortType"), "Missing", C("ddlSearchStatus"), "Open", C("btnSearch"), "Search");
            string grid = web.Table("grdShortage");
            Assert.Contains("P-9", grid);
            Assert.DoesNotContain("P-3", grid);
            // Select links are numbered from 0, so the count less one picks the last row, which is
            // expected to be the new shortage.
            int last = Regex.Matches(grid, @"Select\$\d+").Count - 1;
            web.Post("__EVENTTARGET", C("grdShortage"), "__EVENTARGUMENT", "Select$" + last);
            Assert.Contains("value=\"Entry desc\"", web.Html);

            web.Post(C("txtPartNumber"), "P-9", C("txtQuantity"), "11", C("txtShortDate"), "12/10/2026", C("txtSection"), "3",
                C("txtOrder"), "Q300", C("ddlStatus"), "Open", C("btnSave"), "Save");
            // The message with the same id shows that the row was updated, not added.
            Assert.Contains("Shortage " + id + " saved.", web.Html);
            Assert.Equal(11, Convert.ToInt32(WebForm.Sql("SELECT Quantity FROM Shortage WHERE ShortId = @p0", id)));

            web.Post(C("btnCloseShortage"), "Close Shortage");
            Assert.Contains("Shortage " + id + " closed.", web.Html);
            Assert.Equal("Closed", WebForm.Sql("SELECT Status FROM Shortage WHERE ShortId = @p0", id));

            // The Excel reply replaces Html, so the page is kept and restored below to post the
            // mail button from the same form.
            var page = web.Html;
            web.Post(C("btnExcel"), "Export to Excel");
            Assert.Equal("application/vnd.ms-excel", web.ContentType);
            Assert.Contains("P-9", web.Html);

            web.Html = page;
            web.Post(C("btnMail"), "E-mail");
            // The mail reply links to SendMail with the name of the spreadsheet it wrote, digits
            // and underscores after TELSAREX_.
            string file = Regex.Match(web.Html, @"SendMail\.aspx\?filename=(TELSAREX_[\d_]+\.xls)&Flag=1").Groups[1].Value;
            // That file lands in the app's Pdf folder and holds the edited shortage.
            Assert.Contains("P-9", File.ReadAllText(Path.Combine(Repo.Root, "008_TELSAREX/src/TELSAREX/Pdf", file)));
        }

        [Fact]
        public void Saving_a_shortage_as_closed_takes_it_off_the_shortage_sheet()
        {
            var web = new WebForm(false).Get("TELSAREX.aspx");
            // Row 0 of the unfiltered grid is PO-A's shortage, part P-1 in section 1 of Q100.
            web.Post("__EVENTTARGET", C("grdShortage"), "__EVENTARGUMENT", "Select$0");
            Assert.Contains("value=\"Desc PO-A\"", web.Html);
            web.Post(C("txtPartNumber"), "P-1", C("txtQuantity"), "2", C("txtShortDate"), "12/01/2026", C("txtSection"), "1",
                C("txtOrder"), "Q100", C("ddlStatus"), "Closed", C("btnSave"), "Save");
            Assert.Matches(@"Shortage \d+ saved\.", web.Html);
            // After the save as Closed, the sheet for section 1 shows P-2 only.
            string text = PageText(Sheet("Q100", "1").Pdf(), 1);
            Assert.Contains("Name P-2", text);
            Assert.DoesNotContain("Name P-1", text);
        }

        [Fact]
        public void A_shortage_saved_with_quantity_zero_still_lists()
        {
            var web = new WebForm(false).Get("TELSAREX.aspx");
            web.Post(Entry("P-9", "0"));
            Assert.Matches(@"Shortage \d+ saved\.", web.Html);
            // A new WebForm loads the page fresh, so the grid is rebuilt from the table.
            Assert.Contains("P-9", new WebForm(false).Get("TELSAREX.aspx").Table("grdShortage"));
        }

        [Fact]
        public void Data_entry_refuses_an_empty_required_field()
        {
            var web = new WebForm(false).Get("TELSAREX.aspx");
            web.Post(Entry("", "8"));
            Assert.Contains("Part Number is required.", web.Html);
            // A refused save must leave no row with the entry's PO-N.
            Assert.Equal(0, Convert.ToInt32(WebForm.Sql("SELECT COUNT(*) FROM Shortage WHERE Manual_PO_Num = 'PO-N'")));
        }

        [Fact]
        public void SendMail_delivers_the_file_to_the_smtp_server()
        {
            // Eight hex digits of a GUID make the file name, and so the subject, unique for this
            // run.
            string name = "mailtest_" + Guid.NewGuid().ToString("N").Substring(0, 8) + ".pdf";
            File.WriteAllText(Path.Combine(Repo.Root, "008_TELSAREX/src/TELSAREX/Pdf", name), "%PDF-1.4 test attachment");
            var web = new WebForm(false).Get("SendMail.aspx?filename=" + name + "&Flag=1");
            // Opening SendMail with Flag=1 fills the form, whose text includes TELSAREX as of.
            Assert.Contains("TELSAREX as of", web.Html);
            web.Post("txtTo", "buyer@example.com", "txtSubject", "Shortages " + name, "txtMsg", "See attached", "btnSend", "Send");
            Assert.Contains("Email Sent Successfully.", web.Html);
            // Single needs exactly one message carrying this subject in the mail folder.
            string eml = Directory.GetFiles(Path.Combine(Repo.Root, ".data/mail")).Select(File.ReadAllText).Single(t => t.Contains("Shortages " + name));
            Assert.Contains("buyer@example.com", eml);
            Assert.Contains(name, eml);

            web.Get("SendMail.aspx?filename=" + name + "&Flag=1");
            // An empty message body is still sent.
            web.Post("txtTo", "buyer@example.com", "txtSubject", "Shortages empty " + name, "txtMsg", "", "btnSend", "Send");
            Assert.Contains("Email Sent Successfully.", web.Html);
            eml = Directory.GetFiles(Path.Combine(Repo.Root, ".data/mail")).Select(File.ReadAllText).Single(t => t.Contains("Shortages empty " + name));
            // Finds the attachment part by its escaped file name, skips the rest of its headers up
            // to the blank line and captures the base64 body.
            string attached = Regex.Match(eml, "filename=\"?" + Regex.Escape(name) + "[^\\n]*\\n(?:[^\\r\\n]+\\r?\\n)*\\r?\\n([A-Za-z0-9+/=\\r\\n]+)").Groups[1].Value;
            // FromBase64String skips the line breaks, so the decoded bytes must equal the file
            // written above.
            Assert.Equal(File.ReadAllBytes(Path.Combine(Repo.Root, "008_TELSAREX/src/TELSAREX/Pdf", name)), Convert.FromBase64String(attached));
        }

        [Fact]
        public void SendMail_refuses_a_bad_address()
        {
            var web = new WebForm(false).Get("SendMail.aspx?filename=x.pdf&Flag=1");
            // A text without @ fails the address check, and the page shows both the general
            // message and the field message.
            web.Post("txtTo", "not-an-address", "txtSubject", "s", "btnSend", "Send");
            Assert.Contains("Invalid Data.", web.Html);
            Assert.Contains("Enter a valid e-mail address.", web.Html);
        }

        [Fact]
        public void Test_page_shows_the_long_date_answers_its_page_methods_and_makes_the_pdf()
        {
            var web = new WebForm(false).Get("test.aspx");
            // The page must begin with today's long date in US English form.
            Assert.StartsWith(DateTime.Now.ToString("dddd, MMMM d, yyyy", System.Globalization.CultureInfo.GetCultureInfo("en-US")), web.Html);
            var json = new System.Net.Http.StringContent("{}", System.Text.Encoding.UTF8, "application/json");
            // A separate HttpClient without cookies posts empty JSON to the page method and reads
            // the raw reply.
            string answer = new System.Net.Http.HttpClient().PostAsync(new Uri(web.Response.RequestMessage.RequestUri, "test.aspx/GetValueServer"), json).Result.Content.ReadAsStringAsync().Result;
            // The reply wraps the method's pair in d, with its two values as Item1 and Item2.
            Assert.Equal("{\"d\":{\"Item1\":81.0324,\"Item2\":33.9897}}", answer);
            web.Post("Button2", "PDF");
            Assert.Equal("application/pdf", web.ContentType);
            Assert.True(web.Pdf().NumberOfPages > 1);
            // The report spans several pages, and page 1's footer counts against the total.
            Assert.Contains("(Page 1 of ", PageText(web.Pdf(), 1));
        }
    }
}
