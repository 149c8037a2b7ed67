/*
 * Integration tests that run the Cola_DMS program's internal job methods through reflection
 * against live SQL Server catalogs and shared-drive text files, then read back what each job
 * wrote. The helpers load the program by name, create instances even through non-public
 * constructors, call methods of any visibility, and run parameterized queries that either return
 * one value or flatten a result set into one string for comparison. Most tests first call
 * LoadSchedule to reset the CT and FAB catalogs to one known order line plus two placeholder
 * lines. They then seed the source tables or export files the job reads, call the job, and compare
 * the rows it left behind.
 */
using System;
using System.Data.SqlClient;
using System.Reflection;
using Xunit;

namespace Cola_DMS.Tests
{
    // The program's classes are internal to the WPF exe; the tests reach them by name.
    public class ColaDmsJobTests
    {
        /// <summary>
        /// Resolved once when the class is first used; if the program cannot be found by this
        /// simple name, the type initializer fails and so does every test in the class.
        /// </summary>
        static readonly Assembly App = Assembly.Load("Cola_DMS");

        /// <summary>
        /// Passing true to GetType makes a mistyped type name throw instead of returning null, and
        /// passing true to CreateInstance allows a parameterless constructor that is not public.
        /// </summary>
        static object New(string type) { return Activator.CreateInstance(App.GetType(type, true), true); }

        /// <summary>
        /// Looks the method up by name alone, so the named method must exist and must not be
        /// overloaded; static methods work too, because Invoke ignores the target for them.
        /// </summary>
        static object Call(object target, string method, params object[] args)
        {
            try
            {
                // Arguments are matched by position to the method's parameters, and the return
                // value comes back boxed, or as null for a void method.
                return target.GetType().GetMethod(method, BindingFlags.Public | BindingFlags.NonPublic | BindingFlags.Instance | BindingFlags.Static).Invoke(target, args);
            }
            catch (TargetInvocationException e) { throw e.InnerException; }
        }

        static object Sql(string catalog, string text, params object[] values)
        {
            using (var cn = new SqlConnection("Data Source=127.0.0.1;Initial Catalog=" + catalog + ";User Id=sa;Password=sa"))
            using (var cmd = new SqlCommand(text, cn))
            {
                // AddWithValue takes the SQL type from the CLR value, so DateTime arguments reach
                // the server as dates and int arguments as integers.
                for (int i = 0; i < values.Length; i++) cmd.Parameters.AddWithValue("@p" + i, values[i]);
                cn.Open();
                // A text holding several statements runs as one batch on this single connection,
                // which is why the SET IDENTITY_INSERT ON/OFF pairs below sit in the same text as
                // their inserts.
                return cmd.ExecuteScalar();
            }
        }

        // Each row's values joined by ':', rows by '|'; dates as MM/dd/yyyy.
        static string Rows(string catalog, string text)
        {
            // Strings are compared whole, so a difference in column order, row order or formatting
            // fails the assertion just as a wrong value does.
            var rows = new System.Collections.Generic.List<string>();
            using (var cn = new SqlConnection("Data Source=127.0.0.1;Initial Catalog=" + catalog + ";User Id=sa;Password=sa"))
            using (var cmd = new SqlCommand(text, cn))
            {
                cn.Open();
                using (var r = cmd.ExecuteReader())
                    while (r.Read())
                    {
                        // Cells follow the SELECT's column order; Convert.ToString turns a DBNull
                        // into an empty string, so a row with two null columns ends in "::", and
                        // bit columns read as True or False.
                        var cells = new string[r.FieldCount];
                        for (int i = 0; i < r.FieldCount; i++)
                            cells[i] = r[i] is DateTime ? ((DateTime)r[i]).ToString("MM/dd/yyyy") : Convert.ToString(r[i]);
                        rows.Add(string.Join(":", cells));
                    }
            }
            // A result with no rows gives the empty string.
            return string.Join("|", rows);
        }

        /// <summary>
        /// Filler for date columns that need a value but carry no date in these tests, such as the
        /// completion date of an order that has not been completed.
        /// </summary>
        static readonly DateTime NoDate = new DateTime(1901, 1, 1);

