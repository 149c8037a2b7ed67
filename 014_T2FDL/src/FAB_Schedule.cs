/*
 * Reads a fabrication schedule from SQL Server through stored procedures and maps each result row
 * into a small value-type record. Each public method works alone: it looks up the connection
 * string named by dbConnectionsTring, opens a new SqlConnection, runs one procedure, copies
 * columns by name into a fresh struct or counter, and closes the reader and connection in a
 * finally block. No state is kept between calls, so methods can be called in any order. Numeric
 * columns are read as text and parsed; a FormatException is written to the console and leaves that
 * field at its default. The Update methods return the ROW_COUNT the procedure reports.
 */
using System.Collections.Generic;
using System.Linq;
using System.Data;
using System.Data.SqlClient;
using System.Data.OleDb;
using System.Configuration;

namespace T2_FDL
{
    /// <summary>
    /// Holds no instance fields, only a constant, nested record structs and methods that keep all
    /// their state in locals. One instance can therefore be reused for any number of calls, and
    /// calls share nothing but the configured connection string name.
    /// </summary>
    public class FAB_Schedule
    {
        /// <summary>
        /// Key of an entry in the application configuration's connectionStrings section, looked up
        /// again on every call. If no entry has this name, ConfigurationManager.ConnectionStrings
        /// returns null and reading .ConnectionString throws NullReferenceException before any
        /// connection is opened.
        /// </summary>
        public const string dbConnectionsTring = "SE0085FABEntities";
        /// <summary>
        /// One choice row from sp_SelectMetalList, holding the ProgGrpL1Id and ProgGrpL1Name
        /// columns. As a struct it is copied when added to a list, so changing a list element means
        /// reading it out, changing the copy and storing it back.
        /// </summary>
        public struct MetalChoiceList
        {
            private int ptProgGrpLevelId;
            private string ptProgGrpLevelName;

            public int ProgGrpLevelId
            {
                get { return ptProgGrpLevelId; }
                set { ptProgGrpLevelId = value; }
            }
            public string ProgGrpLevelName
            {
                get { return ptProgGrpLevelName; }
                set { ptProgGrpLevelName = value; }
            }
        }
        /// <summary>
        /// Returns every row of sp_SelectMetalList in reader order. Unlike the other methods here,
        /// it catches every exception, so a missing config entry, a failed Open or a bad column
        /// name all end with the message on the console and whatever rows were already added. An
        /// empty list comes back both when the procedure yields no rows and when the call fails
        /// before the first row.
        /// </summary>
        public List<MetalChoiceList> SelectMetalChoiceList()
        {
            SqlConnection cnn = null;
            SqlDataReader reader = null;
            List<MetalChoiceList> myMetalChoiceListItems = new List<MetalChoiceList>();
            try
            {
                // Looked up inside the try, so a missing connection string entry lands in the
                // catch below instead of reaching the caller.
                string connectionString = ConfigurationManager.ConnectionStrings[dbConnectionsTring].ConnectionString;
                cnn = new SqlConnection(connectionString);
                cnn.Open();

                // sp_SelectMetalList is called with no parameters; whatever it selects is returned
                // unfiltered.
                SqlCommand cmd = new SqlCommand("sp_SelectMetalList", cnn);
                cmd.CommandType = CommandType.StoredProcedure;

                reader = cmd.ExecuteReader();
                // A single struct is made before the loop and reused for every row. Because Add
                // stores a copy, later rows do not overwrite entries already in the list. If a
                // row's id fails to parse, though, ProgGrpLevelId keeps the value set by the
                // previous row; on the first row it stays 0.
                MetalChoiceList rents = new MetalChoiceList();
                while (reader.Read())
                {
                    // The id is turned into text and parsed again. A NULL column becomes an empty
                    // string, which int.Parse rejects with FormatException, caught here. A value
                    // outside the int range throws OverflowException instead, which this inner
                    // catch does not handle. The outer catch then stops the loop, and the list
                    // keeps only the rows before it.
                    try { rents.ProgGrpLevelId = int.Parse(reader["ProgGrpL1Id"].ToString()); } catch (System.FormatException fe) { System.Console.WriteLine(fe.Message); }
                    // A NULL name becomes an empty string, because DBNull's ToString returns
                    // String.Empty.
                    rents.ProgGrpLevelName = reader["ProgGrpL1Name"].ToString();
                    myMetalChoiceListItems.Add(rents);
                }
            }
            catch (System.Exception ex)
            {
                // This is reached for any failure in the try, including a missing column name,
                // which makes the reader indexer throw IndexOutOfRangeException. Rows added before
                // the failure stay in the returned list.
                System.Console.WriteLine(ex.Message);
            }
            finally
            {
                // Both locals are checked for null because construction, Open or ExecuteReader may
                // throw before they are assigned. The connection is closed first and the reader
                // after it.
                if (cnn != null) cnn.Close();
                if (reader != null) reader.Close();
            }
            // The list is never null; at worst it is empty.
            return myMetalChoiceListItems;
        }

        /// <summary>
        /// Row shape shared by SelectCommonHeaderRecords and SelectCommonHeaderRecordsExcel. The
        /// plain method fills only the header columns and FABHdrId, so OrderNo, PartNo, PartQty,
        /// LeadTimeDays, NestID, NestNote, the OrderLine fields and OrderLineId keep their defaults
        /// (null or 0). The Excel method fills all of them. RecordNo never comes from the database;
        /// the reading loop assigns it.
        /// </summary>
        public struct CommonHeaderRecord
        {
            /// <summary>
            /// Zero-based position assigned while rows are read. In the Excel method it counts only
            /// appended records, so merged rows do not leave gaps.
            /// </summary>
            private int ptRecordNo;
            private string ptLine;
            private string ptQ2C;
            private string ptJOBName;
            private string ptTargetShip;
            private string ptFabStart;
            private string ptFabDue;
            /// <summary>
            /// Filled by parsing the AddOn column as a double and truncating it toward zero, so a
            /// fractional value loses its fraction.
            /// </summary>
            private int ptAddOn;
            private string ptScheduleSubmitted;
            private string ptSER;
            /// <summary>
            /// Sheet metal piece count. In the Excel method, rows merged into one record by Q2C add
            /// their counts together here.
            /// </summary>
            private int ptSMPieces;
            /// <summary>
            /// Copper piece count. It is merged the same way as SMPieces in the Excel method.
            /// </summary>
            private int ptCuPieces;
            private string ptNote;
            private string ptOrderNo;
            private string ptPartNo;
            private int ptPartQty;
            private int ptLeadTimeDays;
            private string ptNestID;
            private string ptNestNote;
            private string ptOrderFO;
            private string ptOrderLineNum;
            private string ptOrderLineSL;
            private string ptOrderLineSS;
            /// <summary>
            /// Integer read from the FABHdrId column. It has the same type as the FABHdrId argument
            /// taken by the detail, note, nest list and folder update methods below, so it can be
            /// passed to them directly.
            /// </summary>
            private int ptFABHdrId;
            private int ptOrderLineId;

