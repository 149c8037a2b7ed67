/*
 * Reads production report data from SQL Server by calling one stored procedure per public method
 * and turning the result rows into structs, lists of structs, or a single number. Every method
 * takes the same path: it looks up the connection string named by dbConnectionsTring, opens its
 * own SqlConnection, binds its arguments as procedure parameters, reads all rows with a
 * SqlDataReader, and closes the connection and reader in a finally block. The class keeps no
 * instance state, so the methods can be called in any order and each call makes its own round
 * trip. Numeric columns are converted from their string form, and most conversions catch
 * FormatException, log it and leave the field at its default.
 */
using System;
using System.Collections.Generic;
using System.Data.SqlClient;
using System.Configuration;

namespace T2_FDL
{
    public class FDL
    {

        /// <summary>
        /// Name of the connectionStrings entry that every method looks up through
        /// ConfigurationManager; if no entry has this name, the indexer returns null and reading
        /// ConnectionString throws NullReferenceException before any connection is opened.
        /// </summary>
        public const string dbConnectionsTring = "SE0085FABEntities";

        #region QTYCompletedByWorkCenter_Datasource
        /// <summary>
        /// Runs sp_QtyCompletedByWorkCenter for a date range and the three program-group filters,
        /// and returns one record per result row in the order the reader yields them. StartDt and
        /// EndDt are sent as string-typed parameters, so their format is whatever the caller
        /// passes. An empty result gives an empty list, not null.
        /// </summary>
        public List<QtyCompletedByWorkCtrRecord> getQtyCompletedByWorkCenter(string StartDt, string EndDt, int ProgGrpL1, int ProgGrpL2, int ProgGrpL3)
        {

            // Declared outside the try so the finally block can see them; they stay null if a
            // failure comes before assignment, which the null checks in finally rely on.
            SqlConnection cnn = null;
            SqlDataReader txnReader = null;
            List<QtyCompletedByWorkCtrRecord> QtyCompletedByWorkCenterReports = new List<QtyCompletedByWorkCtrRecord>();
            try
            {

                String connString = ConfigurationManager.ConnectionStrings[dbConnectionsTring].ConnectionString;
                cnn = new SqlConnection(connString);
                    // Open is inside the try, so a failed Open still reaches finally, where Close
                    // on a connection that never opened does nothing.
                    cnn.Open();

                    SqlCommand cmd = new SqlCommand("sp_QtyCompletedByWorkCenter", cnn);
                    // With CommandType.StoredProcedure the command text is a procedure name, and
                    // each SqlParameter name below must match a parameter that procedure declares;
                    // SqlParameter infers the SQL type from the value, so strings go as NVarChar
                    // and ints as Int.
                    cmd.CommandType = System.Data.CommandType.StoredProcedure;
                    cmd.Parameters.Add(new SqlParameter("@StartDtSt", StartDt));
                    cmd.Parameters.Add(new SqlParameter("@EndDtSt", EndDt));
                    cmd.Parameters.Add(new SqlParameter("@ProgGrpL1", ProgGrpL1));
                    cmd.Parameters.Add(new SqlParameter("@ProgGrpL2", ProgGrpL2));
                    cmd.Parameters.Add(new SqlParameter("@ProgGrpL3", ProgGrpL3));

                    // The reader streams rows over the open connection, which is why neither the
                    // reader nor the connection is closed until finally, after the loop has read
                    // every row.
                    txnReader = cmd.ExecuteReader();
                    while (txnReader.Read())
                    {
                        QtyCompletedByWorkCtrRecord QtyCompByWorkCtr = new QtyCompletedByWorkCtrRecord();
                        // Kept as text: ToString on a NULL column (DBNull) gives an empty string,
                        // and a non-string column is formatted by its own ToString.
                        QtyCompByWorkCtr.CompDate = txnReader["CompDt"].ToString();

                        // The quantity is parsed from its string form. A NULL or non-numeric value
                        // throws FormatException, which is only logged, so the record keeps
                        // CompQty 0 and is still added; a stored 0 and a failed parse look the
                        // same. A value outside int range throws OverflowException, which is not
                        // caught and leaves the method through finally.
                        try
                        {
                            int tmp = int.Parse(txnReader["CompQty"].ToString());
                            QtyCompByWorkCtr.CompQty = tmp;
                        }
                        catch (FormatException fe)
                        {
                            Console.WriteLine(fe.Message);
                        }
                        // The record is a struct, so Add stores a copy; changing QtyCompByWorkCtr
                        // after this line would not change the list entry.
                        QtyCompletedByWorkCenterReports.Add(QtyCompByWorkCtr);
                    }

                }
                finally
                {
                    // Runs on success and on any exception, so the connection and reader are
                    // released however the method exits; the null checks cover failures that
                    // happen before either is assigned.
                    if (cnn != null)
                    {
                        cnn.Close();
                    }
                    if (txnReader != null)
                    {
                        txnReader.Close();
                    }
                }
                return QtyCompletedByWorkCenterReports;
        }