        // CT: order 12345678 line 001/01/01 (kit start Monday 15 March 2027, a holiday on the 10th) and the
        // kanban and special-paint placeholder lines; FAB: lead time 10 days, process time 2 days.
        static void LoadSchedule()
        {
            // Clears every CT table the schedule uses, so the MAX() lookups below can only see the
            // rows inserted here.
            Sql("SE0085CT", "DELETE FROM SEOrder; DELETE FROM OrderLine; DELETE FROM OrderLinesExt; DELETE FROM AssemblyLine; DELETE FROM SEPlant; DELETE FROM HolidayList");
            // IDENTITY_INSERT lets the plant and the two assembly lines take the fixed ids 1 and
            // 2, which the order-line inserts below use literally; it is switched off again within
            // the same session.
            Sql("SE0085CT", "SET IDENTITY_INSERT SEPlant ON; INSERT INTO SEPlant (SEPlantId, SEPlantActive, SEPlantDesin, SEPlantName) VALUES (1, 1, '0085', 'Plant 85'); SET IDENTITY_INSERT SEPlant OFF");
            Sql("SE0085CT", "SET IDENTITY_INSERT AssemblyLine ON; INSERT INTO AssemblyLine (AssemLineId, AssemLineAbbrv, AssemLineActive, AssemLineName, SEPlantId) VALUES (1, 'SWBD', 1, 'Switchboard', 1), (2, 'LVDO', 1, 'Low voltage', 1); SET IDENTITY_INSERT AssemblyLine OFF");
            // Each entry splits on spaces into FO, line number, SL and SS; for example "0_KANBAN
            // _xx xx xx" gives the order "0_KANBAN" with line "_xx", SL "xx" and SS "xx".
            foreach (var line in new[] { "12345678 001 01 01", "0_KANBAN _xx xx xx", "0_SPAINT _xx xx xx" })
            {
                var k = line.Split(' ');
                Sql("SE0085CT", "INSERT INTO SEOrder (OrderFO, OrderJobName) VALUES (@p0, 'JOB')", k[0]);
                Sql("SE0085CT", "INSERT INTO OrderLine (AssemLineId, OrderId, OrderLineNum, OrderLineSL, OrderLineSS, OrderLineShipDt) SELECT 1, MAX(OrderId), @p0, @p1, @p2, @p3 FROM SEOrder", k[1], k[2], k[3], new DateTime(2027, 3, 26));
                Sql("SE0085CT", "INSERT INTO OrderLinesExt (OrderLineId, OrderLineCurAssyStDt) SELECT MAX(OrderLineId), @p0 FROM OrderLine", new DateTime(2027, 3, 15));
            }
            // Group 1 holiday with no adjustment days, five days before the kit start, so that
            // date arithmetic which counts working days has to step over it.
            Sql("SE0085CT", "INSERT INTO HolidayList (HolidayAdjDays, HolidayDate, HolidayDesc, HolidayGroup) VALUES (0, @p0, 'Plant shutdown', 1)", new DateTime(2027, 3, 10));
            // The day counts are stored in FabParamData (10 and 2), not in FabParamValue.
            Sql("SE0085FAB", "DELETE FROM FabParams; INSERT INTO FabParams (FabParamData, FabParamMAX, FabParamMIN, FabParamName, FabParamUOM, FabParamValue) VALUES (10, 30, 0, 'Lead Time', 'Days', 1), (2, 30, 0, 'Process Time', 'Days', 2)");
            Sql("SE0085FAB", "DELETE FROM FabOpenOrder; DELETE FROM FABHeaderData");
        }

        /// <summary>
        /// ExecuteScalar gives null when no order has this FO, and Convert.ToInt32(null) is 0,
        /// which is why a check for a created order compares against 0.
        /// </summary>
        static int LineId(string fo)
        {
            return Convert.ToInt32(Sql("SE0085CT", "SELECT l.OrderLineId FROM OrderLine l JOIN SEOrder o ON o.OrderId = l.OrderId WHERE o.OrderFO = @p0", fo));
        }