            public int RecordNo
            {
                get { return ptRecordNo; }
                set { ptRecordNo = value; }
            }
            public string Line
            {
                get { return ptLine; }
                set { ptLine = value; }
            }
            public string Q2C
            {
                get { return ptQ2C; }
                set { ptQ2C = value; }
            }
            public string JOBName
            {
                get { return ptJOBName; }
                set { ptJOBName = value; }
            }
            public string TargetShip
            {
                get { return ptTargetShip; }
                set { ptTargetShip = value; }
            }
            public string FabStart
            {
                get { return ptFabStart; }
                set { ptFabStart = value; }
            }
            public string FabDue
            {
                get { return ptFabDue; }
                set { ptFabDue = value; }
            }
            public int AddOn
            {
                get { return ptAddOn; }
                set { ptAddOn = value; }
            }
            public string ScheduleSubmitted
            {
                get { return ptScheduleSubmitted; }
                set { ptScheduleSubmitted = value; }
            }
            public string SER
            {
                get { return ptSER; }
                set { ptSER = value; }
            }
            public int SMPieces
            {
                get { return ptSMPieces; }
                set { ptSMPieces = value; }
            }
            public int CuPieces
            {
                get { return ptCuPieces; }
                set { ptCuPieces = value; }
            }
            public string Note
            {
                get { return ptNote; }
                set { ptNote = value; }
            }
            public string OrderNo
            {
                get { return ptOrderNo; }
                set { ptOrderNo = value; }
            }
            public string PartNo
            {
                get { return ptPartNo; }
                set { ptPartNo = value; }
            }
            public int PartQty
            {
                get { return ptPartQty; }
                set { ptPartQty = value; }
            }
            public int LeadTimeDays
            {
                get { return ptLeadTimeDays; }
                set { ptLeadTimeDays = value; }
            }
            public string NestID
            {
                get { return ptNestID; }
                set { ptNestID = value; }
            }
            public string NestNote
            {
                get { return ptNestNote; }
                set { ptNestNote = value; }
            }
            public string OrderFO
            {
                get { return ptOrderFO; }
                set { ptOrderFO = value; }
            }
            public string OrderLineNum
            {
                get { return ptOrderLineNum; }
                set { ptOrderLineNum = value; }
            }
            public string OrderLineSL
            {
                get { return ptOrderLineSL; }
                set { ptOrderLineSL = value; }
            }
            public string OrderLineSS
            {
                get { return ptOrderLineSS; }
                set { ptOrderLineSS = value; }
            }
            public int FABHdrId
            {
                get { return ptFABHdrId; }
                set { ptFABHdrId = value; }
            }
            public int OrderLineId
            {
                get { return ptOrderLineId; }
                set { ptOrderLineId = value; }
            }
        }
        /// <summary>
        /// Forwards all seven filter values unchanged as parameters of
        /// sp_SelectCommonHeaderRecords; all filtering, including what the release status, metal
        /// type, date mode and the two date range strings mean, happens inside the procedure. There
        /// is no catch block, so a missing config entry, a connection or query failure, a missing
        /// column or an OverflowException reaches the caller after the finally block closes the
        /// connection and reader.
        /// </summary>
        public List<CommonHeaderRecord> SelectCommonHeaderRecords(
            int pReleaseStatus,
            int pMetalType,
            string pAssyLine,
            string pQ2C,
            int pFABStDue,
            string pFabDtRng1,
            string pFabDtRng2
            )
        {
            SqlConnection cnn = null;
            SqlDataReader reader = null;
            List<CommonHeaderRecord> myCommonHeaderRecordItems = new List<CommonHeaderRecord>();
            try
            {
                string connectionString = ConfigurationManager.ConnectionStrings[dbConnectionsTring].ConnectionString;
                cnn = new SqlConnection(connectionString);
                cnn.Open();

                SqlCommand cmd = new SqlCommand("sp_SelectCommonHeaderRecords", cnn);
                cmd.CommandType = CommandType.StoredProcedure;

                // Each parameter name must match the procedure's declared parameter. The SQL type
                // is inferred from the .NET type of the value: int values go as Int and strings as
                // NVarChar, so the date range strings are converted by the server, not here.
                cmd.Parameters.Add(new SqlParameter("@pReleaseStatus", pReleaseStatus));
                cmd.Parameters.Add(new SqlParameter("@pMetalType", pMetalType));
                cmd.Parameters.Add(new SqlParameter("@pAssyLine", pAssyLine));
                cmd.Parameters.Add(new SqlParameter("@pQ2C", pQ2C));
                cmd.Parameters.Add(new SqlParameter("@pFABStDue", pFABStDue));
                cmd.Parameters.Add(new SqlParameter("@pFabDtRng1", pFabDtRng1));
                cmd.Parameters.Add(new SqlParameter("@pFabDtRng2", pFabDtRng2));
                reader = cmd.ExecuteReader();
                // Counts rows read; it becomes each record's RecordNo, so the list index and
                // RecordNo always agree (0, 1, 2, ...).
                int rec = 0;
                while (reader.Read())
                {
                    // A new struct per row means every field the loop does not set stays at its
                    // default, and nothing carries over from the previous row.
                    CommonHeaderRecord rents = new CommonHeaderRecord();
                    rents.RecordNo = rec;
                    // Text columns that are NULL arrive as empty strings, not null, because
                    // DBNull's ToString returns String.Empty.
                    rents.Line = reader["Line"].ToString();
                    rents.Q2C = reader["Q2C"].ToString();
                    rents.JOBName = reader["JOBName"].ToString();
                    rents.TargetShip = reader["TargetShip"].ToString();
                    // FabStart and FabDue are kept as text. If the columns are date types,
                    // ToString formats them with the current thread culture, so the string format
                    // depends on the machine's settings.
                    rents.FabStart = reader["FabStart"].ToString();
                    rents.FabDue = reader["FabDue"].ToString();
                    try
                    {
                        // The value is parsed as a double and not as an int, so a decimal value
                        // such as "3.75" is accepted rather than raising FormatException. ToString
                        // and double.Parse both use the current culture, so the decimal separator
                        // round-trips consistently. A NULL column gives "", which throws
                        // FormatException and leaves AddOn at 0.
                        double d = double.Parse(reader["AddOn"].ToString());
                        // The cast truncates toward zero: 3.75 becomes 3 and -0.5 becomes 0.
                        int i = (int)d;
                        rents.AddOn = i;
                    }
                    catch (System.FormatException fe)
                    {
                        // Only the message is written. The row is still added, with AddOn left at
                        // 0.
                        System.Console.WriteLine(fe.Message);
                    }
                    rents.ScheduleSubmitted = reader["ScheduleSubmitted"].ToString();
                    rents.SER = reader["SER"].ToString();
                    // int.Parse accepts only whole numbers, so a value rendered as "12.0" fails
                    // like NULL does and the count stays 0. An out-of-range value throws
                    // OverflowException, which is not caught here and ends the whole call.
                    try { rents.SMPieces = int.Parse(reader["SMPieces"].ToString()); } catch (System.FormatException fe) { System.Console.WriteLine(fe.Message); }
                    try { rents.CuPieces = int.Parse(reader["CuPieces"].ToString()); } catch (System.FormatException fe) { System.Console.WriteLine(fe.Message); }
                    // Note is read only by this method and SelectSMHeaderRecords among the
                    // non-Excel header readers.
                    rents.Note = reader["Note"].ToString();
                    // A missing or unparsable FABHdrId leaves 0, which then gets passed to any
                    // follow-up lookup made with this record.
                    try { rents.FABHdrId = int.Parse(reader["FABHdrId"].ToString()); } catch (System.FormatException fe) { System.Console.WriteLine(fe.Message); }
                    // Add stores a copy of the struct, so the list entry is independent of the
                    // local variable.
                    myCommonHeaderRecordItems.Add(rents);
                    rec++;
                }
            }
            finally
            {
                if (cnn != null) cnn.Close();
                if (reader != null) reader.Close();
            }
            return myCommonHeaderRecordItems;
        }
        /// <summary>
        /// Calls sp_SelectCommonHeaderRecordsExcel with the same seven filters and also reads the
        /// order, part, nest and order line columns. Consecutive rows that share a Q2C are
        /// collapsed into one record. As with the plain method, errors reach the caller after
        /// cleanup.
        /// </summary>
        public List<CommonHeaderRecord> SelectCommonHeaderRecordsExcel(
            int pReleaseStatus,
            int pMetalType,
            string pAssyLine,
            string pQ2C,
            int pFABStDue,
            string pFabDtRng1,
            string pFabDtRng2
            )
        {
            SqlConnection cnn = null;
            SqlDataReader reader = null;
            List<CommonHeaderRecord> myCommonHeaderRecordItems = new List<CommonHeaderRecord>();
            try
            {
                string connectionString = ConfigurationManager.ConnectionStrings[dbConnectionsTring].ConnectionString;
                cnn = new SqlConnection(connectionString);
                cnn.Open();

                SqlCommand cmd = new SqlCommand("sp_SelectCommonHeaderRecordsExcel", cnn);
                cmd.CommandType = CommandType.StoredProcedure;

                cmd.Parameters.Add(new SqlParameter("@pReleaseStatus", pReleaseStatus));
                cmd.Parameters.Add(new SqlParameter("@pMetalType", pMetalType));
                cmd.Parameters.Add(new SqlParameter("@pAssyLine", pAssyLine));
                cmd.Parameters.Add(new SqlParameter("@pQ2C", pQ2C));
                cmd.Parameters.Add(new SqlParameter("@pFABStDue", pFABStDue));
                cmd.Parameters.Add(new SqlParameter("@pFabDtRng1", pFabDtRng1));
                cmd.Parameters.Add(new SqlParameter("@pFabDtRng2", pFabDtRng2));
                reader = cmd.ExecuteReader();
                int rec = 0;
                // Q2C of the record appended most recently; it drives the merge check further
                // down.
                string prevQ2c = null;
                while (reader.Read())
                {
                    CommonHeaderRecord rents = new CommonHeaderRecord();
                    // When a row is merged instead of appended, its RecordNo and every other field
                    // are dropped; only its piece counts survive.
                    rents.RecordNo = rec;
                    rents.Line = reader["Line"].ToString();
                    rents.Q2C = reader["Q2C"].ToString();
                    rents.JOBName = reader["JOBName"].ToString();
                    rents.TargetShip = reader["TargetShip"].ToString();
                    rents.FabStart = reader["FabStart"].ToString();
                    rents.FabDue = reader["FabDue"].ToString();
                    try
                    {
                        double d = double.Parse(reader["AddOn"].ToString());
                        int i = (int)d;
                        rents.AddOn = i;
                    }
                    catch (System.FormatException fe)
                    {
                        System.Console.WriteLine(fe.Message);
                    }
                    rents.ScheduleSubmitted = reader["ScheduleSubmitted"].ToString();
                    rents.SER = reader["SER"].ToString();
                    try { rents.SMPieces = int.Parse(reader["SMPieces"].ToString()); } catch (System.FormatException fe) { System.Console.WriteLine(fe.Message); }
                    try { rents.CuPieces = int.Parse(reader["CuPieces"].ToString()); } catch (System.FormatException fe) { System.Console.WriteLine(fe.Message); }
                    rents.Note = reader["Note"].ToString();
                    // These order-level fields come from each row, but for a merged Q2C group only
                    // the first row's values are kept.
                    rents.OrderNo = reader["OrderNo"].ToString();
                    rents.PartNo = reader["PartNo"].ToString();
                    // PartQty and LeadTimeDays follow the same parse rule as the counts: NULL or
                    // non-integer text leaves 0, and the message goes to the console.
                    try { rents.PartQty = int.Parse(reader["PartQty"].ToString()); } catch (System.FormatException fe) { System.Console.WriteLine(fe.Message); }
                    try { rents.LeadTimeDays = int.Parse(reader["LeadTimeDays"].ToString()); } catch (System.FormatException fe) { System.Console.WriteLine(fe.Message); }
                    rents.NestID = reader["NestID"].ToString();
                    rents.NestNote = reader["NestNote"].ToString();
                    rents.OrderFO = reader["OrderFO"].ToString();
                    rents.OrderLineNum = reader["OrderLineNum"].ToString();
                    rents.OrderLineSL = reader["OrderLineSL"].ToString();
                    rents.OrderLineSS = reader["OrderLineSS"].ToString();
                    try { rents.FABHdrId = int.Parse(reader["FABHdrId"].ToString()); } catch (System.FormatException fe) { System.Console.WriteLine(fe.Message); }
                    // OrderLineId is read like FABHdrId; on a merged row it is dropped along with
                    // the rest of the row.
                    try { rents.OrderLineId = int.Parse(reader["OrderLineId"].ToString()); } catch (System.FormatException fe) { System.Console.WriteLine(fe.Message); }
                    // A row whose Q2C equals prevQ2c is not added as a new record; its CuPieces
                    // and SMPieces are folded into the record added last. prevQ2c starts as null
                    // and is set to the Q2C of each record that is appended.
                    if (prevQ2c != rents.Q2C)
                    {
                        // Because prevQ2c starts as null and every Q2C read through ToString is a
                        // string, the first row is always appended, so the else branch never reads
                        // from an empty list.
                        myCommonHeaderRecordItems.Add(rents);
                        prevQ2c = rents.Q2C;
                        // rec advances only on append, so RecordNo stays dense. Rows A, A, B give
                        // records A with RecordNo 0 and B with RecordNo 1.
                        rec++;
                    }
                    else
                    {
                        // ElementAt returns a copy of the struct. Changing rent does not touch the
                        // list entry, which is why the entry is removed and the changed copy added
                        // back below.
                        CommonHeaderRecord rent = myCommonHeaderRecordItems.ElementAt(myCommonHeaderRecordItems.Count - 1);
                        // Worked example: rows with Q2C A (Cu 2, SM 3), then A (Cu 1, SM 4), then
                        // B (Cu 5, SM 0) give A with Cu 3 and SM 7, followed by B with Cu 5 and SM
                        // 0. Only neighbouring rows merge: A, B, A yields three records. Grouping
                        // therefore depends on the procedure's row order.
                        rent.CuPieces += rents.CuPieces;
                        rent.SMPieces += rents.SMPieces;
                        // Removing and re-adding the last element keeps the list order and the
                        // merged record's RecordNo; only its two counts change.
                        myCommonHeaderRecordItems.RemoveAt(myCommonHeaderRecordItems.Count - 1);
                        myCommonHeaderRecordItems.Add(rent);
                    }
                }
            }
            finally
            {
                if (cnn != null) cnn.Close();
                if (reader != null) reader.Close();
            }
            return myCommonHeaderRecordItems;
        }

