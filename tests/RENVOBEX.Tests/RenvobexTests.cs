/*
 * Drives the RENVOBEX schedule app over HTTP. A static constructor seeds the role, gates, schedule
 * units and one loading row once for the class. The tests then post the page's filter forms and
 * read gauge values, chart points, grids and exports out of the replies. All dates are offsets
 * from one Today, so seeded rows and posted date strings agree. Threshold rows are not reset by
 * the seeding, so a test that reads a gate's bands first writes or deletes that gate's row itself.
 */
using System;
using System.IO;
using System.Linq;
using System.Net.Http;
using System.Text;
using System.Text.RegularExpressions;
using Xunit;

namespace RENVOBEX.Tests
{
    // Jobs of the RENVOBEX schedule-execution app, through HTTP against the running app (port 8006) and the SQL stand-in.
    public class RenvobexTests
    {
        /// <summary>
        /// Taken once for the class, so seeded dates and posted dates agree within a run.
        /// </summary>
        static readonly DateTime Today = DateTime.Today;
        /// <summary>
        /// Formats a day offset from Today as month/day/year text for the date boxes.
        /// </summary>
        static string D(int days) { return Today.AddDays(days).ToString("MM/dd/yyyy"); }

        // Line SWBD: Mech has units on time (U1), late (U2) and unfinished (U3) in the last 30 days and one due and
        // finished today at 15:00 with 3 hours' run time (U5), Wiring one on time (U4) and five long overdue (L1-L5).
        // Over 30 days to today the line runs 4 of 5 units (80%), 3 of 4 on time (75%).
        static RenvobexTests()
        {
            // Makes the test user the only role holder, as Admin, which the first-load test reads
            // back.
            WebForm.Sql("DELETE FROM MSEUserRole; INSERT INTO MSEUserRole (UserName, Role) VALUES (@p0, 'Admin')", WebForm.User);
            // Line SWBD gets exactly two gates, Mech and Wiring, which the gate-list page method
            // returns.
            WebForm.Sql("DELETE FROM MfgGate; INSERT INTO MfgGate VALUES ('SWBD', 'Mech', 1); INSERT INTO MfgGate VALUES ('SWBD', 'Wiring', 2)");
            WebForm.Sql("DELETE FROM MSESchedule");
            Unit("U1", "Mech", -12, -8, -9);
            Unit("U2", "Mech", -7, -5, -3);
            Unit("U3", "Mech", -4, -2, null);
            Unit("U5", "Mech", -1, 0.625, 0.625);
            // Overrides the 8-hour run time that Unit writes, which gives the 1.5-hour load per
            // head in the gate-load test.
            WebForm.Sql("UPDATE MSESchedule SET RunTime = 3 WHERE Q2C = 'U5'");
            Unit("U4", "Wiring", -7, -6, -6);
            // Due 40 days ago, these fall outside the 30-day gauge window but are still late on
            // the schedule report.
            for (int i = 1; i <= 5; i++) Unit("L" + i, "Wiring", -45, -40, null);
            // One loading row dated today; the grid test derives its stage colours from EngRelDays
            // 3 and MechLineDays -1.
            WebForm.Sql("DELETE FROM Q2CLoading; INSERT INTO Q2CLoading (Q2C, Section, JobName, EngRel, EngRelDays, MatRelSchedule, MechLineSchedule, MechLineDays) " +
                "VALUES ('Q2C-0000001', '01', 'Plant A', @p0, 3, @p0, @p0, -1)", Today);
        }

        /// <summary>
        /// Inserts one SWBD schedule row whose start, scheduled finish and actual finish are day
        /// offsets from Today. A null actual finish is stored as DBNull. The run time is 8 hours
        /// unless changed afterwards.
        /// </summary>
        static void Unit(string q2c, string gate, int start, double finish, double? actual)
        {
            WebForm.Sql("INSERT INTO MSESchedule (Q2C, JobName, AssemblyLineAbbrv, MfgGate, ScheduledStart, ScheduledFinish, ActualFinish, RunTime) " +
                "VALUES (@p0, 'Job ' + @p0, 'SWBD', @p1, @p2, @p3, @p4, 8)", q2c, gate, Today.AddDays(start), Today.AddDays(finish),
                actual.HasValue ? (object)Today.AddDays(actual.Value) : DBNull.Value);
        }

