/*
 * Drives the Form1 upload end to end. A tab-separated open-orders file is written at a fixed path,
 * and matching rows are seeded in two catalogs: order, plant and assembly line in SE0085CT, and
 * the progress-point description in SE0085Q2C02. The Upload button is then pressed on a real form.
 * Each test first calls OrderLine, or deletes the file, and then PressUpload, which returns the
 * message-box text. Finally the single OrdFASExt row is read back as one colon-joined string. The
 * tests share the file and the tables, so they depend on running one at a time.
 */
using System;
using System.Data.SqlClient;
using System.IO;
using System.Reflection;
using System.Windows.Forms;
using Xunit;

namespace UploadSchedule.Tests
{
    // Runs under a display (xvfb-run): the handler ends in a message box, which the test reads and closes.
    public class UploadTests
    {
        const string OpenOrders = @"C:\mpac open orders.txt";

        static void Sql(string catalog, string text, params object[] values)
        {
            using (var cn = new SqlConnection("Data Source=127.0.0.1;Initial Catalog=" + catalog + ";User Id=sa;Password=sa"))
            using (var cmd = new SqlCommand(text, cn))
            {
                for (int i = 0; i < values.Length; i++) cmd.Parameters.AddWithValue("@p" + i, values[i]);
                cn.Open();
                cmd.ExecuteNonQuery();
            }
        }

        static object Scalar(string catalog, string text)
        {
            using (var cn = new SqlConnection("Data Source=127.0.0.1;Initial Catalog=" + catalog + ";User Id=sa;Password=sa"))
            using (var cmd = new SqlCommand(text, cn)) { cn.Open(); return cmd.ExecuteScalar(); }
        }

        // Order line 12345678-001-01-01 on the given assembly line, shipping 3/26/2027, and progress point 300 (Released).
        static void OrderLine(string line, string lineName, object assyStart)
        {
            // Clearing every table first means OrdFASExt is empty before the upload and
            // SEOrder/OrderLine hold just the rows added below.
            Sql("SE0085CT", "DELETE FROM SEOrder; DELETE FROM OrderLine; DELETE FROM AssemblyLine; DELETE FROM SEPlant; DELETE FROM OrdFASExt");
            Sql("SE0085CT", "SET IDENTITY_INSERT SEPlant ON; INSERT INTO SEPlant (SEPlantId, SEPlantActive, SEPlantDesin, SEPlantName) VALUES (1, 1, '0085', 'Plant 85'); SET IDENTITY_INSERT SEPlant OFF");
            Sql("SE0085CT", "INSERT INTO AssemblyLine (AssemLineAbbrv, AssemLineActive, AssemLineName, SEPlantId) VALUES (@p0, 1, @p1, 1)", line, lineName);
            Sql("SE0085CT", "INSERT INTO SEOrder (OrderFO, OrderJobName) VALUES ('12345678', 'JOB A')");
            // Each table holds one row at this point, so the cross join with MAX yields exactly
            // the new assembly line and order ids.
            Sql("SE0085CT", "INSERT INTO OrderLine (AssemLineId, OrderId, OrderLineNum, OrderLineSL, OrderLineSS, OrderLineShipDt, OrderLineAssyStartDt) SELECT MAX(a.AssemLineId), MAX(o.OrderId), '001', '01', '01', @p0, @p1 FROM AssemblyLine a, SEOrder o", new DateTime(2027, 3, 26), assyStart);
            // This code row lets progress point 300 in the file resolve to the description
            // 'Released'.
            Sql("SE0085Q2C02", "DELETE FROM mdsq2ccd; INSERT INTO mdsq2ccd (col_nm, col_nm_cd_nbr, col_nm_cd_char, cd_desc_seq_nbr, cd_desc, lng_cd, last_chg_dt, last_chg_rsn_cd) VALUES ('PRGRS_PNT', 300, '300', 1, 'Released', 'EN', @p0, 'A')", new DateTime(1901, 1, 1));
        }