        /// <summary>
        /// Row shape for the sheet metal header lists. In place of SMPieces and CuPieces it carries
        /// Pieces, UniqueParts, NotNested and ProgQ. The plain reader fills the header fields plus
        /// Note and FABHdrId; the Excel reader adds the order, part, nest and order line fields.
        /// </summary>
        public struct SMHeaderRecord
        {
            private int ptRecordNo;
            private string ptLine;
            private string ptQ2C;
            private string ptJOBName;
            private string ptTargetShip;
            private string ptFabStart;
            private string ptFabDue;
            private int ptAddOn;
            private string ptScheduleSubmitted;
            private string ptSER;
            /// <summary>
            /// Piece count parsed from the Pieces column. Like the other counts, it stays 0 when
            /// the column is NULL or not a whole number.
            /// </summary>
            private int ptPieces;
            private int ptUniqueParts;
            /// <summary>
            /// Parsed from the NotNested column. The same int.Parse rule applies: fractional or
            /// empty text leaves 0.
            /// </summary>
            private int ptNotNested;
            /// <summary>
            /// Parsed from the ProgQ column, with the same parse rule as the other counts.
            /// </summary>
            private int ptProgQ;
            private string ptNote;
            private string ptOrderNo;
            private string ptPartNo;
            private int ptPartQty;
            private int ptLeadTimeDays;
            private string ptNestID;
            private string ptNestNote;
            private string ptOrderFO;
            private string ptOrderLineNum;
            private string ptOrderLineSL;
            private string ptOrderLineSS;
            private int ptFABHdrId;
            private int ptOrderLineId;

            public int RecordNo
            {
                get { return ptRecordNo; }
                set { ptRecordNo = value; }
            }
            public string Line
            {
                get { return ptLine; }
                set { ptLine = value; }
            }
            public string Q2C
            {
                get { return ptQ2C; }
                set { ptQ2C = value; }
            }
            public string JOBName
            {
                get { return ptJOBName; }
                set { ptJOBName = value; }
            }
            public string TargetShip
            {
                get { return ptTargetShip; }
                set { ptTargetShip = value; }
            }
            public string FabStart
            {
                get { return ptFabStart; }
                set { ptFabStart = value; }
            }
            public string FabDue
            {
                get { return ptFabDue; }
                set { ptFabDue = value; }
            }
            public int AddOn
            {
                get { return ptAddOn; }
                set { ptAddOn = value; }
            }
            public string ScheduleSubmitted
            {
                get { return ptScheduleSubmitted; }
                set { ptScheduleSubmitted = value; }
            }
            public string SER
            {
                get { return ptSER; }
                set { ptSER = value; }
            }
            public int Pieces
            {
                get { return ptPieces; }
                set { ptPieces = value; }
            }
            public int UniqueParts
            {
                get { return ptUniqueParts; }
                set { ptUniqueParts = value; }
            }
            public int NotNested
            {
                get { return ptNotNested; }
                set { ptNotNested = value; }
            }
            public int ProgQ
            {
                get { return ptProgQ; }
                set { ptProgQ = value; }
            }
            public string Note
            {
                get { return ptNote; }
                set { ptNote = value; }
            }
            public string OrderNo
            {
                get { return ptOrderNo; }
                set { ptOrderNo = value; }
            }
            public string PartNo
            {
                get { return ptPartNo; }
                set { ptPartNo = value; }
            }
            public int PartQty
            {
                get { return ptPartQty; }
                set { ptPartQty = value; }
            }
            public int LeadTimeDays
            {
                get { return ptLeadTimeDays; }
                set { ptLeadTimeDays = value; }
            }
            public string NestID
            {
                get { return ptNestID; }
                set { ptNestID = value; }
            }
            public string NestNote
            {
                get { return ptNestNote; }
                set { ptNestNote = value; }
            }
            public string OrderFO
            {
                get { return ptOrderFO; }
                set { ptOrderFO = value; }
            }
            public string OrderLineNum
            {
                get { return ptOrderLineNum; }
                set { ptOrderLineNum = value; }
            }
            public string OrderLineSL
            {
                get { return ptOrderLineSL; }
                set { ptOrderLineSL = value; }
            }
            public string OrderLineSS
            {
                get { return ptOrderLineSS; }
                set { ptOrderLineSS = value; }
            }
            public int FABHdrId
            {
                get { return ptFABHdrId; }
                set { ptFABHdrId = value; }
            }
            public int OrderLineId
            {
                get { return ptOrderLineId; }
                set { ptOrderLineId = value; }
            }
        }
        /// <summary>
        /// Forwards the seven filters to sp_SelectSMHeaderRecords and maps one record per row with
        /// no merging, so the same Q2C can appear more than once if the procedure returns it so.
        /// Exceptions other than the caught FormatExceptions reach the caller after the connection
        /// and reader are closed.
        /// </summary>
        public List<SMHeaderRecord> SelectSMHeaderRecords(
            int pReleaseStatus,
            int pMetalType,
            string pAssyLine,
            string pQ2C,
            int pFABStDue,
            string pFabDtRng1,
            string pFabDtRng2
            )
        {
            SqlConnection cnn = null;
            SqlDataReader reader = null;
            List<SMHeaderRecord> mySMHeaderRecordItems = new List<SMHeaderRecord>();
            try
            {
                string connectionString = ConfigurationManager.ConnectionStrings[dbConnectionsTring].ConnectionString;
                cnn = new SqlConnection(connectionString);
                cnn.Open();

                SqlCommand cmd = new SqlCommand("sp_SelectSMHeaderRecords", cnn);
                cmd.CommandType = CommandType.StoredProcedure;

                // Same parameter set and order as the other header readers, so one set of UI
                // filter values can be passed to any of them.
                cmd.Parameters.Add(new SqlParameter("@pReleaseStatus", pReleaseStatus));
                cmd.Parameters.Add(new SqlParameter("@pMetalType", pMetalType));
                cmd.Parameters.Add(new SqlParameter("@pAssyLine", pAssyLine));
                cmd.Parameters.Add(new SqlParameter("@pQ2C", pQ2C));
                cmd.Parameters.Add(new SqlParameter("@pFABStDue", pFABStDue));
                cmd.Parameters.Add(new SqlParameter("@pFabDtRng1", pFabDtRng1));
                cmd.Parameters.Add(new SqlParameter("@pFabDtRng2", pFabDtRng2));
                reader = cmd.ExecuteReader();
                // RecordNo here is simply the row index, starting at 0.
                int rec = 0;
                while (reader.Read())
                {
                    SMHeaderRecord rents = new SMHeaderRecord();
                    rents.RecordNo = rec;
                    rents.Line = reader["Line"].ToString();
                    rents.Q2C = reader["Q2C"].ToString();
                    rents.JOBName = reader["JOBName"].ToString();
                    rents.TargetShip = reader["TargetShip"].ToString();
                    rents.FabStart = reader["FabStart"].ToString();
                    rents.FabDue = reader["FabDue"].ToString();
                    try
                    {
                        // Same AddOn handling as the common records: double parse, truncation
                        // toward zero, and 0 when NULL or unparsable.
                        double d = double.Parse(reader["AddOn"].ToString());
                        int i = (int)d;
                        rents.AddOn = i;
                    }
                    catch (System.FormatException fe)
                    {
                        System.Console.WriteLine(fe.Message);
                    }
                    rents.ScheduleSubmitted = reader["ScheduleSubmitted"].ToString();
                    rents.SER = reader["SER"].ToString();
                    // Each count is parsed on its own, so one bad column leaves only that field at
                    // 0 and the rest of the row is still filled.
                    try { rents.Pieces = int.Parse(reader["Pieces"].ToString()); } catch (System.FormatException fe) { System.Console.WriteLine(fe.Message); }
                    try { rents.UniqueParts = int.Parse(reader["UniqueParts"].ToString()); } catch (System.FormatException fe) { System.Console.WriteLine(fe.Message); }
                    try { rents.NotNested = int.Parse(reader["NotNested"].ToString()); } catch (System.FormatException fe) { System.Console.WriteLine(fe.Message); }
                    // An OverflowException from any of these int.Parse calls is not caught and
                    // abandons the whole result, not just the row.
                    try { rents.ProgQ = int.Parse(reader["ProgQ"].ToString()); } catch (System.FormatException fe) { System.Console.WriteLine(fe.Message); }
                    // Note is read here, unlike in the Cu and IB plain readers, where it stays
                    // null.
                    rents.Note = reader["Note"].ToString();
                    try { rents.FABHdrId = int.Parse(reader["FABHdrId"].ToString()); } catch (System.FormatException fe) { System.Console.WriteLine(fe.Message); }
                    // Appended unconditionally; unlike the common Excel reader, nothing is merged
                    // by Q2C.
                    mySMHeaderRecordItems.Add(rents);
                    rec++;
                }
            }
            finally
            {
                if (cnn != null) cnn.Close();
                if (reader != null) reader.Close();
            }
            return mySMHeaderRecordItems;
        }
        /// <summary>
        /// Calls sp_SelectSMHeaderRecordsExcel with the same filters and fills every SMHeaderRecord
        /// field, one record per row. Rows sharing a Q2C stay separate records, each with its own
        /// order, part and nest details.
        /// </summary>
        public List<SMHeaderRecord> SelectSMHeaderRecordsExcel(
            int pReleaseStatus,
            int pMetalType,
            string pAssyLine,
            string pQ2C,
            int pFABStDue,
            string pFabDtRng1,
            string pFabDtRng2
            )
        {
            SqlConnection cnn = null;
            SqlDataReader reader = null;
            List<SMHeaderRecord> mySMHeaderRecordItems = new List<SMHeaderRecord>();
            try
            {
                string connectionString = ConfigurationManager.ConnectionStrings[dbConnectionsTring].ConnectionString;
                cnn = new SqlConnection(connectionString);
                cnn.Open();

                SqlCommand cmd = new SqlCommand("sp_SelectSMHeaderRecordsExcel", cnn);
                cmd.CommandType = CommandType.StoredProcedure;

                cmd.Parameters.Add(new SqlParameter("@pReleaseStatus", pReleaseStatus));
                cmd.Parameters.Add(new SqlParameter("@pMetalType", pMetalType));
                cmd.Parameters.Add(new SqlParameter("@pAssyLine", pAssyLine));
                cmd.Parameters.Add(new SqlParameter("@pQ2C", pQ2C));
                cmd.Parameters.Add(new SqlParameter("@pFABStDue", pFABStDue));
                cmd.Parameters.Add(new SqlParameter("@pFabDtRng1", pFabDtRng1));
                cmd.Parameters.Add(new SqlParameter("@pFabDtRng2", pFabDtRng2));
                reader = cmd.ExecuteReader();
                // RecordNo counts every row, because no row is merged here.
                int rec = 0;
                while (reader.Read())
                {
                    SMHeaderRecord rents = new SMHeaderRecord();
                    rents.RecordNo = rec;
                    rents.Line = reader["Line"].ToString();
                    rents.Q2C = reader["Q2C"].ToString();
                    rents.JOBName = reader["JOBName"].ToString();
                    rents.TargetShip = reader["TargetShip"].ToString();
                    rents.FabStart = reader["FabStart"].ToString();
                    rents.FabDue = reader["FabDue"].ToString();
                    try
                    {
                        double d = double.Parse(reader["AddOn"].ToString());
                        int i = (int)d;
                        rents.AddOn = i;
                    }
                    catch (System.FormatException fe)
                    {
                        System.Console.WriteLine(fe.Message);
                    }
                    rents.ScheduleSubmitted = reader["ScheduleSubmitted"].ToString();
                    rents.SER = reader["SER"].ToString();
                    try { rents.Pieces = int.Parse(reader["Pieces"].ToString()); } catch (System.FormatException fe) { System.Console.WriteLine(fe.Message); }
                    try { rents.UniqueParts = int.Parse(reader["UniqueParts"].ToString()); } catch (System.FormatException fe) { System.Console.WriteLine(fe.Message); }
                    try { rents.NotNested = int.Parse(reader["NotNested"].ToString()); } catch (System.FormatException fe) { System.Console.WriteLine(fe.Message); }
                    try { rents.ProgQ = int.Parse(reader["ProgQ"].ToString()); } catch (System.FormatException fe) { System.Console.WriteLine(fe.Message); }
                    // Order and part columns are read here but not in the plain SM reader, where
                    // they stay null.
                    rents.OrderNo = reader["OrderNo"].ToString();
                    rents.PartNo = reader["PartNo"].ToString();
                    // The order of these assignments does not matter, since each writes a
                    // different field of the fresh struct.
                    rents.Note = reader["Note"].ToString();
                    // PartQty and LeadTimeDays are 0 whenever their column is NULL or not a whole
                    // number.
                    try { rents.PartQty = int.Parse(reader["PartQty"].ToString()); } catch (System.FormatException fe) { System.Console.WriteLine(fe.Message); }
                    try { rents.LeadTimeDays = int.Parse(reader["LeadTimeDays"].ToString()); } catch (System.FormatException fe) { System.Console.WriteLine(fe.Message); }
                    rents.NestID = reader["NestID"].ToString();
                    rents.NestNote = reader["NestNote"].ToString();
                    rents.OrderFO = reader["OrderFO"].ToString();
                    rents.OrderLineNum = reader["OrderLineNum"].ToString();
                    rents.OrderLineSL = reader["OrderLineSL"].ToString();
                    rents.OrderLineSS = reader["OrderLineSS"].ToString();
                    try { rents.FABHdrId = int.Parse(reader["FABHdrId"].ToString()); } catch (System.FormatException fe) { System.Console.WriteLine(fe.Message); }
                    // OrderLineId is parsed like the other integer ids; a NULL column leaves 0.
                    try { rents.OrderLineId = int.Parse(reader["OrderLineId"].ToString()); } catch (System.FormatException fe) { System.Console.WriteLine(fe.Message); }
                    // One record per database row, including rows that repeat a Q2C.
                    mySMHeaderRecordItems.Add(rents);
                    rec++;
                }
            }
            finally
            {
                if (cnn != null) cnn.Close();
                if (reader != null) reader.Close();
            }
            return mySMHeaderRecordItems;
        }