        // dbfas: a fab order (completed on cmpl when qty > 0), joined to its kanban order when parent is given.
        static void LoadFasOrder(string q2c, string workctr, string parent, string table = "fasfbord", int qty = 0, DateTime? cmpl = null, DateTime? due = null)
        {
            // The table name is spliced into the SQL, so the same helper fills either fasfbord or
            // the history table fashfbord; all rows share nest NEST01, order quantity 4 and status
            // I.
            Sql("dbfas", "INSERT INTO " + table + " (mfg_loc, q2c_nbr, bom_nbr, ln_nbr, sub_ln_itm_id, shpschd_id, orig_shpschd_id, catlg_nbr, cmpl_dt, cmpl_qty, grp, mfg_part_nbr, nest_id, oper_id, ord_qty, seq_nbr, status_cd, workctr) VALUES ('085', @p0, 1, 1, '01', '01', '01', 'CAT-1', @p1, @p2, '114', 'PART-1', 'NEST01', '0010', 4, 10, 'I', @p3)", q2c, cmpl ?? NoDate, qty, workctr);
            // A null parent writes no kanban row, while an empty string writes one with an empty
            // parent field; Replace("fb", "kb") maps fasfbord to faskbord and fashfbord to
            // fashkbord, and the FAS due and original due dates default to 1 February 2027.
            if (parent != null)
                Sql("dbfas", "INSERT INTO " + table.Replace("fb", "kb") + " (mfg_loc, ord_nbr, amaps_ord_nbr, ek_asmbly_ln, expdt_by, expdt_dt, expdt_ind, fas_due_dt, mfg_part_nbr, ord_dt, ord_qty, orig_due_dt, prod_ln, status_cd, user_define_1, user_define_2, user_note) VALUES ('085', @p0, @p0, 'FAB', '', @p1, 'N', @p2, 'PART-1', @p1, 4, @p2, 'LN1', 'I', '', @p3, '')", q2c, NoDate, due ?? new DateTime(2027, 2, 1), parent);
        }

        [Fact]
        public void ImportsFasFabOpenOrdersWithTheirScheduleDates()
        {
            LoadSchedule();
            Sql("dbfas", "DELETE FROM fasnest; DELETE FROM fasfbord; DELETE FROM faskbord");
            // The note reaches an order only through its nest id, which every order loaded by
            // LoadFasOrder shares.
            Sql("dbfas", "INSERT INTO fasnest (mfg_loc, nest_id, nest_notes, fas_due_dt) VALUES ('085', 'NEST01', 'Cut first', @p0)", new DateTime(2026, 1, 5));
            LoadFasOrder("KB000001", "114EMK", "");
            LoadFasOrder("MO000001", "114EMK", "Parent: 123456780010101");
            LoadFasOrder("MO000009", "114EMK", "Parent: 999999990010101");
            LoadFasOrder("SP000001", "114EMK", "");
            LoadFasOrder("12345678", "115PERM", null);

            Call(New("Cola_DMS.DMSController"), "ImportFasOpenOrders");

            var kb = LineId("0_KANBAN"); var fo = LineId("12345678");
            // Placeholder and own-order keys keep the order's dates; a real parent key gets the dates worked back
            // from the parent's kit start: FAS due 2 working days before, original due 10 days before plus the
            // weekend and the holiday in between. A parent not in CT drops the order; special paint is taken out again.
            Assert.Equal("12345678:" + fo + "::|KB000001:" + kb + ":02/01/2027:02/01/2027|MO000001:" + fo + ":03/12/2027:03/01/2027",
                Rows("SE0085FAB", "SELECT fb_q2c_nbr, OrderLineId, kb_fas_due_dt, kb_orig_due_dt FROM FabOpenOrder ORDER BY fb_q2c_nbr"));
            // One header row per order line: 12345678 and MO000001 both fall under the real order
            // line, giving 2, and KB000001 falls under the kanban placeholder, giving 1.
            Assert.Equal(fo + ":2|" + kb + ":1", Rows("SE0085FAB", "SELECT h.OrderLineId, COUNT(*) FROM FABHeaderData h JOIN FabOpenOrder o ON o.FABHdrId = h.FABHdrId GROUP BY h.OrderLineId ORDER BY h.OrderLineId"));
            Assert.Equal("Cut first", Sql("SE0085FAB", "SELECT nest_notes FROM FabOpenOrder WHERE fb_q2c_nbr = 'KB000001'"));
        }