        // Presses Upload on a shown Form1 and returns the text of the message box it opens.
        static string PressUpload()
        {
            string shown = null;
            using (var form = new Form1())
            using (var timer = new Timer { Interval = 100 })
            {
                // The message box is modal, so PerformClick blocks inside its message loop. This
                // timer keeps ticking there every 100 ms, reads the box's private text by
                // reflection and closes it so the click can return.
                timer.Tick += (s, e) =>
                {
                    foreach (Form f in Application.OpenForms)
                        if (f.GetType().Name == "MessageBoxForm")
                        {
                            shown = (string)f.GetType().GetField("msgbox_text", BindingFlags.NonPublic | BindingFlags.Instance).GetValue(f);
                            timer.Stop();
                            // BeginInvoke defers the Close until the tick handler has finished.
                            f.BeginInvoke(new Action(f.Close));
                            break;
                        }
                };
                timer.Start();
                // The form is shown first because PerformClick does nothing on a button that
                // cannot be selected, which is the case while the form is hidden.
                form.Show();
                ((Button)form.Controls["btnUpload"]).PerformClick();
            }
            // Stays null if no message box ever appeared.
            return shown;
        }

        [Fact]
        public void UploadImportsTheMpacOpenOrdersIntoTheFasOrders()
        {
            OrderLine("SWBD", "Switchboard", DBNull.Value);
            File.WriteAllText(OpenOrders, "catlg_nbr\tmfg_part_nbr\tord_qty\tunfilled_qty\tcurr_prom_dt\torig_prom_dt\tnot_b4_dt\tprgrs_pnt\tuser_note\texpdt_ind\tord_status\tpurch_name\tfas_due_dt\texpdt_dt\tord_nbr\tuser_define_2\tprod_ln\tcmpl_qty\tasmbly_ln\twork_ctr\tcnvrt_dt\t\n" +
                "CAT-9\tCAT-9-P\t2\t2\t3/26/2027\t3/26/2027\t1/1/1901\t300\t\tN\tA\tJOB A\t3/17/2027\t1/1/1901\t12345678-001-01-01\t\t\t1\tSWBD\t114EMK\t1/1/1901\t\n");

            Assert.Equal("Completed", PressUpload());

            // Traced from the file row: ord_qty 2, cmpl_qty 1, prgrs_pnt 300 mapped to Released,
            // and fas_due_dt 3/17/2027, formatted by style 101 as 03/17/2027.
            Assert.Equal("12345678-001-01-01:2:1:Released:03/17/2027", (string)Scalar("SE0085CT",
                "SELECT FASOrdNbr + ':' + CAST(FASOrdQty AS varchar(9)) + ':' + CAST(FASCmplQty AS varchar(9)) + ':' + OrdCdDesc + ':' + CONVERT(varchar(10), FASDueDt, 101) FROM OrdFASExt"));
        }

        [Fact]
        public void UploadKeepsTheFileCatalogOfAnNwPartTheItemMasterLacks()
        {
            // The assembly start of 3/15/2027 is what the expected due date of 03/17/2027 is
            // derived from.
            OrderLine("NW221B", "Breakers", new DateTime(2027, 3, 15));
            // The first line is a bare placeholder, so this expects the handler to skip the header
            // line without checking its columns.
            File.WriteAllText(OpenOrders, "header\n" +
                "NW9Z99X\tNW9Z99X-P\t2\t2\t3/26/2027\t3/26/2027\t1/1/1901\t300\t\tN\tA\tJOB A\t3/17/2027\t1/1/1901\t12345678-001-01-01\t\t258\t0\t221B\t221BAS\t1/1/1901\t\n");

            Assert.Equal("Completed", PressUpload());

            // Not in the item master: the file's catalog and part number stay; due 2 days after assembly start.
            Assert.Equal("NW9Z99X:NW9Z99X-P:03/17/2027", (string)Scalar("SE0085CT",
                "SELECT OrdCatlgNbr + ':' + OrdMfgPartNbr + ':' + CONVERT(varchar(10), FASDueDt, 101) FROM OrdFASExt"));
        }

        [Fact]
        public void UploadWithoutTheFileSaysSo()
        {
            // File.Delete does not throw when the file is already absent, so this works whether or
            // not an earlier test wrote it.
            File.Delete(OpenOrders);

            Assert.Equal("Could not Find MPAC Open Orders.txt", PressUpload());
        }
    }
}