        /// <summary>
        /// Row shape for the copper header lists. It has the IB fields plus two text fields, RCV
        /// and MRP. Neither Cu reader sets Note, so Note is always null in records they return. The
        /// plain reader leaves the order, part and nest fields at their defaults too.
        /// </summary>
        public struct CuHeaderRecord
        {
            private int ptRecordNo;
            private string ptLine;
            private string ptQ2C;
            private string ptJOBName;
            private string ptTargetShip;
            private string ptFabStart;
            private string ptFabDue;
            private int ptAddOn;
            private string ptScheduleSubmitted;
            private string ptSER;
            private int ptPieces;
            private int ptUniqueParts;
            private string ptNote;
            private string ptOrderNo;
            private string ptPartNo;
            private int ptPartQty;
            private int ptLeadTimeDays;
            private string ptNestID;
            private string ptNestNote;
            private string ptOrderFO;
            private string ptOrderLineNum;
            private string ptOrderLineSL;
            private string ptOrderLineSS;
            private int ptFABHdrId;
            private int ptOrderLineId;
            /// <summary>
            /// Text read from the RCV column as is, with NULL becoming an empty string.
            /// UpdateCuRCVFolder below takes the FABHdrId of the header whose RCV state is changed
            /// through sp_UpdateCuRCVFolder.
            /// </summary>
            private string ptRCV;
            /// <summary>
            /// Text read from the MRP column, with NULL becoming an empty string. It relates to
            /// UpdateCuMRPFolder in the same way RCV relates to UpdateCuRCVFolder.
            /// </summary>
            private string ptMRP;