        /// <summary>
        /// Replaces the SWBD configuration row for one gate, with green fixed at 90 and an
        /// effective range from 60 days back to 60 days ahead, so today falls inside. The gauges
        /// take greenFrom from the yellow value: red 50 and yellow 80 render as redTo 50 and
        /// greenFrom 80.
        /// </summary>
        static void Thresholds(string gate, int red, int yellow)
        {
            WebForm.Sql("DELETE FROM MSEConfiguration WHERE MfgGate = @p0; INSERT INTO MSEConfiguration (AssemblyLineAbbrv, MfgGate, RunRateRed, RunRateYellow, RunRateGreen, BeginDate, EndDate) " +
                "VALUES ('SWBD', @p0, @p1, @p2, 90, @p3, @p4)", gate, red, yellow, Today.AddDays(-60), Today.AddDays(60));
        }

        [Fact]
        public void FirstLoadShowsRoleGaugesAndGateFlow()
        {
            // The ALL row supplies the bands for the first, unfiltered load.
            Thresholds("ALL", 50, 80);
            var web = new WebForm().SignIn().Get("Default.aspx");
            Assert.Equal(WebForm.User, web.Field("txtUser"));
            Assert.Equal("Admin", web.Field("txtRole"));
            Assert.Equal("80 50 80", Gauge(web.Html, "chart_Rundiv"));
            Assert.Equal("75 50 80", Gauge(web.Html, "chart_Schedulediv"));
            Assert.Contains("alt=\"% of Run Rate\"", web.Html);
            Assert.Contains("alt=\"% On Time\"", web.Html);
        }

        // The value, red and green limits written into the page's script for the gauge drawn in div.
        static string Gauge(string html, string div)
        {
            // Matches the exact script text the page writes, so any change in spacing or gauge
            // size makes Gauge return null and the assertion fail on null.
            Match m = Regex.Match(html, "data.setValue\\(0,1,(\\d+)\\) ;var chart = new google.visualization.Gauge\\(document.getElementById\\('" + div +
                "'\\)\\); var options = \\{width: 800, height: 300, redFrom: 0, redTo: (\\d+),greenFrom: (\\d+),");
            return m.Success ? m.Groups[1].Value + " " + m.Groups[2].Value + " " + m.Groups[3].Value : null;
        }

        [Fact]
        public void GaugeScriptIsServedWhole()
        {
            // The stubs folder is expected five levels up from the output folder; the served
            // script must equal that file exactly.
            string script = File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../../stubs/GoogleJsapi/jsapi.js"));
            Assert.Equal(script, new WebForm().SignIn().Get("Scripts/jsapi.js").Html);
        }

        [Fact]
        public void SavingThresholdsStoresTheRow()
        {
            var web = new WebForm().SignIn().Get("Default.aspx");
            // Thresholds go in through the page's own save, red 45, yellow 70 and green 95 from
            // today to 30 days on; btnSubmit is posted with an empty value.
            web.Post("btnSubmit", "", "AssemblyLine", "SWBD", "MfgGate", "Wiring", "RunRate", "45", "Yellow", "70", "Green", "95",
                "StartDate", D(0), "EndDate", D(30));
            Assert.Contains("alert('Record saved successfully.')", web.Html);
            // Only the yellow value is read back, from the row identified by the other two.
            Assert.Equal(70, WebForm.Sql("SELECT RunRateYellow FROM MSEConfiguration WHERE MfgGate = 'Wiring' AND RunRateRed = 45 AND RunRateGreen = 95"));
        }

