// Test helpers: the TELSAREX part of the shared WebForm browser (address, catalog, grids and PDFs of its pages),
// the rows the tests load into SE0085TELSAREX, and the repository folder (for ~/Pdf/ and the mail folder).
using System;
using System.IO;
using System.Linq;
using System.Text;
using Xunit;

[assembly: Xunit.CollectionBehavior(DisableTestParallelization = true)]

partial class WebForm
{
    public const string Root = "http://127.0.0.1:8008/", Database = "Data Source=127.0.0.1;Initial Catalog=SE0085TELSAREX;User ID=sa;Password=sa";

    public static string C(string id) => "ctl00$Main1Content$" + id;

    /// <summary>The grid table's markup, from its id to its end.</summary>
    public string Table(string id)
    {
        string html = Html;
        int i = html.IndexOf("id=\"ctl00_Main1Content_" + id + "\"");
        return i < 0 ? "" : html.Substring(i, html.IndexOf("</table>", i) - i);
    }

    /// <summary>The PDF that is the whole body (none of the page's own markup follows it).</summary>
    public iTextSharp.text.pdf.PdfReader Pdf()
    {
        string text = Encoding.GetEncoding(28591).GetString(Body);
        Assert.StartsWith("%PDF", text);
        Assert.EndsWith("%%EOF", text.TrimEnd());
        return new iTextSharp.text.pdf.PdfReader(Body);
    }

    public static string PageText(iTextSharp.text.pdf.PdfReader pdf, int page) => Encoding.GetEncoding(28591).GetString(pdf.GetPageContent(page));

    /// <summary>Asserts that the strings appear in text in this order.</summary>
    public static void InOrder(string text, params string[] items)
    {
        int at = -1;
        foreach (var item in items)
        {
            int next = text.IndexOf(item, StringComparison.Ordinal);
            Assert.True(next > at, item + " out of order in " + string.Join(",", items));
            at = next;
        }
    }
}

namespace TELSAREX.Tests
{
    static class Db
    {
        static void Shortage(string q2c, string section, string status, string line, string part, int qty, string sector, string po, string promised)
        {
            WebForm.Sql("INSERT INTO Shortage (ShortDate, ShortType, OrdSectsNum, Status, Product_Line, Q2C, Reason, PartDesc, Cell, Sector, PartNumber, Quantity, " +
                   "OFO_Comments, Manual_PO_Num, Part_Order, Expeditor_Comment, Closure_comments, Promised, In_Qty, Active) " +
                   "VALUES (@p0, 'Missing', @p1, @p2, @p3, @p4, 'Late supplier', @p5, 'WC7', @p6, @p7, @p8, 'ofo', @p9, 'PT-1', 'chasing', '', @p10, '0', @p11)",
                   new DateTime(2026, 12, 1), section, status, line, q2c, "Desc " + po, sector, part, qty, po, DateTime.Parse(promised), status == "Closed" ? 0 : 1);
        }

        /// <summary>
        /// Three orders whose ship, target and original target dates sort them differently, and SWBD shortages
        /// PO-A..PO-G (D and G closed) plus one LVDO shortage PO-E.
        /// </summary>
        public static void Seed()
        {
            foreach (var t in new[] { "Shortage", "Orders", "Part", "CodeValue", "UserRole" }) WebForm.Sql("DELETE FROM " + t);
            WebForm.Sql("INSERT INTO CodeValue (Code, Value) VALUES ('Sector', 'East')");
            WebForm.Sql("INSERT INTO CodeValue (Code, Value) VALUES ('Sector', 'West')");
            foreach (var p in new[] { "P-1", "P-2", "P-3" }) WebForm.Sql("INSERT INTO Part (Part_Number, Part_Name) VALUES (@p0, @p1)", p, "Name " + p);
            Order("Q100", "2027-01-20", "2027-01-10", "2027-01-02");
            Order("Q200", "2027-01-15", "2027-01-12", "2027-01-06");
            Order("Q300", "2027-01-18", "2027-01-08", "2027-01-04");
            Shortage("Q100", "1", "Open", "SWBD", "P-1", 2, "East", "PO-A", "2027-01-03");
            Shortage("Q100", "2", "Open", "SWBD", "P-2", 3, "West", "PO-B", "2027-01-01");
            Shortage("Q200", "1", "Open", "SWBD", "P-3", 1, "East", "PO-C", "2027-01-05");
            Shortage("Q200", "1", "Closed", "SWBD", "P-1", 4, "East", "PO-D", "2027-01-04");
            Shortage("Q100", "1", "Open", "LVDO", "P-2", 5, "East", "PO-E", "2027-01-07");
            Shortage("Q300", "1", "Open", "SWBD", "P-2", 6, "East", "PO-F", "2027-01-02");
            Shortage("Q300", "2", "Closed", "SWBD", "P-3", 7, "West", "PO-G", "2027-01-06");
        }

        static void Order(string q2c, string ship, string target, string orgTarget)
        {
            WebForm.Sql("INSERT INTO Orders (Q2C, JobName, AssyLine, ShipDt, TargetDt, OrgTargetDt, FirstSection, SectionCnt) VALUES (@p0, @p1, 'Line 1', @p2, @p3, @p4, 1, 2)",
                q2c, "Job " + q2c, DateTime.Parse(ship), DateTime.Parse(target), DateTime.Parse(orgTarget));
        }
    }

    static class Repo
    {
        public static string Root
        {
            get
            {
                var dir = new DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory);
                while (!Directory.Exists(Path.Combine(dir.FullName, "008_TELSAREX"))) dir = dir.Parent;
                return dir.FullName;
            }
        }
    }
}