            public int RecordNo
            {
                get { return ptRecordNo; }
                set { ptRecordNo = value; }
            }
            public string Line
            {
                get { return ptLine; }
                set { ptLine = value; }
            }
            public string Q2C
            {
                get { return ptQ2C; }
                set { ptQ2C = value; }
            }
            public string JOBName
            {
                get { return ptJOBName; }
                set { ptJOBName = value; }
            }
            public string TargetShip
            {
                get { return ptTargetShip; }
                set { ptTargetShip = value; }
            }
            public string FabStart
            {
                get { return ptFabStart; }
                set { ptFabStart = value; }
            }
            public string FabDue
            {
                get { return ptFabDue; }
                set { ptFabDue = value; }
            }
            public int AddOn
            {
                get { return ptAddOn; }
                set { ptAddOn = value; }
            }
            public string ScheduleSubmitted
            {
                get { return ptScheduleSubmitted; }
                set { ptScheduleSubmitted = value; }
            }
            public string SER
            {
                get { return ptSER; }
                set { ptSER = value; }
            }
            public int Pieces
            {
                get { return ptPieces; }
                set { ptPieces = value; }
            }
            public int UniqueParts
            {
                get { return ptUniqueParts; }
                set { ptUniqueParts = value; }
            }
            public string Note
            {
                get { return ptNote; }
                set { ptNote = value; }
            }
            public string OrderNo
            {
                get { return ptOrderNo; }
                set { ptOrderNo = value; }
            }
            public string PartNo
            {
                get { return ptPartNo; }
                set { ptPartNo = value; }
            }
            public int PartQty
            {
                get { return ptPartQty; }
                set { ptPartQty = value; }
            }
            public int LeadTimeDays
            {
                get { return ptLeadTimeDays; }
                set { ptLeadTimeDays = value; }
            }
            public string NestID
            {
                get { return ptNestID; }
                set { ptNestID = value; }
            }
            public string NestNote
            {
                get { return ptNestNote; }
                set { ptNestNote = value; }
            }
            public string OrderFO
            {
                get { return ptOrderFO; }
                set { ptOrderFO = value; }
            }
            public string OrderLineNum
            {
                get { return ptOrderLineNum; }
                set { ptOrderLineNum = value; }
            }
            public string OrderLineSL
            {
                get { return ptOrderLineSL; }
                set { ptOrderLineSL = value; }
            }
            public string OrderLineSS
            {
                get { return ptOrderLineSS; }
                set { ptOrderLineSS = value; }
            }
            public int FABHdrId
            {
                get { return ptFABHdrId; }
                set { ptFABHdrId = value; }
            }
            public int OrderLineId
            {
                get { return ptOrderLineId; }
                set { ptOrderLineId = value; }
            }
            public string RCV
            {
                get { return ptRCV; }
                set { ptRCV = value; }
            }
            public string MRP
            {
                get { return ptMRP; }
                set { ptMRP = value; }
            }
        }
        /// <summary>
        /// Forwards the seven filters to sp_SelectCuHeaderRecords and maps one CuHeaderRecord per
        /// row, including RCV and MRP. Note and the order-level fields are not read, so they stay
        /// null or 0. Errors other than the caught FormatExceptions reach the caller after cleanup.
        /// </summary>
        public List<CuHeaderRecord> SelectCuHeaderRecords(
            int pReleaseStatus,
            int pMetalType,
            string pAssyLine,
            string pQ2C,
            int pFABStDue,
            string pFabDtRng1,
            string pFabDtRng2
            )
        {
            SqlConnection cnn = null;
            SqlDataReader reader = null;
            List<CuHeaderRecord> myCuHeaderRecordItems = new List<CuHeaderRecord>();
            try
            {
                string connectionString = ConfigurationManager.ConnectionStrings[dbConnectionsTring].ConnectionString;
                cnn = new SqlConnection(connectionString);
                cnn.Open();

                SqlCommand cmd = new SqlCommand("sp_SelectCuHeaderRecords", cnn);
                cmd.CommandType = CommandType.StoredProcedure;

                cmd.Parameters.Add(new SqlParameter("@pReleaseStatus", pReleaseStatus));
                cmd.Parameters.Add(new SqlParameter("@pMetalType", pMetalType));
                cmd.Parameters.Add(new SqlParameter("@pAssyLine", pAssyLine));
                cmd.Parameters.Add(new SqlParameter("@pQ2C", pQ2C));
                cmd.Parameters.Add(new SqlParameter("@pFABStDue", pFABStDue));
                cmd.Parameters.Add(new SqlParameter("@pFabDtRng1", pFabDtRng1));
                cmd.Parameters.Add(new SqlParameter("@pFabDtRng2", pFabDtRng2));
                reader = cmd.ExecuteReader();
                // RecordNo equals the row's index in the returned list.
                int rec = 0;
                while (reader.Read())
                {
                    CuHeaderRecord rents = new CuHeaderRecord();
                    rents.RecordNo = rec;
                    rents.Line = reader["Line"].ToString();
                    rents.Q2C = reader["Q2C"].ToString();
                    rents.JOBName = reader["JOBName"].ToString();
                    rents.TargetShip = reader["TargetShip"].ToString();
                    rents.FabStart = reader["FabStart"].ToString();
                    rents.FabDue = reader["FabDue"].ToString();
                    try
                    {
                        // Same AddOn rule as the other header readers: truncated toward zero, and
                        // 0 when missing or unparsable.
                        double d = double.Parse(reader["AddOn"].ToString());
                        int i = (int)d;
                        rents.AddOn = i;
                    }
                    catch (System.FormatException fe)
                    {
                        System.Console.WriteLine(fe.Message);
                    }
                    rents.ScheduleSubmitted = reader["ScheduleSubmitted"].ToString();
                    rents.SER = reader["SER"].ToString();
                    // Pieces and UniqueParts are 0 when NULL or not whole numbers. An out-of-range
                    // value throws OverflowException and ends the call.
                    try { rents.Pieces = int.Parse(reader["Pieces"].ToString()); } catch (System.FormatException fe) { System.Console.WriteLine(fe.Message); }
                    try { rents.UniqueParts = int.Parse(reader["UniqueParts"].ToString()); } catch (System.FormatException fe) { System.Console.WriteLine(fe.Message); }
                    try { rents.FABHdrId = int.Parse(reader["FABHdrId"].ToString()); } catch (System.FormatException fe) { System.Console.WriteLine(fe.Message); }
                    // RCV and MRP are read last. A procedure that omits either column makes the
                    // indexer throw IndexOutOfRangeException, which no catch here handles.
                    rents.RCV = reader["RCV"].ToString();
                    rents.MRP = reader["MRP"].ToString();
                    myCuHeaderRecordItems.Add(rents);
                    rec++;
                }
            }
            finally
            {
                if (cnn != null) cnn.Close();
                if (reader != null) reader.Close();
            }
            return myCuHeaderRecordItems;
        }
        /// <summary>
        /// Calls sp_SelectCuHeaderRecordsExcel with the same filters and fills every CuHeaderRecord
        /// field except Note, one record per row with no merging.
        /// </summary>
        public List<CuHeaderRecord> SelectCuHeaderRecordsExcel(
            int pReleaseStatus,
            int pMetalType,
            string pAssyLine,
            string pQ2C,
            int pFABStDue,
            string pFabDtRng1,
            string pFabDtRng2
            )
        {
            SqlConnection cnn = null;
            SqlDataReader reader = null;
            List<CuHeaderRecord> myCuHeaderRecordItems = new List<CuHeaderRecord>();
            try
            {
                string connectionString = ConfigurationManager.ConnectionStrings[dbConnectionsTring].ConnectionString;
                cnn = new SqlConnection(connectionString);
                cnn.Open();

                SqlCommand cmd = new SqlCommand("sp_SelectCuHeaderRecordsExcel", cnn);
                cmd.CommandType = CommandType.StoredProcedure;

                cmd.Parameters.Add(new SqlParameter("@pReleaseStatus", pReleaseStatus));
                cmd.Parameters.Add(new SqlParameter("@pMetalType", pMetalType));
                cmd.Parameters.Add(new SqlParameter("@pAssyLine", pAssyLine));
                cmd.Parameters.Add(new SqlParameter("@pQ2C", pQ2C));
                cmd.Parameters.Add(new SqlParameter("@pFABStDue", pFABStDue));
                cmd.Parameters.Add(new SqlParameter("@pFabDtRng1", pFabDtRng1));
                cmd.Parameters.Add(new SqlParameter("@pFabDtRng2", pFabDtRng2));
                reader = cmd.ExecuteReader();
                // RecordNo is the plain row index because every row is appended.
                int rec = 0;
                while (reader.Read())
                {
                    CuHeaderRecord rents = new CuHeaderRecord();
                    rents.RecordNo = rec;
                    rents.Line = reader["Line"].ToString();
                    rents.Q2C = reader["Q2C"].ToString();
                    rents.JOBName = reader["JOBName"].ToString();
                    rents.TargetShip = reader["TargetShip"].ToString();
                    rents.FabStart = reader["FabStart"].ToString();
                    rents.FabDue = reader["FabDue"].ToString();
                    try
                    {
                        double d = double.Parse(reader["AddOn"].ToString());
                        int i = (int)d;
                        rents.AddOn = i;
                    }
                    catch (System.FormatException fe)
                    {
                        System.Console.WriteLine(fe.Message);
                    }
                    rents.ScheduleSubmitted = reader["ScheduleSubmitted"].ToString();
                    rents.SER = reader["SER"].ToString();
                    try { rents.Pieces = int.Parse(reader["Pieces"].ToString()); } catch (System.FormatException fe) { System.Console.WriteLine(fe.Message); }
                    try { rents.UniqueParts = int.Parse(reader["UniqueParts"].ToString()); } catch (System.FormatException fe) { System.Console.WriteLine(fe.Message); }
                    // The order, part and nest fields are filled only in this Excel variant among
                    // the Cu readers.
                    rents.OrderNo = reader["OrderNo"].ToString();
                    rents.PartNo = reader["PartNo"].ToString();
                    try { rents.PartQty = int.Parse(reader["PartQty"].ToString()); } catch (System.FormatException fe) { System.Console.WriteLine(fe.Message); }
                    try { rents.LeadTimeDays = int.Parse(reader["LeadTimeDays"].ToString()); } catch (System.FormatException fe) { System.Console.WriteLine(fe.Message); }
                    rents.NestID = reader["NestID"].ToString();
                    rents.NestNote = reader["NestNote"].ToString();
                    rents.OrderFO = reader["OrderFO"].ToString();
                    rents.OrderLineNum = reader["OrderLineNum"].ToString();
                    rents.OrderLineSL = reader["OrderLineSL"].ToString();
                    rents.OrderLineSS = reader["OrderLineSS"].ToString();
                    // FABHdrId and OrderLineId are parsed separately, so a bad value in one leaves
                    // only that one at 0.
                    try { rents.FABHdrId = int.Parse(reader["FABHdrId"].ToString()); } catch (System.FormatException fe) { System.Console.WriteLine(fe.Message); }
                    try { rents.OrderLineId = int.Parse(reader["OrderLineId"].ToString()); } catch (System.FormatException fe) { System.Console.WriteLine(fe.Message); }
                    // RCV and MRP are read in both Cu readers, so these flags are available with
                    // or without the order detail.
                    rents.RCV = reader["RCV"].ToString();
                    rents.MRP = reader["MRP"].ToString();
                    myCuHeaderRecordItems.Add(rents);
                    rec++;
                }
            }
            finally
            {
                if (cnn != null) cnn.Close();
                if (reader != null) reader.Close();
            }
            return myCuHeaderRecordItems;
        }

        /// <summary>
        /// Row shape for the IB header lists. It has the same fields as CuHeaderRecord without RCV
        /// and MRP. Being a separate struct, its lists cannot be passed where a List of
        /// CuHeaderRecord is expected even though most fields match.
        /// </summary>
        public struct IBHeaderRecord
        {
            private int ptRecordNo;
            private string ptLine;
            private string ptQ2C;
            private string ptJOBName;
            private string ptTargetShip;
            private string ptFabStart;
            private string ptFabDue;
            private int ptAddOn;
            private string ptScheduleSubmitted;
            private string ptSER;
            /// <summary>
            /// Piece count parsed from the Pieces column; it stays 0 when the column is NULL or not
            /// a whole number.
            /// </summary>
            private int ptPieces;
            private int ptUniqueParts;
            private string ptNote;
            private string ptOrderNo;
            private string ptPartNo;
            private int ptPartQty;
            private int ptLeadTimeDays;
            private string ptNestID;
            private string ptNestNote;
            private string ptOrderFO;
            private string ptOrderLineNum;
            private string ptOrderLineSL;
            private string ptOrderLineSS;
            private int ptFABHdrId;
            private int ptOrderLineId;