        [Fact]
        public void DashboardForOneGateAndItsExcelExport()
        {
            Thresholds("Mech", 40, 60);
            var web = new WebForm().SignIn().Get("Default.aspx");
            string[] filter = { "PerformanceSummaryAssemblyLine", "SWBD", "PerformanceSummaryMfgGate", "Mech", "PerformanceBeginDt", D(-30), "PerformanceEndDt", D(0) };
            // Button1 fires through __EVENTTARGET, as a script postback does, not through a button
            // field.
            web.Post(filter.Concat(new[] { "__EVENTTARGET", "Button1" }).ToArray());
            // For Mech over 30 days, U1, U2, U3 and U5 are due and three finished, giving 75; of
            // those three, U1 and U5 were on time, so 2 of 3 shows as 66.
            Assert.Equal("75 40 60", Gauge(web.Html, "chart_Rundiv"));
            Assert.Equal("66 40 60", Gauge(web.Html, "chart_Schedulediv"));

            // The export repeats the filter and clicks the image button through its .x and .y
            // values.
            web.Post(filter.Concat(new[] { "ImgPerformanceExcel.x", "1", "ImgPerformanceExcel.y", "1" }).ToArray());
            Assert.Equal("application/vnd.ms-excel", web.Response.Content.Headers.ContentType.MediaType);
            // The row reads gate, units due, finished and on time, then both percentages.
            Assert.Matches("<td>Mech</td><td>4</td><td>3</td><td>2</td><td>75</td><td>66</td>", web.Html);
            // The gate filter keeps Wiring out of the export.
            Assert.DoesNotContain("Wiring", web.Html);

            // A gate with no thresholds saved shows its own figures, its bands at 0.
            WebForm.Sql("DELETE FROM MSEConfiguration WHERE MfgGate = 'Wiring'");
            // For Wiring only U4 falls in the window, finished on time, so both gauges read 100;
            // L1-L5 are due before the window starts.
            web.Get("Default.aspx").Post("PerformanceSummaryAssemblyLine", "SWBD", "PerformanceSummaryMfgGate", "Wiring", "PerformanceBeginDt", D(-30),
                "PerformanceEndDt", D(0), "__EVENTTARGET", "Button1");
            Assert.Equal("100 0 0", Gauge(web.Html, "chart_Rundiv"));
            Assert.Equal("100 0 0", Gauge(web.Html, "chart_Schedulediv"));

            // A gate with no units shows 0 on both gauges, not the previous figures.
            web.Post("PerformanceSummaryAssemblyLine", "SWBD", "PerformanceSummaryMfgGate", "Paint", "PerformanceBeginDt", D(-30),
                "PerformanceEndDt", D(0), "__EVENTTARGET", "Button1");
            Assert.Equal("0 0 0", Gauge(web.Html, "chart_Rundiv"));
            Assert.Equal("0 0 0", Gauge(web.Html, "chart_Schedulediv"));
        }

        [Fact]
        public void ScheduleDetailsPagesAndExportsToExcelAndPdf()
        {
            var web = new WebForm().SignIn().Get("Default.aspx");
            // Late for all gates as of today lists seven units: L1-L5 and U3 unfinished past due,
            // and U2 finished two days after its due date.
            string[] filter = { "ScheduleAssemblyLine", "SWBD", "ScheduleMfgGate", "ALL", "Report", "Late", "ScheduleDate", D(0) };
            web.Post(filter.Concat(new[] { "btnSearch", "" }).ToArray());
            Assert.Contains("Late Report for SWBD ALL Gate " + Today.ToShortDateString(), web.Html);
            Assert.Contains("1 of 2", web.Html);
            // At five rows a page, seven rows make 2 pages.
            Assert.Contains("Displaying 1-5 of 7", web.Html);
            Assert.Contains("<td>L1</td>", web.Html);

            // The pager's next button is found by its rendered full name and clicked as an image.
            string next = Regex.Match(web.Html, "name=\"([^\"]*ImageButton3)\"").Groups[1].Value;
            web.Post(filter.Concat(new[] { next + ".x", "1", next + ".y", "1" }).ToArray());
            Assert.Contains("Displaying 6-7 of 7", web.Html);
            Assert.Contains("<td>U2</td>", web.Html);

            web.Post(filter.Concat(new[] { "ImgExcel.x", "1", "ImgExcel.y", "1" }).ToArray());
            Assert.Equal("application/vnd.ms-excel", web.Response.Content.Headers.ContentType.MediaType);
            // The Excel export is not paged, so all seven units appear.
            Assert.Equal(7, Regex.Matches(web.Html, "<td>(U|L)\\d</td>").Count);

            // The Excel reply replaced Html and holds no form, so the page is loaded and searched
            // again before the PDF is requested.
            web.Get("Default.aspx").Post(filter.Concat(new[] { "btnSearch", "" }).ToArray());
            web.Post(filter.Concat(new[] { "ImgPdf.x", "1", "ImgPdf.y", "1" }).ToArray());
            Assert.Equal("application/pdf", web.Response.Content.Headers.ContentType.MediaType);
            Assert.EndsWith("%%EOF", web.Html.TrimEnd());                              // nothing of the page after it
            var pdf = new iTextSharp.text.pdf.PdfReader(web.Body);
            Assert.Equal(1224f, pdf.GetPageSizeWithRotation(1).Width);                // 11x17 landscape
            // Page text is read from the raw content stream, where shown strings sit in
            // parentheses.
            string page = Encoding.ASCII.GetString(pdf.GetPageContent(1));
            Assert.Contains("(Contoso Power Systems.)", page);
            Assert.Contains("(Page No:1)", page);
            Assert.Contains("(L5)", page);
        }