        [Fact]
        public void ImportsFasFabOpenOrdersAfterAnUploadCreatedABackOrder()
        {
            LoadSchedule();
            // Adds the assembly line that the export line written below needs before the upload
            // can create order 77778888.
            Sql("SE0085CT", "DELETE FROM OrdFASExt; SET IDENTITY_INSERT AssemblyLine ON; INSERT INTO AssemblyLine (AssemLineId, AssemLineAbbrv, AssemLineActive, AssemLineName, SEPlantId) VALUES (3, 'NW221B', 1, 'Breakers', 1); SET IDENTITY_INSERT AssemblyLine OFF");
            // Progress code 300 matches the progress column of the export line, which carries 300.
            Sql("SE0085Q2C02", "DELETE FROM mdsq2ccd; INSERT INTO mdsq2ccd (col_nm, col_nm_cd_nbr, col_nm_cd_char, cd_desc_seq_nbr, cd_desc, lng_cd, last_chg_dt, last_chg_rsn_cd) VALUES ('PRGRS_PNT', 300, '300', 1, 'Released', 'EN', @p0, 'A')", NoDate);
            // A header line followed by one tab-separated order for FO 77778888-001-01-01, with a
            // kit start of 17 March 2027.
            System.IO.File.WriteAllText(@"S:\Transfer\SE0085dB\OS\FASExport\mpac open orders.txt", "header\n" +
                "CAT-7\tCAT-7-P\t1\t1\t3/26/2027\t3/26/2027\t1/1/1901\t300\t\tN\tA\tJOB C\t3/17/2027\t1/1/1901\t77778888-001-01-01\t\t\t0\t221B\t221BAS\t1/1/1901\t\n");
            // The upload reports its outcome as a string, which must be "Completed" before the FAS
            // import runs.
            Assert.Equal("Completed", Call(New("COLA_DMS.EntityData"), "RunMPACScheduleUpdate"));
            Assert.NotEqual(0, LineId("77778888"));
            Sql("dbfas", "DELETE FROM fasnest; DELETE FROM fasfbord; DELETE FROM faskbord");
            // The only open FAS order left is the one whose parent key points at 12345678.
            LoadFasOrder("MO000001", "114EMK", "Parent: 123456780010101");

            Call(New("Cola_DMS.DMSController"), "ImportFasOpenOrders");

            // The back order has no kit start date yet; the parent line's dates are worked back from its own.
            Assert.Equal("MO000001:" + LineId("12345678") + ":03/12/2027:03/01/2027",
                Rows("SE0085FAB", "SELECT fb_q2c_nbr, OrderLineId, kb_fas_due_dt, kb_orig_due_dt FROM FabOpenOrder"));
        }