            public int RecordNo
            {
                get { return ptRecordNo; }
                set { ptRecordNo = value; }
            }
            public string Line
            {
                get { return ptLine; }
                set { ptLine = value; }
            }
            public string Q2C
            {
                get { return ptQ2C; }
                set { ptQ2C = value; }
            }
            public string JOBName
            {
                get { return ptJOBName; }
                set { ptJOBName = value; }
            }
            public string TargetShip
            {
                get { return ptTargetShip; }
                set { ptTargetShip = value; }
            }
            public string FabStart
            {
                get { return ptFabStart; }
                set { ptFabStart = value; }
            }
            public string FabDue
            {
                get { return ptFabDue; }
                set { ptFabDue = value; }
            }
            public int AddOn
            {
                get { return ptAddOn; }
                set { ptAddOn = value; }
            }
            public string ScheduleSubmitted
            {
                get { return ptScheduleSubmitted; }
                set { ptScheduleSubmitted = value; }
            }
            public string SER
            {
                get { return ptSER; }
                set { ptSER = value; }
            }
            public int Pieces
            {
                get { return ptPieces; }
                set { ptPieces = value; }
            }
            public int UniqueParts
            {
                get { return ptUniqueParts; }
                set { ptUniqueParts = value; }
            }
            public string Note
            {
                get { return ptNote; }
                set { ptNote = value; }
            }
            public string OrderNo
            {
                get { return ptOrderNo; }
                set { ptOrderNo = value; }
            }
            public string PartNo
            {
                get { return ptPartNo; }
                set { ptPartNo = value; }
            }
            public int PartQty
            {
                get { return ptPartQty; }
                set { ptPartQty = value; }
            }
            public int LeadTimeDays
            {
                get { return ptLeadTimeDays; }
                set { ptLeadTimeDays = value; }
            }
            public string NestID
            {
                get { return ptNestID; }
                set { ptNestID = value; }
            }
            public string NestNote
            {
                get { return ptNestNote; }
                set { ptNestNote = value; }
            }
            public string OrderFO
            {
                get { return ptOrderFO; }
                set { ptOrderFO = value; }
            }
            public string OrderLineNum
            {
                get { return ptOrderLineNum; }
                set { ptOrderLineNum = value; }
            }
            public string OrderLineSL
            {
                get { return ptOrderLineSL; }
                set { ptOrderLineSL = value; }
            }
            public string OrderLineSS
            {
                get { return ptOrderLineSS; }
                set { ptOrderLineSS = value; }
            }
            public int FABHdrId
            {
                get { return ptFABHdrId; }
                set { ptFABHdrId = value; }
            }
            public int OrderLineId
            {
                get { return ptOrderLineId; }
                set { ptOrderLineId = value; }
            }
        }
        /// <summary>
        /// Forwards the seven filters to sp_SelectIBHeaderRecords and maps one record per row. Note
        /// and the order-level fields stay null or 0 because they are not read. Errors other than
        /// the caught FormatExceptions reach the caller.
        /// </summary>
        public List<IBHeaderRecord> SelectIBHeaderRecords(
            int pReleaseStatus,
            int pMetalType,
            string pAssyLine,
            string pQ2C,
            int pFABStDue,
            string pFabDtRng1,
            string pFabDtRng2
            )
        {
            SqlConnection cnn = null;
            SqlDataReader reader = null;
            List<IBHeaderRecord> myIBHeaderRecordItems = new List<IBHeaderRecord>();
            try
            {
                string connectionString = ConfigurationManager.ConnectionStrings[dbConnectionsTring].ConnectionString;
                cnn = new SqlConnection(connectionString);
                cnn.Open();

                SqlCommand cmd = new SqlCommand("sp_SelectIBHeaderRecords", cnn);
                cmd.CommandType = CommandType.StoredProcedure;

                cmd.Parameters.Add(new SqlParameter("@pReleaseStatus", pReleaseStatus));
                cmd.Parameters.Add(new SqlParameter("@pMetalType", pMetalType));
                cmd.Parameters.Add(new SqlParameter("@pAssyLine", pAssyLine));
                cmd.Parameters.Add(new SqlParameter("@pQ2C", pQ2C));
                cmd.Parameters.Add(new SqlParameter("@pFABStDue", pFABStDue));
                cmd.Parameters.Add(new SqlParameter("@pFabDtRng1", pFabDtRng1));
                cmd.Parameters.Add(new SqlParameter("@pFabDtRng2", pFabDtRng2));
                reader = cmd.ExecuteReader();
                // RecordNo matches the record's list index.
                int rec = 0;
                while (reader.Read())
                {
                    IBHeaderRecord rents = new IBHeaderRecord();
                    rents.RecordNo = rec;
                    rents.Line = reader["Line"].ToString();
                    rents.Q2C = reader["Q2C"].ToString();
                    rents.JOBName = reader["JOBName"].ToString();
                    rents.TargetShip = reader["TargetShip"].ToString();
                    rents.FabStart = reader["FabStart"].ToString();
                    rents.FabDue = reader["FabDue"].ToString();
                    try
                    {
                        // AddOn keeps only the integer part, for example 2.9 becomes 2, and stays
                        // 0 on NULL.
                        double d = double.Parse(reader["AddOn"].ToString());
                        int i = (int)d;
                        rents.AddOn = i;
                    }
                    catch (System.FormatException fe)
                    {
                        System.Console.WriteLine(fe.Message);
                    }
                    rents.ScheduleSubmitted = reader["ScheduleSubmitted"].ToString();
                    rents.SER = reader["SER"].ToString();
                    // Each integer column is parsed in its own try, so a bad Pieces value does not
                    // stop UniqueParts or FABHdrId from being read.
                    try { rents.Pieces = int.Parse(reader["Pieces"].ToString()); } catch (System.FormatException fe) { System.Console.WriteLine(fe.Message); }
                    try { rents.UniqueParts = int.Parse(reader["UniqueParts"].ToString()); } catch (System.FormatException fe) { System.Console.WriteLine(fe.Message); }
                    try { rents.FABHdrId = int.Parse(reader["FABHdrId"].ToString()); } catch (System.FormatException fe) { System.Console.WriteLine(fe.Message); }
                    // Appended as a copy; changing a list element later requires reassigning it.
                    myIBHeaderRecordItems.Add(rents);
                    rec++;
                }
            }
            finally
            {
                if (cnn != null) cnn.Close();
                if (reader != null) reader.Close();
            }
            return myIBHeaderRecordItems;
        }
        /// <summary>
        /// Calls sp_SelectIBHeaderRecordsExcel with the same filters and fills every IBHeaderRecord
        /// field, one record per row with no merging by Q2C.
        /// </summary>
        public List<IBHeaderRecord> SelectIBHeaderRecordsExcel(
            int pReleaseStatus,
            int pMetalType,
            string pAssyLine,
            string pQ2C,
            int pFABStDue,
            string pFabDtRng1,
            string pFabDtRng2
            )
        {
            SqlConnection cnn = null;
            SqlDataReader reader = null;
            List<IBHeaderRecord> myIBHeaderRecordItems = new List<IBHeaderRecord>();
            try
            {
                string connectionString = ConfigurationManager.ConnectionStrings[dbConnectionsTring].ConnectionString;
                cnn = new SqlConnection(connectionString);
                cnn.Open();

                SqlCommand cmd = new SqlCommand("sp_SelectIBHeaderRecordsExcel", cnn);
                cmd.CommandType = CommandType.StoredProcedure;

                cmd.Parameters.Add(new SqlParameter("@pReleaseStatus", pReleaseStatus));
                cmd.Parameters.Add(new SqlParameter("@pMetalType", pMetalType));
                cmd.Parameters.Add(new SqlParameter("@pAssyLine", pAssyLine));
                cmd.Parameters.Add(new SqlParameter("@pQ2C", pQ2C));
                cmd.Parameters.Add(new SqlParameter("@pFABStDue", pFABStDue));
                cmd.Parameters.Add(new SqlParameter("@pFabDtRng1", pFabDtRng1));
                cmd.Parameters.Add(new SqlParameter("@pFabDtRng2", pFabDtRng2));
                reader = cmd.ExecuteReader();
                // RecordNo counts every row read.
                int rec = 0;
                while (reader.Read())
                {
                    IBHeaderRecord rents = new IBHeaderRecord();
                    rents.RecordNo = rec;
                    rents.Line = reader["Line"].ToString();
                    rents.Q2C = reader["Q2C"].ToString();
                    rents.JOBName = reader["JOBName"].ToString();
                    rents.TargetShip = reader["TargetShip"].ToString();
                    rents.FabStart = reader["FabStart"].ToString();
                    rents.FabDue = reader["FabDue"].ToString();
                    try
                    {
                        double d = double.Parse(reader["AddOn"].ToString());
                        int i = (int)d;
                        rents.AddOn = i;
                    }
                    catch (System.FormatException fe)
                    {
                        System.Console.WriteLine(fe.Message);
                    }
                    rents.ScheduleSubmitted = reader["ScheduleSubmitted"].ToString();
                    rents.SER = reader["SER"].ToString();
                    try { rents.Pieces = int.Parse(reader["Pieces"].ToString()); } catch (System.FormatException fe) { System.Console.WriteLine(fe.Message); }
                    try { rents.UniqueParts = int.Parse(reader["UniqueParts"].ToString()); } catch (System.FormatException fe) { System.Console.WriteLine(fe.Message); }
                    // The order, part and nest columns are read only in this Excel variant among
                    // the IB readers.
                    rents.OrderNo = reader["OrderNo"].ToString();
                    rents.PartNo = reader["PartNo"].ToString();
                    try { rents.PartQty = int.Parse(reader["PartQty"].ToString()); } catch (System.FormatException fe) { System.Console.WriteLine(fe.Message); }
                    try { rents.LeadTimeDays = int.Parse(reader["LeadTimeDays"].ToString()); } catch (System.FormatException fe) { System.Console.WriteLine(fe.Message); }
                    rents.NestID = reader["NestID"].ToString();
                    rents.NestNote = reader["NestNote"].ToString();
                    rents.OrderFO = reader["OrderFO"].ToString();
                    rents.OrderLineNum = reader["OrderLineNum"].ToString();
                    rents.OrderLineSL = reader["OrderLineSL"].ToString(); 
                    rents.OrderLineSS = reader["OrderLineSS"].ToString();
                    // FABHdrId and OrderLineId are both 0 when their columns are NULL.
                    try { rents.FABHdrId = int.Parse(reader["FABHdrId"].ToString()); } catch (System.FormatException fe) { System.Console.WriteLine(fe.Message); }
                    try { rents.OrderLineId = int.Parse(reader["OrderLineId"].ToString()); } catch (System.FormatException fe) { System.Console.WriteLine(fe.Message); }
                    myIBHeaderRecordItems.Add(rents);
                    rec++;
                }
            }
            finally
            {
                if (cnn != null) cnn.Close();
                if (reader != null) reader.Close();
            }
            return myIBHeaderRecordItems;
        }

        /// <summary>
        /// One order detail line of a header: order and part numbers, quantity, lead time and nest
        /// info. FABHdrId is copied from the caller's argument, not read from the row.
        /// </summary>
        public struct FASOrderDetailRecord
        {
            private string ptOrderNo;
            private string ptPartNo;
            /// <summary>
            /// Parsed from PartQty; it stays 0 when the column is NULL or not a whole number.
            /// </summary>
            private int ptPartQty;
            private int ptLeadTimeDays;
            private string ptNestID;
            private string ptNestNote;
            private int ptFABHdrId;

            public string OrderNo
            {
                get { return ptOrderNo; }
                set { ptOrderNo = value; }
            }
            public string PartNo
            {
                get { return ptPartNo; }
                set { ptPartNo = value; }
            }
            public int PartQty
            {
                get { return ptPartQty; }
                set { ptPartQty = value; }
            }
            public int LeadTimeDays
            {
                get { return ptLeadTimeDays; }
                set { ptLeadTimeDays = value; }
            }
            public string NestID
            {
                get { return ptNestID; }
                set { ptNestID = value; }
            }
            public string NestNote
            {
                get { return ptNestNote; }
                set { ptNestNote = value; }
            }
            public int FABHdrId
            {
                get { return ptFABHdrId; }
                set { ptFABHdrId = value; }
            }
        }
        /// <summary>
        /// Lists the detail lines of one header by passing the header id and a metal type to
        /// sp_SelectFASOrderDetailRecords. Every returned record carries the FABHdrId the caller
        /// passed, whatever the rows contain. Errors other than FormatException reach the caller
        /// after cleanup.
        /// </summary>
        public List<FASOrderDetailRecord> SelectFASOrderDetailRecords(int FABHdrId, int MetalType)
        {
            SqlConnection cnn = null;
            SqlDataReader reader = null;
            List<FASOrderDetailRecord> myFASOrderDetailRecordItems = new List<FASOrderDetailRecord>();
            try
            {
                string connectionString = ConfigurationManager.ConnectionStrings[dbConnectionsTring].ConnectionString;
                cnn = new SqlConnection(connectionString);
                cnn.Open();

                SqlCommand cmd = new SqlCommand("sp_SelectFASOrderDetailRecords", cnn);
                cmd.CommandType = CommandType.StoredProcedure;
                // The header id goes as @FABHdrId, while the metal type uses the @pMetalType name
                // shared with the header readers' filters.
                cmd.Parameters.Add(new SqlParameter("@FABHdrId", FABHdrId));
                // MetalType is the same kind of int value the header readers take as pMetalType,
                // so a caller can reuse the filter it already has.
                cmd.Parameters.Add(new SqlParameter("@pMetalType", MetalType));
                reader = cmd.ExecuteReader();
                while (reader.Read())
                {
                    FASOrderDetailRecord rents = new FASOrderDetailRecord();
                    rents.OrderNo = reader["OrderNo"].ToString();
                    rents.PartNo = reader["PartNo"].ToString();
                    // PartQty and LeadTimeDays are 0 when NULL or not whole numbers. The message
                    // goes to the console and the line is still added.
                    try { rents.PartQty = int.Parse(reader["PartQty"].ToString()); } catch (System.FormatException fe) { System.Console.WriteLine(fe.Message); }
                    try { rents.LeadTimeDays = int.Parse(reader["LeadTimeDays"].ToString()); } catch (System.FormatException fe) { System.Console.WriteLine(fe.Message); }
                    // Set from the argument, so the procedure need not return a FABHdrId column
                    // and this method never reads one.
                    rents.FABHdrId = FABHdrId;
                    rents.NestID = reader["NestID"].ToString();
                    rents.NestNote = reader["NestNote"].ToString();
                    // Rows are kept in the order the procedure returns them; nothing is merged or
                    // sorted here.
                    myFASOrderDetailRecordItems.Add(rents);
                }
            }
            finally
            {
                if (cnn != null) cnn.Close();
                if (reader != null) reader.Close();
            }
            return myFASOrderDetailRecordItems;
        }

