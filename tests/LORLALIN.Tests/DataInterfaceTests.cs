/*
 * Tests for ecDataInterface that seed the SE0085CT catalog with known orders, lines, a section and
 * a gate, call the interface's store, update and query methods, and then read the tables back to
 * check what changed. xUnit creates a new instance for each test, so the constructor resets and
 * reloads the same data before every test.
 */
using System;
using System.Data.SqlClient;
using LORLALIN;
using Xunit;

namespace LORLALIN.Tests
{
    // ecDataInterface reaches SE0085CT through its own server name dbserver.example\SQLEXPRESS, which the
    // run setup points at the SQL stand-in on this machine; the rows are loaded here through 127.0.0.1.
    public class DataInterfaceTests
    {
        /// <summary>
        /// Seeding and the checks use this connection, while ecDataInterface opens its own.
        /// </summary>
        const string Ct = "Data Source=127.0.0.1;Initial Catalog=SE0085CT;User Id=test;Password=test";

        /// <summary>
        /// Runs one batch and returns the first column of its first row.
        /// </summary>
        static object Sql(string text)
        {
            using (var cn = new SqlConnection(Ct))
            {
                cn.Open();
                return new SqlCommand(text, cn).ExecuteScalar();
            }
        }

        // Order 34181855 line 001-00-01 on assembly line 221, released 10 Feb 2016, with section 1 and gate G10;
        // order 34181856 line 002-00-01 released 5 Jul 2016.
        public DataInterfaceTests()
        {
            Sql(@"DELETE FROM SectLaborContent; DELETE FROM OrdSection; DELETE FROM OrderLinesExt; DELETE FROM OrderLine;
                  DELETE FROM SEOrder; DELETE FROM GatexRef; DELETE FROM AssemblyLine;
                  INSERT INTO AssemblyLine (AssemLineAbbrv, AssemLineName, SEPlantId) VALUES ('221', 'Line 221', 1);
                  INSERT INTO AssemblyLine (AssemLineAbbrv, AssemLineName, SEPlantId) VALUES ('223', 'Line 223', 1);
                  INSERT INTO SEOrder (OrderFO) VALUES ('34181855');
                  INSERT INTO SEOrder (OrderFO) VALUES ('34181856');
                  INSERT INTO OrderLine (AssemLineId, OrderId, OrderLineNum, OrderLineSL, OrderLineSS)
                      SELECT a.AssemLineId, o.OrderId, '001', '00', '01' FROM SEOrder o, AssemblyLine a WHERE o.OrderFO = '34181855' AND a.AssemLineAbbrv = '221';
                  INSERT INTO OrderLine (AssemLineId, OrderId, OrderLineNum, OrderLineSL, OrderLineSS)
                      SELECT a.AssemLineId, o.OrderId, '002', '00', '01' FROM SEOrder o, AssemblyLine a WHERE o.OrderFO = '34181856' AND a.AssemLineAbbrv = '221';
                  INSERT INTO OrderLinesExt (OrderLineId, OrderLineActEngrRelDt)
                      SELECT OrderLineId, CASE OrderLineNum WHEN '001' THEN '2016-02-10 08:00' ELSE '2016-07-05 09:30' END FROM OrderLine;
                  INSERT INTO OrdSection (OrderLineId, OrdSectsNum) SELECT OrderLineId, 1 FROM OrderLine WHERE OrderLineNum = '001';
                  INSERT INTO GatexRef (GateName, GateOpsPerHour) VALUES ('G10', 8)");
        }

        [Fact]
        public void StoreLCAppendsThenUpdatesTheSectionsLabourContent()
        {
            var db = new ecDataInterface();

            // The first store for this section and gate inserts a row, and the same key stored
            // again updates that row.
            Assert.Equal(emDataTxResult.Append, db.StoreLC("34181855", "001", "00", "01", 1, "G10", 40));
            Assert.Equal(emDataTxResult.Update, db.StoreLC("34181855", "001", "00", "01", 1, "G10", 55));

            // The update leaves one row holding the second value, 55.
            Assert.Equal(1L, Convert.ToInt64(Sql("SELECT COUNT(*) FROM SectLaborContent")));
            Assert.Equal(55, Convert.ToInt32(Sql("SELECT SectTotalOperations FROM SectLaborContent")));
        }

        [Fact]
        public void StoreLCReportsAnUnknownSectionOrGateAndStoresNothing()
        {
            var db = new ecDataInterface();

            // Section 7 does not exist on the line and gate G99 does not exist, and each call
            // returns its own result code.
            Assert.Equal(emDataTxResult.SectionNF, db.StoreLC("34181855", "001", "00", "01", 7, "G10", 40));
            Assert.Equal(emDataTxResult.GateNF, db.StoreLC("34181855", "001", "00", "01", 1, "G99", 40));
            Assert.Equal(0L, Convert.ToInt64(Sql("SELECT COUNT(*) FROM SectLaborContent")));
        }

        [Fact]
        public void UpdateAssemLineMovesOnlyTheNamedOrderLine()
        {
            // The line is named by the FO, line number, SL and SS run together into one string.
            new ecDataInterface().UpdateAssemLine("34181855" + "001" + "00" + "01",
                Convert.ToInt32(Sql("SELECT AssemLineId FROM AssemblyLine WHERE AssemLineAbbrv = '223'")));

            Assert.Equal("223", Sql("SELECT a.AssemLineAbbrv FROM OrderLine l JOIN AssemblyLine a ON a.AssemLineId = l.AssemLineId WHERE l.OrderLineNum = '001'"));
            Assert.Equal("221", Sql("SELECT a.AssemLineAbbrv FROM OrderLine l JOIN AssemblyLine a ON a.AssemLineId = l.AssemLineId WHERE l.OrderLineNum = '002'"));
        }

        [Fact]
        public void RtnEngrRelListsTheOrdersReleasedInTheRange()
        {
            var orders = new ecDataInterface().rtnEngrRel(new DateTime(2016, 1, 1), new DateTime(2016, 3, 31));

            var o = Assert.Single(orders);
            Assert.Equal(new[] { "221", "34181855", "001", "00", "01" }, new[] { o.Q2CAssemLn, o.Q2CFO, o.Q2CLine, o.Q2CSL, o.Q2CSS });
            // The release date keeps its time of day as stored.
            Assert.Equal(new DateTime(2016, 2, 10, 8, 0, 0), o.EngrRelDt);
        }
    }
}