        /// <summary>
        /// Value type holding one row of sp_QtyCompletedByWorkCenter: the completion date as text
        /// and the parsed quantity. A new instance has CompDate null and CompQty 0 until the reader
        /// fills them.
        /// </summary>
        public struct QtyCompletedByWorkCtrRecord
        {
            private string compDate;
            private int compQty;

            public string CompDate
            {
                get { return compDate; }
                set { compDate = value; }
            }

            public int CompQty
            {
                get { return compQty; }
                set { compQty = value; }
            }
        }

        #endregion QTYCompletedByWorkCenter_Datasource

        #region QtyReleasedByWorkCenter_Datasource

        /// <summary>
        /// Runs sp_QtyReleasedByWorkCenter with a day count, the three program-group filters and
        /// StartDateOrDueDateFlag, and returns one record per row. The flag is passed through
        /// unchanged as an int, and the procedure decides what its values mean. Rows are handled as
        /// in getQtyCompletedByWorkCenter, apart from the column names.
        /// </summary>
        public List<QtyReleasedByWorkCtrRecord> getQtyReleasedByWorkCenter(int futureDays, int ProgGrpL1, int ProgGrpL2, int ProgGrpL3, int StartDateOrDueDateFlag)
        {

            SqlConnection cnn = null;
            SqlDataReader txnReader = null;
            List<QtyReleasedByWorkCtrRecord> QtyReleasedByWorkCenterReports = new List<QtyReleasedByWorkCtrRecord>();
            try
            {

                String connString = ConfigurationManager.ConnectionStrings[dbConnectionsTring].ConnectionString;
                cnn = new SqlConnection(connString);
                cnn.Open();

                SqlCommand cmd = new SqlCommand("sp_QtyReleasedByWorkCenter", cnn);

                cmd.CommandType = System.Data.CommandType.StoredProcedure;
                cmd.Parameters.Add(new SqlParameter("@FutureDays", futureDays));
                cmd.Parameters.Add(new SqlParameter("@ProgGrpL1", ProgGrpL1));
                cmd.Parameters.Add(new SqlParameter("@ProgGrpL2", ProgGrpL2));
                cmd.Parameters.Add(new SqlParameter("@ProgGrpL3", ProgGrpL3));
                cmd.Parameters.Add(new SqlParameter("@StartDateOrDueDateFlag", StartDateOrDueDateFlag));

                txnReader = cmd.ExecuteReader();


                while (txnReader.Read())
                {

                    QtyReleasedByWorkCtrRecord QtyRleasedByWorkCtr = new QtyReleasedByWorkCtrRecord();

                    QtyRleasedByWorkCtr.report_dt = txnReader["report_dt"].ToString();

                    // The same parse rule as the completed quantity: a FormatException is logged,
                    // ord_qty stays 0, and the row is still added.
                    try
                    {
                        int tmp = int.Parse(txnReader["ord_qty"].ToString());

                        QtyRleasedByWorkCtr.ord_qty = tmp;
                    }
                    catch (FormatException fe)
                    {
                        Console.WriteLine(fe.Message);
                    }

                    QtyReleasedByWorkCenterReports.Add(QtyRleasedByWorkCtr);
                }


            }
            finally
            {
                if (cnn != null)
                {
                    cnn.Close();
                }
                if (txnReader != null)
                {
                    txnReader.Close();
                }
            }
            return QtyReleasedByWorkCenterReports;
        }