        /// <summary>
        /// One comment attached to a header, as returned by the note queries. The update time and
        /// the associate id are kept as text exactly as ToString rendered them.
        /// </summary>
        public struct LineItemNoteRecord
        {
            private int ptFABHdrCmtId;
            private int ptFABHdrId;
            private string ptFABHdrCmt;
            /// <summary>
            /// Text from ToString. If the column is a date type, its format follows the current
            /// thread culture.
            /// </summary>
            private string ptFABHdrCmtUpdDt;
            private string ptFABHdrUpdAssocId;

            public int FABHdrCmtId
            {
                get { return ptFABHdrCmtId; }
                set { ptFABHdrCmtId = value; }
            }
            public int FABHdrId
            {
                get { return ptFABHdrId; }
                set { ptFABHdrId = value; }
            }
            public string FABHdrCmt
            {
                get { return ptFABHdrCmt; }
                set { ptFABHdrCmt = value; }
            }
            public string FABHdrCmtUpdDt
            {
                get { return ptFABHdrCmtUpdDt; }
                set { ptFABHdrCmtUpdDt = value; }
            }
            public string FABHdrUpdAssocId
            {
                get { return ptFABHdrUpdAssocId; }
                set { ptFABHdrUpdAssocId = value; }
            }
        }
        /// <summary>
        /// Returns the notes for one header id from sp_SelectLineItemNotes, in the procedure's
        /// order. An id with no notes gives an empty list. Errors other than FormatException reach
        /// the caller after cleanup.
        /// </summary>
        public List<LineItemNoteRecord> SelectLineItemNotes(int FABHdrId)
        {
            SqlConnection cnn = null;
            SqlDataReader reader = null;
            List<LineItemNoteRecord> myLineItemNoteRecordItems = new List<LineItemNoteRecord>();
            try
            {
                string connectionString = ConfigurationManager.ConnectionStrings[dbConnectionsTring].ConnectionString;
                cnn = new SqlConnection(connectionString);
                cnn.Open();

                SqlCommand cmd = new SqlCommand("sp_SelectLineItemNotes", cnn);
                cmd.CommandType = CommandType.StoredProcedure;
                // The only parameter; any filtering or ordering of notes is done in the procedure.
                cmd.Parameters.Add(new SqlParameter("@FABHdrId", FABHdrId));
                reader = cmd.ExecuteReader();
                while (reader.Read())
                {
                    LineItemNoteRecord rents = new LineItemNoteRecord();
                    // Both ids are parsed in separate tries; a NULL in either leaves that id at 0
                    // while the text fields are still read.
                    try { rents.FABHdrCmtId = int.Parse(reader["FABHdrCmtId"].ToString()); } catch (System.FormatException fe) { System.Console.WriteLine(fe.Message); }
                    try { rents.FABHdrId = int.Parse(reader["FABHdrId"].ToString()); } catch (System.FormatException fe) { System.Console.WriteLine(fe.Message); }
                    // The comment text is copied as is, with NULL becoming an empty string.
                    rents.FABHdrCmt = reader["FABHdrCmt"].ToString();
                    rents.FABHdrCmtUpdDt = reader["FABHdrCmtUpdDt"].ToString();
                    rents.FABHdrUpdAssocId = reader["FABHdrUpdAssocId"].ToString();
                    myLineItemNoteRecordItems.Add(rents);
                }
            }
            finally
            {
                if (cnn != null) cnn.Close();
                if (reader != null) reader.Close();
            }
            return myLineItemNoteRecordItems;
        }

        /// <summary>
        /// Result of InsertLineItemNote: the id the procedure returns for the new comment and its
        /// ROW_COUNT value. Both are 0 when the procedure returns no row or values that do not
        /// parse.
        /// </summary>
        public struct LineItemInsertResultRecord
        {
            private int ptFabHdrCmtId;
            private int pROW_COUNT;

            public int FabHdrCmtId
            {
                get { return ptFabHdrCmtId; }
                set { ptFabHdrCmtId = value; }
            }
            public int ROW_COUNT
            {
                get { return pROW_COUNT; }
                set { pROW_COUNT = value; }
            }
        }
        /// <summary>
        /// Adds a comment to a header through sp_InsertLineItemNote and returns what the procedure
        /// selects back. The insert itself happens on the server; this method only reads the result
        /// set, so a procedure that returns no row yields FabHdrCmtId 0 and ROW_COUNT 0. Exceptions
        /// other than FormatException reach the caller after cleanup.
        /// </summary>
        public LineItemInsertResultRecord InsertLineItemNote(int FABHdrId, string FABHdrCmt, string FABHdrUpdAssocId)
        {
            SqlConnection cnn = null;
            SqlDataReader reader = null;
            LineItemInsertResultRecord myLineItemInsertResultRecordItem = new LineItemInsertResultRecord();
            try
            {
                string connectionString = ConfigurationManager.ConnectionStrings[dbConnectionsTring].ConnectionString;
                cnn = new SqlConnection(connectionString);
                cnn.Open();

                SqlCommand cmd = new SqlCommand("sp_InsertLineItemNote", cnn);
                cmd.CommandType = CommandType.StoredProcedure;
                cmd.Parameters.Add(new SqlParameter("@FABHdrId", FABHdrId));
                cmd.Parameters.Add(new SqlParameter("@FABHdrCmt", FABHdrCmt));
                // The strings are sent as NVarChar values inferred from their .NET type; no length
                // or format is checked here.
                cmd.Parameters.Add(new SqlParameter("@FABHdrUpdAssocId", FABHdrUpdAssocId));
                // ExecuteReader is used instead of ExecuteNonQuery because the procedure's result
                // row carries the new id and count.
                reader = cmd.ExecuteReader();
                // If several rows are returned, each overwrites the previous one and only the last
                // row's values are kept.
                while (reader.Read())
                {
                    // On a parse failure the field is set to 0 explicitly, so a bad value cannot
                    // leave an earlier row's value behind.
                    try { myLineItemInsertResultRecordItem.FabHdrCmtId = int.Parse(reader["FabHdrCmtId"].ToString()); } catch (System.FormatException fe) { myLineItemInsertResultRecordItem.FabHdrCmtId = 0; System.Console.WriteLine(fe.Message); }
                    // ROW_COUNT is taken from a result column named ROW_COUNT, not from the
                    // reader's RecordsAffected.
                    try { myLineItemInsertResultRecordItem.ROW_COUNT = int.Parse(reader["ROW_COUNT"].ToString()); } catch (System.FormatException fe) { myLineItemInsertResultRecordItem.ROW_COUNT = 0; System.Console.WriteLine(fe.Message); }
                }
            }
            finally
            {
                if (cnn != null) cnn.Close();
                if (reader != null) reader.Close();
            }
            return myLineItemInsertResultRecordItem;
        }

        /// <summary>
        /// One nest entry: its id, note and a fab start date kept as text. The two nest list
        /// methods fill FabStartDate from differently named columns.
        /// </summary>
        public struct NestListRecord
        {
            private string ptNestID;
            private string ptNestNote;
            /// <summary>
            /// Filled from FabStartDate by SelectQ2CSpecificNestList and from FabStart by
            /// SelectMetalSpecificNestList.
            /// </summary>
            private string ptFabStartDate;

            public string NestID
            {
                get { return ptNestID; }
                set { ptNestID = value; }
            }
            public string NestNote
            {
                get { return ptNestNote; }
                set { ptNestNote = value; }
            }
            public string FabStartDate
            {
                get { return ptFabStartDate; }
                set { ptFabStartDate = value; }
            }
        }
        /// <summary>
        /// Returns the nests tied to one header id through sp_SelectQ2CSpecificNestList. An id with
        /// no nests gives an empty list. Errors reach the caller after cleanup.
        /// </summary>
        public List<NestListRecord> SelectQ2CSpecificNestList(int FABHdrId)
        {
            SqlConnection cnn = null;
            SqlDataReader reader = null;
            List<NestListRecord> myNestListRecordItems = new List<NestListRecord>();
            try
            {
                string connectionString = ConfigurationManager.ConnectionStrings[dbConnectionsTring].ConnectionString;
                cnn = new SqlConnection(connectionString);
                cnn.Open();

                SqlCommand cmd = new SqlCommand("sp_SelectQ2CSpecificNestList", cnn);
                cmd.CommandType = CommandType.StoredProcedure;
                // Only the header id is sent; the procedure decides which nests belong to it.
                cmd.Parameters.Add(new SqlParameter("@FABHdrId", FABHdrId));
                reader = cmd.ExecuteReader();
                while (reader.Read())
                {
                    NestListRecord rents = new NestListRecord();
                    rents.NestID = reader["NestID"].ToString();
                    rents.NestNote = reader["NestNote"].ToString();
                    // This procedure's column is named FabStartDate, unlike the FabStart column
                    // read by the metal-specific list.
                    rents.FabStartDate = reader["FabStartDate"].ToString();
                    myNestListRecordItems.Add(rents);
                }
            }
            finally
            {
                if (cnn != null) cnn.Close();
                if (reader != null) reader.Close();
            }
            return myNestListRecordItems;
        }