        [Fact]
        public void GateLoadChartForOneGate()
        {
            var web = new WebForm().SignIn().Get("Default.aspx");
            // btnGateLoad runs through __EVENTTARGET; only the three option fields differ between
            // the two posts.
            string[] filter = { "__EVENTTARGET", "btnGateLoad", "GateLoadAssemblyLine", "SWBD", "GateLoadMfgGate", "Mech", "GateLoadBeginDt", D(-30),
                "GateLoadEndDt", D(0) };
            // ReturnUnits 1 asks for a unit count, with no head count and finished units left out.
            web.Post(filter.Concat(new[] { "ReturnUnits", "1", "HeadCount", "0", "IncFinished", "0" }).ToArray());
            Assert.Equal("Mech", web.Field("hdGateLoadMfgGate"));
            Assert.Contains("alt=\"Mech Load\"", web.Html);
            Assert.Equal("1", Loads(web.Html));                                          // U3, the one unit open

            web.Get("Default.aspx").Post(filter.Concat(new[] { "ReturnUnits", "0", "HeadCount", "2", "IncFinished", "1" }).ToArray());
            Assert.Equal("4 4 4 1.5", Loads(web.Html));                                  // hours per head, a day each: U1-U3 8, U5 3
        }

        // The day's loads of the gate-load chart, from its points' tool tips.
        static string Loads(string html)
        {
            // Joins every tool-tip Y value in page order with single spaces; a page with no chart
            // gives an empty string.
            return string.Join(" ", Regex.Matches(html, "title=\"Data Point Y Value: ([^\"]*)\"").Cast<Match>().Select(m => m.Groups[1].Value));
        }

        [Fact]
        public void GateListPageMethodAnswersJson()
        {
            var web = new WebForm().SignIn();
            var body = new StringContent("{\"AssemblyLine\":\"SWBD\"}", Encoding.UTF8, "application/json");
            // The page method answers a JSON post; its reply wraps the gate list, itself JSON
            // text, in d, so the inner quotes come escaped.
            web.Send(new HttpRequestMessage(HttpMethod.Post, WebForm.Root + "Default.aspx/SelectMfgGate") { Content = body });
            Assert.Equal("{\"d\":\"[{\\\"MfgGate\\\":\\\"Mech\\\"},{\\\"MfgGate\\\":\\\"Wiring\\\"}]\"}", web.Html);
        }

        [Fact]
        public void LoadingGridColoursEachStageAndIgnoresShortQ2C()
        {
            var web = new WebForm().SignIn().Get("LoadingGridByQ2C.aspx");
            // The Q2C box posts back on change, which is imitated by naming it in __EVENTTARGET.
            web.Post("__EVENTTARGET", "txtQ2C", "txtQ2C", "Q2C-0000001");
            // Singleline lets the lazy match run across lines up to the row's first closing tr.
            string row = Regex.Match(web.Html, "<tr[^>]*>\\s*<td>Q2C-0000001</td>.*?</tr>", RegexOptions.Singleline).Value;
            var cells = Regex.Matches(row, "<td([^>]*)>(.*?)</td>", RegexOptions.Singleline).Cast<Match>().ToList();
            // The row must have exactly 22 cells for the fixed indexes below to mean the same
            // stages.
            Assert.Equal(22, cells.Count);
            Assert.Contains("background-color:Red", cells[4].Groups[1].Value);        // 3 days late
            Assert.Contains("01-01-1901", cells[5].Groups[2].Value);                   // no kit start
            Assert.Contains("background-color:Yellow", cells[5].Groups[1].Value);
            Assert.Contains("background-color:Yellow", cells[7].Groups[1].Value);     // no days
            Assert.Contains("background-color:Green", cells[9].Groups[1].Value);      // early
            // Cell 3 must show today, the date seeded for the release columns, in dashed
            // month-day-year form.
            Assert.Contains(Today.ToString("MM-dd-yyyy"), cells[3].Groups[2].Value);

            // A Q2C too short to be a full number is ignored: the box is emptied and no row is
            // shown.
            web.Get("LoadingGridByQ2C.aspx").Post("__EVENTTARGET", "txtQ2C", "txtQ2C", "Q2C-1");
            Assert.Equal("", web.Field("txtQ2C"));
            Assert.DoesNotContain("Q2C-0000001", web.Html);
        }
    }
}

partial class WebForm
{
    /// <summary>
    /// This app's address and catalog for WebForm.
    /// </summary>
    public const string Root = "http://127.0.0.1:8006/", Database = "Data Source=127.0.0.1;Initial Catalog=SE0085MSE;User ID=sa;Password=sa";
}