        [Fact]
        public void ImportsFasHistoryIntoDailyWorkCenterCompletions()
        {
            LoadSchedule();
            Sql("dbfas", "DELETE FROM fasnest; DELETE FROM fasfbord; DELETE FROM faskbord; DELETE FROM fashfbord; DELETE FROM fashkbord");
            // Relative to today, so the completions fall inside the days the history job covers;
            // the row count below shows that this covers 15 days.
            DateTime day = DateTime.Today.AddDays(-3);
            // The first order is due the day after its completion, so none of it is past due; the
            // second was due two days before it was completed, so all 3 units are past due.
            LoadFasOrder("KB000002", "158FRAN", "", "fashfbord", 5, day.AddHours(9), day.AddDays(1));
            LoadFasOrder("KB000003", "114EMK", "", "fashfbord", 3, day.AddHours(10), day.AddDays(-2));
            // Only 114EMK is an active cross-reference; 158FRAN is inactive, and the expected rows
            // show its completion counted under BUS instead.
            Sql("SE0085FAB", "DELETE FROM FabCompWorkCtr; DELETE FROM ProdWCXref; INSERT INTO ProdWCXref (ProdWCXrefActive, ProdWCXrefValue, ProdWorkCtr, ProdWorkCtrName, ProgGrpL1Value, ProgGrpL2Value, ProgGrpL3Value) VALUES (1, 5, '114EMK', 'Laser', 1, 1, 1), (0, 6, '158FRAN', 'Bus', 1, 1, 1)");
            // Header-only files, so that the load steps below have no extra rows to read.
            foreach (var file in new[] { "FABInternalHistory_TLT.txt", "FabInternalComp_TLT.txt" })
                System.IO.File.WriteAllText(@"S:\Transfer\SE0085dB\FAB\FASExport\" + file, "header\n");

            // The three steps of the program's history update, in its order.
            object dmsc = New("Cola_DMS.DMSController");
            // The three calls must run in this order, the local and server loads before
            // ProcessFasHistory, as in the program's own update.
            Call(dmsc, "LocalFileUpd_LoadOpenOrders");
            Call(dmsc, "serverFileUpd_LoadOpenOrder");
            Call(dmsc, "ProcessFasHistory");

            // 15 days each for BUS, SM and the one active cross-referenced work center; the laser completion
            // came after its FAS due date.
            Assert.Equal(45L, Convert.ToInt64(Sql("SE0085FAB", "SELECT COUNT(*) FROM FabCompWorkCtr")));
            // Only the days with completions survive the CompQty > 0 filter; 114EMK and SM both
            // carry the laser order's 3 units, all past due, and BUS carries the 5 units of the
            // other order with none past due.
            Assert.Equal("114EMK:3:3:" + day.ToString("MM/dd/yyyy") + "|BUS:5:0:" + day.ToString("MM/dd/yyyy") + "|SM:3:3:" + day.ToString("MM/dd/yyyy"),
                Rows("SE0085FAB", "SELECT CompWorkCtr, CompQty, PastDueQty, CompDate FROM FabCompWorkCtr WHERE CompQty > 0 ORDER BY CompWorkCtr"));
        }

        [Fact]
        public void MarksTheMonthToDateShipmentsShipped()
        {
            LoadSchedule();
            // Tab-separated with a header row; the second FO has no order line in CT, so only
            // 12345678 can be marked.
            System.IO.File.WriteAllText(@"S:\Public\TOLT\mtdship.txt", "FO\tShipped\tLine\n12345678-001-01-01\t03/20/2026\tSWBD\n99999999-001-01-01\t03/20/2026\tSWBD\n");

            Call(New("COLA_DMS.EntityData"), "SOU");

            // The placeholder lines keep null shipped fields, which Rows prints as empty cells.
            Assert.Equal("12345678:True:03/20/2026|0_KANBAN::|0_SPAINT::",
                Rows("SE0085CT", "SELECT o.OrderFO, l.OrderLineShipped, l.OrderLineShippedDt FROM OrderLine l JOIN SEOrder o ON o.OrderId = l.OrderId ORDER BY l.OrderLineId"));
        }

        // A fixed-width line of the given length with each text placed at its column.
        static string Fixed(int length, params object[] columnText)
        {
            // Starts with a buffer of spaces of the full length; columnText must alternate an int
            // column with the string placed there.
            var line = new System.Text.StringBuilder(new string(' ', length));
            for (int i = 0; i < columnText.Length; i += 2)
            {
                // Remove followed by Insert overwrites in place, so the length stays fixed; for
                // example Fixed(6, 1, "ab") gives " ab   ". Text that would run past the end makes
                // Remove throw.
                line.Remove((int)columnText[i], ((string)columnText[i + 1]).Length);
                line.Insert((int)columnText[i], (string)columnText[i + 1]);
            }
            return line.ToString();
        }

        [Fact]
        public void UpdatesTheItemMasterFromTheFourMaterialFiles()
        {
            // Clears the item master so that only the two parts built from these files remain.
            Sql("SE0085CT", "DELETE FROM AssyPart");
            // The part number is at column 0 and the vendor code at column 272.
            System.IO.File.WriteAllLines(@"S:\Download\PITM.txt", new[] { Fixed(287, 0, "P-100", 272, "V-9") });
            // Work center at column 23, material at 33; the laser part's steps, then the bus part's.
            System.IO.File.WriteAllLines(@"S:\Download\routing.txt", new[] {
                Fixed(58, 0, "P-100", 23, "0010", 33, "SHEAR"), Fixed(58, 0, "P-100", 23, "114EMK", 33, "10 GA STEEL"),
                Fixed(58, 0, "P-200", 23, "158FRAN", 33, "CU X 1.25") });
            // The three 15-digit cost fields at columns 49, 139 and 154 come back as 12.50, 2.00
            // and 1.00 in the assertion, which matches reading them with six implied decimal
            // places.
            System.IO.File.WriteAllLines(@"S:\Download\finance\AMAPS.txt", new[] {
                Fixed(214, 0, "P-100", 49, "000000012500000", 139, "000000002000000", 154, "000000001000000") });
            // The first line is a title, not a part; P-200 carries 9 in the column that P-100
            // carries 1 in, and it ends up inactive with cost code x in place of Q.
            System.IO.File.WriteAllLines(@"S:\Download\MIMICS.txt", new[] { "MIMICS PART MASTER",
                Fixed(141, 0, "P-100", 16, "PANEL BOX", 42, "STEEL", 68, "1", 70, "2", 72, "1", 76, "EA", 98, "M", 101, "15.75", 133, "KB01"),
                Fixed(141, 0, "P-200", 16, "BUS BAR", 42, "COPPER", 68, "9", 70, "1", 72, "2", 76, "EA", 98, "Q", 101, "3", 133, "") });

            // What the Materials Update button's three workers and FinishMAU do.
            object db = New("COLA_DMS.DatabaseConnections");
            // The three DatabaseConnections results are passed in the order vendor, routing, cost,
            // matching the positions of ImportParts2dB's parameters.
            Call(New("COLA_DMS.EntityData"), "ImportParts2dB", Call(db, "ImportVendor"), Call(db, "ImportRouting"), Call(db, "ImportCost"));

            // 114EMK with 10 GA: 536870912 + 17956864; 158FRAN copper 1.25": 33554432 + 69648.
            Assert.Equal("P-100:PANEL BOX:STEEL:1:2:1:EA:M:15.75:12.50:2.00:1.00:V-9:554827776:KB01|P-200:BUS BAR:COPPER:0:1:2:EA:x:3.00:0.00:0.00:0.00::33624080:",
                Rows("SE0085CT", "SELECT AssyPartNum, RTRIM(AssyDesc1), RTRIM(AssyDesc2), AssyPartActive, ItemType, BuyMake, UOM, CostCode, UnitCost, MaterialCost, LaborCost, OveheadCost, Vendor, Routing, RTRIM(OFOKanban) FROM AssyPart ORDER BY AssyPartNum"));
        }

        [Fact]
        public void ExportsTheMpacScheduleAndImportsItIntoTheFasOrders()
        {
            LoadSchedule();
            // Two progress codes, so that each of the two FAS orders gets its own description.
            Sql("SE0085Q2C02", "DELETE FROM mdsq2ccd; INSERT INTO mdsq2ccd (col_nm, col_nm_cd_nbr, col_nm_cd_char, cd_desc_seq_nbr, cd_desc, lng_cd, last_chg_dt, last_chg_rsn_cd) VALUES ('PRGRS_PNT', 300, '300', 1, 'Released', 'EN', @p0, 'A'), ('PRGRS_PNT', 380, '380', 1, 'In work', 'EN', @p0, 'A')", NoDate);
            Sql("dbfas", "DELETE FROM fasordr; DELETE FROM fasbld; DELETE FROM fasasdet; DELETE FROM fasfbord; DELETE FROM faskbord");
            // The order's FAS due date, 20 March 2027, falls on a Saturday; the expected result
            // shows it moved to Friday the 19th.
            Sql("dbfas", "INSERT INTO fasordr (mfg_loc, q2c_nbr, bom_nbr, ln_nbr, ln_dsply_seq_nbr, sub_ln_itm_id, orig_shpschd_id, catlg_nbr, ord_qty, unfilled_qty, curr_prom_dt, orig_prom_dt, not_b4_dt, prgrs_pnt, user_note, expdt_ind, ord_status, purch_name, fas_due_dt, expdt_dt, cnvrt_dt) VALUES ('085', '12345678', 1, 1, '001', '01', '01', 'CAT-9', 2, 2, @p0, @p0, @p1, 300, '', 'N', 'A', 'JOB A', @p2, @p1, @p1)", new DateTime(2027, 3, 26), NoDate, new DateTime(2027, 3, 20));
            Sql("dbfas", "INSERT INTO fasbld (mfg_loc, q2c_nbr, bom_nbr, ln_nbr, sub_ln_itm_id, orig_shpschd_id, mfg_part_nbr, cmpl_qty, asmbly_ln, status_cd) VALUES ('085', '12345678', 1, 1, '01', '01', 'CAT-9-P', 1, 'SWBD', 'A')");
            Sql("dbfas", "INSERT INTO fasasdet (mfg_loc, catlg_nbr, asmbly_ln) VALUES ('085', 'CAT-9', 'SWBD')");
            LoadFasOrder("12345678", "114EMK", null);
            LoadFasOrder("MO000001", "114EMK", "Parent: 123456780010101");
            // An order that is already stored and does not appear in the new export; the assertion
            // expects it closed, with its completed quantity raised to its order quantity of 5.
            Sql("SE0085CT", "DELETE FROM OrdFASExt; INSERT INTO OrdFASExt (FASOrdNbr, FASOrdQty, FASCmplQty, OrderLineId) VALUES ('OLD000001', 5, 0, 1)");
            // The file starts out stale, so the import only succeeds if the export step replaces
            // it.
            System.IO.File.WriteAllText(@"S:\Transfer\SE0085dB\OS\FASExport\mpac open orders.txt", "stale");

            // The MPAC Schedule Import worker: the Sybase export, then the import of the file.
            Call(New("COLA_DMS.DatabaseConnections"), "CreateMPACScheduleTXT");
            // The export has to run first, because RunMPACScheduleUpdate reads the file the export
            // writes.
            Assert.Equal("Completed", Call(New("COLA_DMS.EntityData"), "RunMPACScheduleUpdate"));

            // Both open orders land on order line 12345678-001-01-01 (a Saturday due date moves to the Friday);
            // the order missing from the file is closed.
            int fo = LineId("12345678");
            // The first field is the FAS order key: the full FO-line-SL-SS string for the build
            // order and the kanban number for MO000001; the closed order keeps line id 1 and has
            // empty code and date columns.
            Assert.Equal("12345678-001-01-01:" + fo + ":2:1:300:Released:SWBD:114EMK:03/19/2027|MO000001:" + fo + ":4:0:380:In work:FAB:114EMK:02/01/2027|OLD000001:1:5:5:::::",
                Rows("SE0085CT", "SELECT FASOrdNbr, OrderLineId, FASOrdQty, FASCmplQty, FASPrgrsPnt, OrdCdDesc, FASAsmblLn, FASWorkCtr, FASDueDt FROM OrdFASExt ORDER BY FASOrdNbr"));
        }

        [Fact]
        public void ScheduleOpenOrdersReloadsTheMesRoutingOfOpenSwitchboardLines()
        {
            LoadSchedule();
            Sql("SE0085CT", "DELETE FROM OrdSection; DELETE FROM SectionsRouting; DELETE FROM RoutingSeq");
            Sql("SE0085CT", "INSERT INTO SEOrder (OrderFO, OrderJobName) VALUES ('55556666', 'JOB B')");
            // The line ships 10 days from today and is not marked shipped, so it is still open
            // when MS2 runs.
            Sql("SE0085CT", "INSERT INTO OrderLine (AssemLineId, OrderId, OrderLineNum, OrderLineSL, OrderLineSS, OrderLineShipDt, OrderLineTargetDt, OrderLineShipped) SELECT 1, MAX(OrderId), '001', '00', '01', @p0, @p0, 0 FROM SEOrder", DateTime.Today.AddDays(10));
            // The section's production number is the MES production order that the header and
            // detail rows below use.
            Sql("SE0085CT", "INSERT INTO OrdSection (OrderLineId, OrdSectsNum, OrdSectsProdNum, OrdSectShipSpt) SELECT MAX(OrderLineId), 1, '008500000011', 0 FROM OrderLine");
            // The stored frames step starts at 10 minutes, so the asserted 75 shows that the MES
            // total replaced it.
            Sql("SE0085CT", "INSERT INTO SectionsRouting (OrdSectsId, RoutingWorkCenter, RoutingRunTimeMin) SELECT MAX(OrdSectsId), 'FRAMES', 10 FROM OrdSection");
            foreach (var t in new[] { "mespohdr", "mespodtl", "messordr" }) Sql("dbmes", "DELETE FROM " + t);
            Sql("dbmes", "INSERT INTO mespohdr (plnt, eto_ln, q2c_nbr, ln_nbr, bom_nbr, sub_ln_itm_id, orig_shpschd_id, shp_splt, sect_id, prdn_ord_nbr, disp_dt) VALUES ('0085', 'SWBD', '55556666', 1, 10, '00', '01', 0, 1, '008500000011', @p0)", new DateTime(2026, 6, 1));
            Sql("dbmes", "INSERT INTO messordr (plnt, q2c_nbr, ln_nbr, bom_nbr, ln_dsply_seq_nbr, sub_ln_itm_id, orig_shpschd_id, curr_prom_dt, trgt_dt) VALUES ('0085', '55556666', 1, 10, '001', '00', '01', @p0, @p0)", DateTime.Today.AddDays(10));
            // Two detail rows for the same work center, started at 7:00 on 2 July 2026 and not yet
            // finished.
            foreach (var minutes in new[] { 30, 45 })
                Sql("dbmes", "INSERT INTO mespodtl (prdn_ord_nbr, series, eto_workctr, run_tm_mins, due_to_strt_dt, due_to_fnsh_dt, act_strt_dt, act_fnsh_dt, prdn_dtl_status_cd, update_dt) VALUES ('008500000011', 'A', 'FRAMES', @p0, @p1, @p1, @p2, @p3, '25', @p1)", minutes, new DateTime(2026, 7, 1), new DateTime(2026, 7, 2, 7, 0, 0), NoDate);

            Call(New("Cola_DMS.DMSController"), "MS2");

            // The open line's frames step takes the MES totals: 30 + 45 minutes, started 7/2.
            Assert.Equal("FRAMES:75:07/02/2026:25", Rows("SE0085CT", "SELECT RoutingWorkCenter, RoutingRunTimeMin, RoutingActStartDt, RoutingStatusCD FROM SectionsRouting"));
        }

        [Fact]
        public void FasFuSchedulesTheMesRoutingBackFromTheOrderLineTargetDate()
        {
            LoadSchedule();
            Sql("SE0085CT", "DELETE FROM OrdSection; DELETE FROM SectionsRouting; DELETE FROM RoutingSeq");
            // The open line's target date, a Wednesday at least two weeks ahead; the MES rows carry none.
            DateTime target = DateTime.Today.AddDays(14);
            while (target.DayOfWeek != DayOfWeek.Wednesday) target = target.AddDays(1);
            Sql("SE0085CT", "INSERT INTO SEOrder (OrderFO, OrderJobName) VALUES ('55556666', 'JOB B')");
            // The line ships one week after its target date.
            Sql("SE0085CT", "INSERT INTO OrderLine (AssemLineId, OrderId, OrderLineNum, OrderLineSL, OrderLineSS, OrderLineShipDt, OrderLineTargetDt, OrderLineShipped) SELECT 1, MAX(OrderId), '001', '00', '01', @p0, @p1, 0 FROM SEOrder", target.AddDays(7), target);
            Sql("SE0085CT", "INSERT INTO OrdSection (OrderLineId, OrdSectsNum, OrdSectsProdNum, OrdSectShipSpt) SELECT MAX(OrderLineId), 1, '008500000011', 0 FROM OrderLine");
            // ASSY is followed by TEST, each with a 60-minute base time and no queue, lead or
            // feature time, which gives the one-day gap between their expected finish dates.
            Sql("SE0085CT", "INSERT INTO RoutingSeq (AssemLineId, RtSeqWorkCenter, RtSeqNextWorkCtr, RtSeqSeries, RtSeqQueueTm, RtSeqLeadTm, RtSeqBaseTm, RtSeqFeatureTm1, RtSeqFeatureTm2, RtSeqFeatureTm3, RtSeqFeatureTm4, RtSeqFeatureTm5, RtSeqFeatureKey) VALUES (1, 'TEST', '', 'A', 0, 0, 60, 0, 0, 0, 0, 0, ''), (1, 'ASSY', 'TEST', 'A', 0, 0, 60, 0, 0, 0, 0, 0, '')");
            foreach (var t in new[] { "mespohdr", "mespodtl", "messordr" }) Sql("dbmes", "DELETE FROM " + t);
            Sql("dbmes", "INSERT INTO mespohdr (plnt, eto_ln, q2c_nbr, ln_nbr, bom_nbr, sub_ln_itm_id, orig_shpschd_id, shp_splt, sect_id, prdn_ord_nbr, disp_dt) VALUES ('0085', 'SWBD', '55556666', 1, 10, '00', '01', 0, 1, '008500000011', @p0)", NoDate);
            Sql("dbmes", "INSERT INTO messordr (plnt, q2c_nbr, ln_nbr, bom_nbr, ln_dsply_seq_nbr, sub_ln_itm_id, orig_shpschd_id, curr_prom_dt) VALUES ('0085', '55556666', 1, 10, '001', '00', '01', @p0)", target.AddDays(7));
            // These detail rows hold only NoDate, so any schedule date can come only from the
            // order line's target date.
            foreach (var wc in new[] { "ASSY", "TEST" })
                Sql("dbmes", "INSERT INTO mespodtl (prdn_ord_nbr, series, eto_workctr, run_tm_mins, due_to_strt_dt, due_to_fnsh_dt, act_strt_dt, act_fnsh_dt, prdn_dtl_status_cd, update_dt) VALUES ('008500000011', 'A', @p0, 60, @p1, @p1, @p1, @p1, '40', @p1)", wc, NoDate);

            // Runs only for the SWBD assembly line.
            Call(New("COLA_DMS.EntityData"), "fasFU", "SWBD");

            // TEST finishes on the target date and ASSY one day before it; since the target is a
            // Wednesday, that earlier day is a Tuesday and no weekend comes between them.
            Assert.Equal("ASSY:" + target.AddDays(-1).ToString("MM/dd/yyyy") + "|TEST:" + target.ToString("MM/dd/yyyy"),
                Rows("SE0085CT", "SELECT RoutingWorkCenter, RoutingSchFinishDt FROM SectionsRouting ORDER BY RoutingWorkCenter"));
        }

        [Fact]
        public void GreetsTheSignedInAssociateByLoginName()
        {
            // Only the first associate's login matches the name of the account running the tests;
            // the second one's login never does.
            Sql("SE0085CT", "DELETE FROM Associate; INSERT INTO Associate (AssocEmpId, AssocFirstName, AssocLastName, AssocLogin) VALUES (7, 'Ann', 'Smith', @p0), (8, 'Bob', 'Other', 'someone')", Environment.UserName);

            // The greeting is the matching associate's first and last name joined by a space.
            Assert.Equal("Ann Smith", Call(New("COLA_DMS.EntityData"), "GetUser"));
        }
    }
}