        /// <summary>
        /// One row of sp_QtyReleasedByWorkCenter; the property names repeat the result column names
        /// report_dt and ord_qty instead of the PascalCase used elsewhere.
        /// </summary>
        public struct QtyReleasedByWorkCtrRecord
        {
            private string reportDt;
            private int ordQty;

            public string report_dt
            {
                get { return reportDt; }
                set { reportDt = value; }
            }

            public int ord_qty
            {
                get { return ordQty; }
                set { ordQty = value; }
            }
        }

        #endregion

        #region QtyUnReleasedByWorkCenter_Datasource

        /// <summary>
        /// Runs sp_QtyUnReleasedByWorkCenter with a day count and the three program-group filters
        /// and returns one record per row, parsing load_qty under the same FormatException rule as
        /// the other list methods.
        /// </summary>
        public List<QtyUnReleasedByWorkCtrRecord> getQtyUnReleasedByWorkCenter(int futureDays, int ProgGrpL1, int ProgGrpL2, int ProgGrpL3)
        {

            SqlConnection cnn = null;
            SqlDataReader txnReader = null;
            List<QtyUnReleasedByWorkCtrRecord> QtyUnReleasedByWorkCenterReports = new List<QtyUnReleasedByWorkCtrRecord>();
            try
            {

                String connString = ConfigurationManager.ConnectionStrings[dbConnectionsTring].ConnectionString;
                cnn = new SqlConnection(connString);
                cnn.Open();

                SqlCommand cmd = new SqlCommand("sp_QtyUnReleasedByWorkCenter", cnn);

                cmd.CommandType = System.Data.CommandType.StoredProcedure;
                // These parameter names carry a p prefix that the other methods' parameters lack.
                // Each name must match this procedure's own declaration, so parameter lines cannot
                // be copied between methods unchanged.
                cmd.Parameters.Add(new SqlParameter("@pFutureDays", futureDays));
                cmd.Parameters.Add(new SqlParameter("@pProgGrpL1", ProgGrpL1));
                cmd.Parameters.Add(new SqlParameter("@pProgGrpL2", ProgGrpL2));
                cmd.Parameters.Add(new SqlParameter("@pProgGrpL3", ProgGrpL3));


                txnReader = cmd.ExecuteReader();


                while (txnReader.Read())
                {

                    QtyUnReleasedByWorkCtrRecord QtyUnRleasedByWorkCtr = new QtyUnReleasedByWorkCtrRecord();

                    QtyUnRleasedByWorkCtr.report_dt = txnReader["report_dt"].ToString();

                    try
                    {
                        // A NULL or non-numeric load_qty is logged and leaves the field at 0; the
                        // row is added either way.
                        int tmp = int.Parse(txnReader["load_qty"].ToString());

                        QtyUnRleasedByWorkCtr.load_qty = tmp;
                    }
                    catch (FormatException fe)
                    {
                        Console.WriteLine(fe.Message);
                    }

                    QtyUnReleasedByWorkCenterReports.Add(QtyUnRleasedByWorkCtr);
                }


            }
            finally
            {
                if (cnn != null)
                {
                    cnn.Close();
                }
                if (txnReader != null)
                {
                    txnReader.Close();
                }
            }
            return QtyUnReleasedByWorkCenterReports;
        }

        /// <summary>
        /// One row of sp_QtyUnReleasedByWorkCenter, laid out like the released record but with a
        /// load_qty column.
        /// </summary>
        public struct QtyUnReleasedByWorkCtrRecord
        {
            private string reportDt;
            private int loadQty;

            public string report_dt
            {
                get { return reportDt; }
                set { reportDt = value; }
            }

            public int load_qty
            {
                get { return loadQty; }
                set { loadQty = value; }
            }
        }
        #endregion