        /// <summary>
        /// Returns nests matching the same seven filters the header readers take, through
        /// sp_SelectMetalSpecificNestList. The parameter names sent match the header readers,
        /// although the C# argument here is FABStDue, not pFABStDue.
        /// </summary>
        public List<NestListRecord> SelectMetalSpecificNestList(int pReleaseStatus, int pMetalType, string pAssyLine, string pQ2C, int FABStDue, string pFabDtRng1, string pFabDtRng2)
        {
            SqlConnection cnn = null;
            SqlDataReader reader = null;
            List<NestListRecord> myNestListRecordItems = new List<NestListRecord>();
            try
            {
                string connectionString = ConfigurationManager.ConnectionStrings[dbConnectionsTring].ConnectionString;
                cnn = new SqlConnection(connectionString);
                cnn.Open();

                SqlCommand cmd = new SqlCommand("sp_SelectMetalSpecificNestList", cnn);
                cmd.CommandType = CommandType.StoredProcedure;
                cmd.Parameters.Add(new SqlParameter("@pReleaseStatus", pReleaseStatus));
                cmd.Parameters.Add(new SqlParameter("@pMetalType", pMetalType));
                cmd.Parameters.Add(new SqlParameter("@pAssyLine", pAssyLine));
                cmd.Parameters.Add(new SqlParameter("@pQ2C", pQ2C));
                // The C# argument FABStDue is sent under the procedure name @pFABStDue used by the
                // other filter calls.
                cmd.Parameters.Add(new SqlParameter("@pFABStDue", FABStDue));
                cmd.Parameters.Add(new SqlParameter("@pFabDtRng1", pFabDtRng1));
                cmd.Parameters.Add(new SqlParameter("@pFabDtRng2", pFabDtRng2));
                reader = cmd.ExecuteReader();
                while (reader.Read())
                {
                    NestListRecord rents = new NestListRecord();
                    rents.NestID = reader["NestID"].ToString();
                    rents.NestNote = reader["NestNote"].ToString();
                    // The column read here is FabStart, stored in the FabStartDate field.
                    rents.FabStartDate = reader["FabStart"].ToString();
                    myNestListRecordItems.Add(rents);
                }
            }
            finally
            {
                if (cnn != null) cnn.Close();
                if (reader != null) reader.Close();
            }
            return myNestListRecordItems;
        }

        /// <summary>
        /// Like SelectLineItemNotes, but selects notes by Q2C text instead of header id, so notes
        /// from several headers sharing a Q2C can come back together. Each record's FABHdrId shows
        /// which header it belongs to.
        /// </summary>
        public List<LineItemNoteRecord> SelectLineItemNotesByQ2C(string Q2C)
        {
            SqlConnection cnn = null;
            SqlDataReader reader = null;
            List<LineItemNoteRecord> myLineItemNoteRecordItems = new List<LineItemNoteRecord>();
            try
            {
                string connectionString = ConfigurationManager.ConnectionStrings[dbConnectionsTring].ConnectionString;
                cnn = new SqlConnection(connectionString);
                cnn.Open();

                SqlCommand cmd = new SqlCommand("sp_SelectLineItemNotesByQ2C", cnn);
                cmd.CommandType = CommandType.StoredProcedure;
                // The Q2C string is sent as NVarChar; the match rule, exact or otherwise, is up to
                // the procedure.
                cmd.Parameters.Add(new SqlParameter("@Q2C", Q2C));
                reader = cmd.ExecuteReader();
                while (reader.Read())
                {
                    LineItemNoteRecord rents = new LineItemNoteRecord();
                    // FABHdrId is read per row here, which matters because rows may belong to
                    // different headers.
                    try { rents.FABHdrCmtId = int.Parse(reader["FABHdrCmtId"].ToString()); } catch (System.FormatException fe) { System.Console.WriteLine(fe.Message); }
                    try { rents.FABHdrId = int.Parse(reader["FABHdrId"].ToString()); } catch (System.FormatException fe) { System.Console.WriteLine(fe.Message); }
                    rents.FABHdrCmt = reader["FABHdrCmt"].ToString();
                    rents.FABHdrCmtUpdDt = reader["FABHdrCmtUpdDt"].ToString();
                    rents.FABHdrUpdAssocId = reader["FABHdrUpdAssocId"].ToString();
                    myLineItemNoteRecordItems.Add(rents);
                }
            }
            finally
            {
                if (cnn != null) cnn.Close();
                if (reader != null) reader.Close();
            }
            return myLineItemNoteRecordItems;
        }

        /// <summary>
        /// Holds one assembly line name from sp_SelectLines.
        /// </summary>
        public struct LinesRecord
        {
            private string ptLine;
            public string Line
            {
                get { return ptLine; }
                set { ptLine = value; }
            }
        }
        /// <summary>
        /// Returns every line name the procedure yields, in its order, with NULL names as empty
        /// strings. Errors reach the caller after cleanup.
        /// </summary>
        public List<LinesRecord> SelectLines()
        {
            SqlConnection cnn = null;
            SqlDataReader reader = null;
            List<LinesRecord> myLinesRecordItems = new List<LinesRecord>();
            try
            {
                string connectionString = ConfigurationManager.ConnectionStrings[dbConnectionsTring].ConnectionString;
                cnn = new SqlConnection(connectionString);
                cnn.Open();

                SqlCommand cmd = new SqlCommand("sp_SelectLines", cnn);
                cmd.CommandType = CommandType.StoredProcedure;
                reader = cmd.ExecuteReader();
                while (reader.Read())
                {
                    LinesRecord rents = new LinesRecord();
                    // Line values in this list have the same text form as the Line field of the
                    // header records, and as the pAssyLine filter string the readers accept.
                    rents.Line = reader["Line"].ToString();
                    myLinesRecordItems.Add(rents);
                }
            }
            finally
            {
                if (cnn != null) cnn.Close();
                if (reader != null) reader.Close();
            }
            return myLinesRecordItems;
        }

        /// <summary>
        /// Runs sp_UpdateCuRCVFolder for one header id and returns the ROW_COUNT value from the
        /// procedure's result. It returns 0 when no row comes back or the value does not parse.
        /// Errors other than FormatException reach the caller after cleanup.
        /// </summary>
        public int UpdateCuRCVFolder(int FABHdrId)
        {
            SqlConnection cnn = null;
            SqlDataReader reader = null;
            int ROW_COUNT = 0;
            try
            {
                string connectionString = ConfigurationManager.ConnectionStrings[dbConnectionsTring].ConnectionString;
                cnn = new SqlConnection(connectionString);
                cnn.Open();

                SqlCommand cmd = new SqlCommand("sp_UpdateCuRCVFolder", cnn);
                cmd.CommandType = CommandType.StoredProcedure;
                cmd.Parameters.Add(new SqlParameter("@FABHdrId", FABHdrId));
                // Only the first result set is read; a count returned in a later result set would
                // not be seen.
                reader = cmd.ExecuteReader();
                while (reader.Read())
                {
                    // With several rows, the last one's count wins. A parse failure sets 0
                    // explicitly rather than keeping an earlier row's value.
                    try { ROW_COUNT = int.Parse(reader["ROW_COUNT"].ToString()); } catch (System.FormatException fe) { ROW_COUNT = 0; System.Console.WriteLine(fe.Message); }
                }
            }
            finally
            {
                if (cnn != null) cnn.Close();
                if (reader != null) reader.Close();
            }
            // The returned count is only what the procedure selects; it is not the reader's
            // RecordsAffected.
            return ROW_COUNT;
        }

        /// <summary>
        /// Same flow as UpdateCuRCVFolder but runs sp_UpdateCuMRPFolder. Here the header id is
        /// taken as a string.
        /// </summary>
        public int UpdateCuMRPFolder(string FABHdrId)
        {
            SqlConnection cnn = null;
            SqlDataReader reader = null;
            int ROW_COUNT = 0;
            try
            {
                string connectionString = ConfigurationManager.ConnectionStrings[dbConnectionsTring].ConnectionString;
                cnn = new SqlConnection(connectionString);
                cnn.Open();

                SqlCommand cmd = new SqlCommand("sp_UpdateCuMRPFolder", cnn);
                cmd.CommandType = CommandType.StoredProcedure;
                // A string value is sent as NVarChar, so the server converts it to whatever type
                // the procedure declares for @FABHdrId.
                cmd.Parameters.Add(new SqlParameter("@FABHdrId", FABHdrId));
                reader = cmd.ExecuteReader();
                while (reader.Read())
                {
                    // Same reading rule as the other folder updates: the last row's ROW_COUNT, or
                    // 0 on a parse failure or no rows.
                    try { ROW_COUNT = int.Parse(reader["ROW_COUNT"].ToString()); } catch (System.FormatException fe) { ROW_COUNT = 0; System.Console.WriteLine(fe.Message); }
                }
            }
            finally
            {
                if (cnn != null) cnn.Close();
                if (reader != null) reader.Close();
            }
            return ROW_COUNT;
        }

        /// <summary>
        /// Runs sp_UpdateIBRCVFolder for one header id and returns the procedure's ROW_COUNT, or 0
        /// when no row comes back or the value does not parse.
        /// </summary>
        public int UpdateIBRCVFolder(int FABHdrId)
        {
            SqlConnection cnn = null;
            SqlDataReader reader = null;
            int ROW_COUNT = 0;
            try
            {
                string connectionString = ConfigurationManager.ConnectionStrings[dbConnectionsTring].ConnectionString;
                cnn = new SqlConnection(connectionString);
                cnn.Open();

                SqlCommand cmd = new SqlCommand("sp_UpdateIBRCVFolder", cnn);
                cmd.CommandType = CommandType.StoredProcedure;
                cmd.Parameters.Add(new SqlParameter("@FABHdrId", FABHdrId));
                reader = cmd.ExecuteReader();
                while (reader.Read())
                {
                    // Only the first result set is read. The last row's ROW_COUNT is kept, and it
                    // is set to 0 when that value does not parse.
                    try { ROW_COUNT = int.Parse(reader["ROW_COUNT"].ToString()); } catch (System.FormatException fe) { ROW_COUNT = 0; System.Console.WriteLine(fe.Message); }
                }
            }
            finally
            {
                if (cnn != null) cnn.Close();
                if (reader != null) reader.Close();
            }
            return ROW_COUNT;
        }

        /// <summary>
        /// Runs sp_UpdateIBCuBusAvailableFolder for one header id and returns its ROW_COUNT the
        /// same way as the other folder updates. Errors other than FormatException reach the caller
        /// after the connection and reader are closed.
        /// </summary>
        public int UpdateIBCuBusAvailableFolder(int FABHdrId)
        {
            SqlConnection cnn = null;
            SqlDataReader reader = null;
            int ROW_COUNT = 0;
            try
            {
                string connectionString = ConfigurationManager.ConnectionStrings[dbConnectionsTring].ConnectionString;
                cnn = new SqlConnection(connectionString);
                cnn.Open();

                SqlCommand cmd = new SqlCommand("sp_UpdateIBCuBusAvailableFolder", cnn);
                cmd.CommandType = CommandType.StoredProcedure;
                cmd.Parameters.Add(new SqlParameter("@FABHdrId", FABHdrId));
                reader = cmd.ExecuteReader();
                while (reader.Read())
                {
                    // A NULL or non-numeric ROW_COUNT gives 0, so a 0 result can mean either that
                    // no rows were touched or that the count could not be read.
                    try { ROW_COUNT = int.Parse(reader["ROW_COUNT"].ToString()); } catch (System.FormatException fe) { ROW_COUNT = 0; System.Console.WriteLine(fe.Message); }
                }
            }
            finally
            {
                if (cnn != null) cnn.Close();
                if (reader != null) reader.Close();
            }
            // ROW_COUNT starts at 0, so an empty result set also returns 0.
            return ROW_COUNT;
        }

    }
}