        #region ceil(@EightyPercentCapacity)_Datasource
        /// <summary>
        /// Calls sp_EightyPercentCapacity with no parameters and returns one int. It returns 2100
        /// when the procedure yields no rows or no parsable value. Otherwise the last parsable row
        /// wins, because each successful parse overwrites the variable. For rows 1800, abc and
        /// 1900, the loop sets 1800, logs a FormatException for abc, then sets 1900, so 1900 is
        /// returned.
        /// </summary>
        public int getEightyPercentCapacity()
        {

            int eightyPercentCapacity = 2100;

            SqlConnection cnn = null;
            SqlDataReader txnReader = null;
            try
            {

                String connString = ConfigurationManager.ConnectionStrings[dbConnectionsTring].ConnectionString;
                cnn = new SqlConnection(connString);
                cnn.Open();

                SqlCommand cmd = new SqlCommand("sp_EightyPercentCapacity", cnn);

                cmd.CommandType = System.Data.CommandType.StoredProcedure;
                txnReader = cmd.ExecuteReader();

                // Reads every row instead of stopping at the first, so when there are several rows
                // only the last one that parses counts.
                while (txnReader.Read())
                {
                    try
                    {
                        int tmp = int.Parse(txnReader["EightyPercentCapacity"].ToString());
                        eightyPercentCapacity = tmp;

                    }
                    catch (FormatException fe)
                    {
                        Console.WriteLine(fe.Message);
                    }

                }

            }
            finally
            {
                if (cnn != null)
                {
                    cnn.Close();
                }
                if (txnReader != null)
                {
                    txnReader.Close();
                }
            }
            return eightyPercentCapacity;
        }
        #endregion

        #region DemonstratedQty_DataSource

        /// <summary>
        /// Runs sp_DemonstratedQty for a date range and the program-group filters and returns one
        /// double. The value starts at 0.0, so no rows or only unparsable values give 0.0. With
        /// several rows, each parsable value overwrites the one before and the last is returned.
        /// </summary>
        public double getDemonstratedQty(string StartDt, string EndDt, int ProgGrpL1, int ProgGrpL2, int ProgGrpL3)
        {
            double demonstratedQty = 0.0;

            SqlConnection cnn = null;
            SqlDataReader txnReader = null;
            try
            {

                String connString = ConfigurationManager.ConnectionStrings[dbConnectionsTring].ConnectionString;
                cnn = new SqlConnection(connString);
                cnn.Open();

                SqlCommand cmd = new SqlCommand("sp_DemonstratedQty", cnn);
                cmd.CommandType = System.Data.CommandType.StoredProcedure;
                cmd.Parameters.Add(new SqlParameter("@StartDtSt", StartDt));
                cmd.Parameters.Add(new SqlParameter("@EndDtSt", EndDt));
                cmd.Parameters.Add(new SqlParameter("@ProgGrpL1", ProgGrpL1));
                cmd.Parameters.Add(new SqlParameter("@ProgGrpL2", ProgGrpL2));
                cmd.Parameters.Add(new SqlParameter("@ProgGrpL3", ProgGrpL3));

                txnReader = cmd.ExecuteReader();

                while (txnReader.Read())
                {
                    try
                    {
                        demonstratedQty = Convert.ToDouble(txnReader["DemonstratedQty"].ToString());
                    }
                    catch (FormatException fe)
                    {
                        Console.WriteLine(fe.Message);
                    }

                }

            }
            finally
            {
                if (cnn != null)
                {
                    cnn.Close();
                }
                if (txnReader != null)
                {
                    txnReader.Close();
                }
            }
            return demonstratedQty;
        }
        #endregion

        #region MO Status Completation_DataSource
        /// <summary>
        /// Runs sp_PctCompleteByMOStat with the three program-group filters and returns one record
        /// of five percentages per row. No conversion here sits inside a try, unlike the numeric
        /// conversions in the rest of the class. A NULL or non-numeric value in any of the five
        /// columns therefore throws FormatException out of the method after finally closes the
        /// connection, and no partial list is returned.
        /// </summary>
        public List<PctCompleteByMOStatRecord> getPctCompletedByMOStat(int ProgGrpL1, int ProgGrpL2, int ProgGrpL3)
        {

            SqlConnection cnn = null;
            SqlDataReader txnReader = null;

            List<PctCompleteByMOStatRecord> pctCompleteByMOStatReports = new List<PctCompleteByMOStatRecord>();
            try
            {

                String connString = ConfigurationManager.ConnectionStrings[dbConnectionsTring].ConnectionString;
                cnn = new SqlConnection(connString);
                cnn.Open();

                SqlCommand cmd = new SqlCommand("sp_PctCompleteByMOStat", cnn);
                cmd.CommandType = System.Data.CommandType.StoredProcedure;
                cmd.Parameters.Add(new SqlParameter("@ProgGrpL1", ProgGrpL1));
                cmd.Parameters.Add(new SqlParameter("@ProgGrpL2", ProgGrpL2));
                cmd.Parameters.Add(new SqlParameter("@ProgGrpL3", ProgGrpL3));

                txnReader = cmd.ExecuteReader();

                while (txnReader.Read())
                {
                    PctCompleteByMOStatRecord pctCompleteByMOStat = new PctCompleteByMOStatRecord();
                    pctCompleteByMOStat.LWOTPct = Convert.ToDouble(txnReader["LWOTPct"].ToString());
                    pctCompleteByMOStat.WTDOTPct = Convert.ToDouble(txnReader["WTDOTPct"].ToString());
                    pctCompleteByMOStat.LMOTPct = Convert.ToDouble(txnReader["LMOTPct"].ToString());
                    pctCompleteByMOStat.MTDOTPct = Convert.ToDouble(txnReader["MTDOTPct"].ToString());
                    pctCompleteByMOStat.YTDOTPct = Convert.ToDouble(txnReader["YTDOTPct"].ToString());

                    pctCompleteByMOStatReports.Add(pctCompleteByMOStat);
                }

            }
            finally
            {
                if (cnn != null)
                {
                    cnn.Close();
                }
                if (txnReader != null)
                {
                    txnReader.Close();
                }
            }
            return pctCompleteByMOStatReports;
        }

        /// <summary>
        /// One row of sp_PctCompleteByMOStat with five double percentages; whatever double the
        /// procedure returns is stored unchanged.
        /// </summary>
        public struct PctCompleteByMOStatRecord
        {
            private double lWOTPct;
            public double LWOTPct
            {
                get { return lWOTPct; }
                set { lWOTPct = value; }
            }
            private double wTDOTPct;
            public double WTDOTPct
            {
                get { return wTDOTPct; }
                set { wTDOTPct = value; }
            }
            private double lMOTPct;
            public double LMOTPct
            {
                get { return lMOTPct; }
                set { lMOTPct = value; }
            }
            private double mTDOTPct;
            public double MTDOTPct
            {
                get { return mTDOTPct; }
                set { mTDOTPct = value; }
            }
            private double yTDOTPct;
            public double YTDOTPct
            {
                get { return yTDOTPct; }
                set { yTDOTPct = value; }
            }

        }
        #endregion


        #region GetFetchHierarchy_datasource
        /// <summary>
        /// Runs sp_FetchHierarchy with no parameters and returns one record per row, each holding
        /// an abbreviation and an int value for all three program-group levels. Each level's value
        /// is parsed in its own try, so a bad value leaves only that level at 0, and the
        /// abbreviations and the other levels are kept.
        /// </summary>
        public List<HierarchyRecord> getFetchHierarchy()
        {
            SqlConnection cnn = null;
            SqlDataReader txnReader = null;
            List<HierarchyRecord> fetchHierarchyReports = new List<HierarchyRecord>();
            try
            {
                String connString = ConfigurationManager.ConnectionStrings[dbConnectionsTring].ConnectionString;
                cnn = new SqlConnection(connString);
                cnn.Open();

                SqlCommand cmd = new SqlCommand("sp_FetchHierarchy", cnn);
                cmd.CommandType = System.Data.CommandType.StoredProcedure;
                txnReader = cmd.ExecuteReader();

                while (txnReader.Read())
                {
                    HierarchyRecord hierarchy = new HierarchyRecord();
                    // Abbreviations are copied as text; a NULL becomes an empty string.
                    hierarchy.ProgGrpL1Abbrv = txnReader["ProgGrpL1Abbrv"].ToString();
                    try
                    {
                        int tmp = int.Parse(txnReader["ProgGrpL1Value"].ToString());
                        hierarchy.ProgGrpL1Value = tmp;
                    }
                    catch (FormatException fe)
                    {
                        Console.WriteLine(fe.Message);
                    }
                    hierarchy.ProgGrpL2Abbrv = txnReader["ProgGrpL2Abbrv"].ToString();
                    try
                    {
                        int tmp = int.Parse(txnReader["ProgGrpL2Value"].ToString());
                        hierarchy.ProgGrpL2Value = tmp;
                    }
                    catch (FormatException fe)
                    {
                        Console.WriteLine(fe.Message);
                    }
                    hierarchy.ProgGrpL3Abbrv = txnReader["ProgGrpL3Abbrv"].ToString();
                    try
                    {
                        int tmp = int.Parse(txnReader["ProgGrpL3Value"].ToString());
                        hierarchy.ProgGrpL3Value = tmp;
                    }
                    catch (FormatException fe)
                    {
                        Console.WriteLine(fe.Message);
                    }

                    fetchHierarchyReports.Add(hierarchy);
                }

            }
            finally
            {
                if (cnn != null)
                {
                    cnn.Close();
                }
                if (txnReader != null)
                {
                    txnReader.Close();
                }
            }
            return fetchHierarchyReports;
        }

        /// <summary>
        /// One flattened row of the three-level hierarchy. Abbreviation fields start null and Value
        /// fields start 0 until the reader fills them.
        /// </summary>
        public struct HierarchyRecord
        {
            private int progGrpL1Value;
            public int ProgGrpL1Value
            {
                get { return progGrpL1Value; }
                set { progGrpL1Value = value; }
            }
            private String progGrpL1Abbrv;
            public string ProgGrpL1Abbrv
            {
                get { return progGrpL1Abbrv; }
                set { progGrpL1Abbrv = value; }
            }

            private int progGrpL2Value;
            public int ProgGrpL2Value
            {
                get { return progGrpL2Value; }
                set { progGrpL2Value = value; }
            }
            private String progGrpL2Abbrv;
            public string ProgGrpL2Abbrv
            {
                get { return progGrpL2Abbrv; }
                set { progGrpL2Abbrv = value; }
            }

            private int progGrpL3Value;
            public int ProgGrpL3Value
            {
                get { return progGrpL3Value; }
                set { progGrpL3Value = value; }
            }
            private String progGrpL3Abbrv;
            public string ProgGrpL3Abbrv
            {
                get { return progGrpL3Abbrv; }
                set { progGrpL3Abbrv = value; }
            }
        }
        #endregion

        #region FetchWorkCenters_datasource

        /// <summary>
        /// Runs sp_FetchWorkCenters with the three program-group filters and returns one record per
        /// row that holds only the ProdWorkCtr column as text. No numeric parsing is done, and a
        /// NULL work center becomes an empty string rather than null.
        /// </summary>
        public List<WorkCenterRecord> getFetchWorkCenters(int ProgGrpL1, int ProgGrpL2, int ProgGrpL3)
        {
            SqlConnection cnn = null;
            SqlDataReader txnReader = null;
            List<WorkCenterRecord> fetchWorkCenterReports = new List<WorkCenterRecord>();
            try
            {
                String connString = ConfigurationManager.ConnectionStrings[dbConnectionsTring].ConnectionString;
                cnn = new SqlConnection(connString);
                cnn.Open();

                SqlCommand cmd = new SqlCommand("sp_FetchWorkCenters", cnn);
                cmd.CommandType = System.Data.CommandType.StoredProcedure;
                cmd.Parameters.Add(new SqlParameter("@ProgGrpL1", ProgGrpL1));
                cmd.Parameters.Add(new SqlParameter("@ProgGrpL2", ProgGrpL2));
                cmd.Parameters.Add(new SqlParameter("@ProgGrpL3", ProgGrpL3));

                txnReader = cmd.ExecuteReader();

                while (txnReader.Read())
                {
                    WorkCenterRecord fetchWorkCenter = new WorkCenterRecord();
                    fetchWorkCenter.ProdWorkCtr = txnReader["ProdWorkCtr"].ToString();


                    fetchWorkCenterReports.Add(fetchWorkCenter);
                }

            }
            finally
            {
                if (cnn != null)
                {
                    cnn.Close();
                }
                if (txnReader != null)
                {
                    txnReader.Close();
                }
            }
            return fetchWorkCenterReports;
        }

        public struct WorkCenterRecord
        {
            private string prodWorkCtr;
            public string ProdWorkCtr
            {
                get { return prodWorkCtr; }
                set { prodWorkCtr = value; }
            }
        }
        #endregion
    }
}
