/*
 * Wraps a set of SQL Server stored procedures behind one class. The constructor resolves a
 * connection string once. Each method then opens its own connection, calls one procedure, copies
 * the returned rows into value-type records and closes the connection in a finally block. Reads
 * return lists; the order lookup and the two write calls return a single record in which the last
 * row read wins. Any record property a method does not map stays at its default: null for strings,
 * 0 for ints. The connection string is the only state the calls share, so after construction the
 * methods can be called in any order.
 */
using System;
using System.Collections.Generic;
using System.Web;
using System.Data.SqlClient;
using System.Data;
using System.Web.UI;
using iTextSharp.text;
using iTextSharp.text.pdf;


namespace TELSAREX_LIB
{
    /// <summary>
    /// Data-access class that keeps no connection open between calls. Each method builds a fresh
    /// SqlConnection from _T2Conn, so an instance can be kept and reused across many calls.
    /// </summary>
    public class TELSAREX
    {

        //VERY IMPORTANT - HARD CODE TO SITE, DB, TEST OR PROD IN GET T2 CONFIG

        public const string dbConnectionsTring = "SE0085TELSAREX";



        /// <summary>
        /// Connection string resolved once in the constructor and read by every method. It is the
        /// only instance state, so all queries made through one instance go to the same target.
        /// </summary>
        private string _T2Conn;


        /// <summary>
        /// Resolves the connection string before any query can run. A T2ServerManager is built from
        /// the dbConnectionsTring constant and its dBConnectionString value is copied into _T2Conn.
        /// An exception from that lookup is therefore raised at construction, not at the first
        /// query.
        /// </summary>
        public TELSAREX()
        {

            T2ServerManager _T2 = new T2ServerManager(dbConnectionsTring);

            _T2Conn = _T2.dBConnectionString;


        }

        //----------------------------------------------------------
        //select param data
        //----------------------------------------------------------
        public struct TELSAREXParamRecord
        {
            /// <summary>
            /// Single-column record for lookup lists. SelectParamData, SelectPartNumber and
            /// SelectOrderNumber each fill only Value, from a result column named exactly Value.
            /// </summary>
            private string _value;

            public string Value
            {
                get { return _value; }
                set { _value = value; }
            }

        }


        /// <summary>
        /// Returns the Value column of every row that sp_SelectCodeValue yields for Code, in reader
        /// order. No rows gives an empty list, and duplicate values stay as separate entries. If
        /// the result set lacks a Value column, the indexer throws and the exception leaves the
        /// method once the finally block has closed the connection.
        /// </summary>
        public List<TELSAREXParamRecord> SelectParamData(string Code)
        {

            // Declared outside the try and set to null so the finally block can tell which objects
            // were really created. If the SqlConnection constructor throws, sqlConn is still null
            // and Close is skipped; if ExecuteReader throws, reader is null. Every method below
            // repeats this pattern.
            SqlConnection sqlConn = null;
            SqlDataReader reader = null;
            List<TELSAREXParamRecord> listTELSAREXParam = new List<TELSAREXParamRecord>();

            try

            {
                // Connect to the database.
                sqlConn = new SqlConnection(_T2Conn);
                // ExecuteReader needs an open connection. If Open throws, sqlConn is already
                // assigned, so the finally block still calls Close on it.
                sqlConn.Open();



                // Create a call to the stored procedure
                SqlCommand cmd = new SqlCommand("sp_SelectCodeValue", sqlConn);
                // Without StoredProcedure the name would run as a plain text batch, and the named
                // parameter would not be passed to the procedure's argument.
                cmd.CommandType = CommandType.StoredProcedure;

                // Code is passed through unchanged, with no trimming or empty check. The SQL type
                // is inferred from the .NET type of the value.
                cmd.Parameters.Add(new SqlParameter("@Code", Code));



                // Execute the command.
                reader = cmd.ExecuteReader();
                // Read returns false after the last row, so a query that yields zero rows simply
                // produces an empty list.
                while (reader.Read())
                {
                    // ToString turns a database NULL (DBNull) into an empty string, so NULL values
                    // show up in the list as "" rather than as null.
                    TELSAREXParamRecord loadRecord = new TELSAREXParamRecord { Value = reader["Value"].ToString() };

                    listTELSAREXParam.Add(loadRecord);
                }



            }
            finally
            {
                // Runs on success and on any exception. Each Close has its own null check because
                // either object may never have been created; the connection is closed first, then
                // the reader.
                if (sqlConn != null)
                {
                    sqlConn.Close();
                }
                if (reader != null)
                {
                    reader.Close();
                }
            }


            // Reached only when no exception was thrown. Otherwise the partly filled list is
            // dropped and the exception propagates.
            return listTELSAREXParam;
        }
        //----------------------------------------------------------
        //select Part data
        //----------------------------------------------------------
        public struct PartRecord
        {
            /// <summary>
            /// Holds one part name. FetchPartData maps only Part_Name from each row.
            /// </summary>
            private string _part_Name;


            public string Part_Name
            {
                get { return _part_Name; }
                set { _part_Name = value; }
            }

        }

        /// <summary>
        /// Looks up part names for one part number via sp_FetchPartData and returns one entry per
        /// returned row. A number with no match gives an empty list; one with several rows gives
        /// several names, in reader order.
        /// </summary>
        public List<PartRecord> FetchPartData(string Part_Number)
        {

            SqlConnection sqlConn = null;
            SqlDataReader reader = null;

            List<PartRecord> listPartRecord = new List<PartRecord>();

            try

            {
                // Connect to the database.
                sqlConn = new SqlConnection(_T2Conn);
                sqlConn.Open();



                // Create a call to the stored procedure
                SqlCommand cmd = new SqlCommand("sp_FetchPartData", sqlConn);
                cmd.CommandType = CommandType.StoredProcedure;

                cmd.Parameters.Add(new SqlParameter("@Part_Number", Part_Number));



                // Execute the command.
                reader = cmd.ExecuteReader();
                while (reader.Read())
                {
                    // A NULL Part_Name becomes an empty string through ToString.
                    PartRecord loadRecord = new PartRecord { Part_Name = reader["Part_Name"].ToString() };

                    listPartRecord.Add(loadRecord);
                }



            }
            finally
            {
                if (sqlConn != null)
                {
                    sqlConn.Close();
                }
                if (reader != null)
                {
                    reader.Close();
                }
            }


            return listPartRecord;
        }
        //----------------------------------------------------------
        //select Order data
        //----------------------------------------------------------
        public struct OrderRecord
        {
            /// <summary>
            /// Filled by FetchOrderData. ShipDt keeps its default DateTime.MinValue until a ship
            /// date has been parsed successfully, and FirstSection and SectionCnt stay 0 when no
            /// row is read.
            /// </summary>
            private string _AssyLine, _JobName, _Q2C;
            private DateTime _ShipDt;
            private int _FirstSection, _SectionCnt;
            public string AssyLine
            {
                get { return _AssyLine; }
                set { _AssyLine = value; }
            }
            public string JobName
            {
                get { return _JobName; }
                set { _JobName = value; }
            }
            public string Q2C
            {
                get { return _Q2C; }
                set { _Q2C = value; }
            }
            public DateTime ShipDt
            {
                get { return _ShipDt; }
                set { _ShipDt = value; }
            }
            public int FirstSection
            {
                get { return _FirstSection; }
                set { _FirstSection = value; }
            }
            public int SectionCnt
            {
                get { return _SectionCnt; }
                set { _SectionCnt = value; }
            }
        }

        public OrderRecord FetchOrderData(string Q2C)
        {

            SqlConnection sqlConn = null;
            SqlDataReader reader = null;

            OrderRecord Rec;
            // Created before the query so the method has a default record to return even when the
            // reader yields nothing.
            Rec = new OrderRecord();

            try

            {
                // Connect to the database.
                sqlConn = new SqlConnection(_T2Conn);
                sqlConn.Open();


                // Create a call to the stored procedure
                SqlCommand cmd = new SqlCommand("sp_FetchOrderData", sqlConn);
                cmd.CommandType = CommandType.StoredProcedure;

                // The procedure's argument is named @pQ2C, unlike the @Q2C used by the grid
                // procedures. The name must match the procedure's declaration exactly.
                cmd.Parameters.Add(new SqlParameter("@pQ2C", Q2C));



                // Execute the command.
                reader = cmd.ExecuteReader();
                while (reader.Read())
                {
                    Rec.AssyLine = reader["AssyLine"].ToString();
                    Rec.JobName = reader["JobName"].ToString();
                    Rec.Q2C = reader["Q2C"].ToString();
                    // int.Parse on a NULL column sees "" and throws FormatException. Unlike
                    // ShipDt, this is not caught, so the exception leaves the method after the
                    // finally block. For example, FirstSection "3" parses to 3, while NULL aborts
                    // the call.
                    Rec.FirstSection = int.Parse(reader["FirstSection"].ToString());
                    Rec.SectionCnt = int.Parse(reader["SectionCnt"].ToString());
                    // Only the date conversion is guarded. A NULL ShipDt becomes "",
                    // Convert.ToDateTime throws FormatException and the message goes to the
                    // console. ShipDt then keeps whatever it held before: the default, or an
                    // earlier row's date. If the column is a date type, its text form and the
                    // parse both use the current culture, so the value round-trips.
                    try
                    {
                        Rec.ShipDt = Convert.ToDateTime(reader["ShipDt"].ToString());
                    }
                    catch (System.FormatException e)
                    {
                        Console.WriteLine(e.Message);
                    }
                }



            }
            finally
            {
                if (sqlConn != null)
                {
                    sqlConn.Close();
                }
                if (reader != null)
                {
                    reader.Close();
                }
            }


            return Rec;
        }
        //----------------------------------------------------------
        //select all records
        //----------------------------------------------------------


        public struct TELSAREXGridRecord
        {

            /// <summary>
            /// Wide row type shared by every grid-style query. Each method fills a different subset
            /// of these properties, and anything it does not map stays null or 0, so callers should
            /// read only the properties the producing method sets. As a struct it is copied when
            /// read from a List; to change a property, take the element, edit the copy and store it
            /// back.
            /// </summary>
            int             _ShortId;
            string          _Product_Line;
            string          _Status;
            string          _Q2C;
            string          _OrdsectShipSpt;
            string          _Section;
            string          _OrdSectsNum;
            string          _PartNumber;
            string          _Part_Name;
            int             _Quantity;
            string          _ShortType;
            string          _Impact;
            string          _Remark;
            int             _Clock;
            string          _Sector;
            string          _Cell;
            string          _PartDesc;
            string          _MH;
            string          _Part_Order;
            string          _Ordered;
            string          _Associate;
            string          _Promised;
            string          _Supplier;
            string          _Reason;
            string          _In_Date;
            string          _In_Qty;
            string          _Comment;
            string          _Customer;
            string          _ShortDate;
            int             _Active;
            string          _Start_Date;
            string          _Ship_Date;
            string          _Closure_comments;
            string          _Expeditor;
            string          _Expeditor_Comment;
            string          _Product;
            string          _SupNum;
            string          _ECN;
            string          _SAL;
            string          _Manual_PO_Num;
            string          _Tracking_Number;
            string          _Carrier;
            int             _Receiving_tracking_report;
            string          _Notes_for_receiving;
            string          _Prod_Order_Location;
            string          _OFO_Comments;
            string          _Job_Name;
            string          _Current_Promise;
            string          _Current_Target;
            string          _Org_Target;
            string          _Org_Ship;

            public int ShortId
            {
                get { return _ShortId; }
                set { _ShortId = value; }
            }

            public string Product_Line
            {
                get { return _Product_Line; }
                set { _Product_Line = value; }
            }

            public string Status
            {
                get { return _Status; }
                set { _Status = value; }
            }

            public string Q2C
            {
                get { return _Q2C; }
                set { _Q2C = value; }
            }

            public string OrdsectShipSpt
            {
                get { return _OrdsectShipSpt; }
                set { _OrdsectShipSpt = value; }
            }

            public string Section
            {
                get { return _Section; }
                set { _Section = value; }
            }
           
            public string OrdSectsNum
            {
                get { return _OrdSectsNum; }
                set { _OrdSectsNum = value; }
            }

            public string PartNumber
            {
                get { return _PartNumber; }
                set { _PartNumber = value; }
            }

            public string Part_Name
            {
                get { return _Part_Name; }
                set { _Part_Name = value; }
            }

            /// <summary>
            /// Quantity is an int while most columns are strings. The readers turn an empty (NULL)
            /// Quantity into 0 instead of failing, so 0 here can mean either zero or no value.
            /// </summary>
            public int Quantity
            {
                get { return _Quantity; }
                set { _Quantity = value; }
            }
            public string ShortType
            {
                get { return _ShortType; }
                set { _ShortType = value; }
            }

            public string Impact
            {
                get { return _Impact; }
                set { _Impact = value; }
            }

            public string Remark
            {
                get { return _Remark; }
                set { _Remark = value; }
            }

            public int Clock
            {
                get { return _Clock; }
                set { _Clock = value; }
            }

            public string Sector
            {
                get { return _Sector; }
                set { _Sector = value; }
            }

            public string Cell
            {
                get { return _Cell; }
                set { _Cell = value; }
            }
            public string PartDesc
            {
                get { return _PartDesc; }
                set { _PartDesc = value; }
            }
            public string MH
            {
                get { return _MH; }
                set { _MH = value; }
            }
            public string Part_Order
            {
                get { return _Part_Order; }
                set { _Part_Order = value; }
            }
            public string Ordered
            {
                get { return _Ordered; }
                set { _Ordered = value; }
            }
            public string Associate
            {
                get { return _Associate; }
                set { _Associate = value; }
            }
            public string Promised
            {
                get { return _Promised; }
                set { _Promised = value; }
            }
            public string Supplier
            {
                get { return _Supplier; }
                set { _Supplier = value; }
            }
            public string Reason
            {
                get { return _Reason; }
                set { _Reason = value; }
            }
            public string In_Date
            {
                get { return _In_Date; }
                set { _In_Date = value; }
            }
            public string In_Qty
            {
                get { return _In_Qty; }
                set { _In_Qty = value; }
            }
            public string Comment
            {
                get { return _Comment; }
                set { _Comment = value; }
            }
            public string Customer
            {
                get { return _Customer; }
                set { _Customer = value; }
            }
            public string ShortDate
            {
                get { return _ShortDate; }
                set { _ShortDate = value; }
            }
            /// <summary>
            /// Set only by the readers that map the Active column. As with Quantity, NULL becomes
            /// 0.
            /// </summary>
            public int Active
            {
                get { return _Active; }
                set { _Active = value; }
            }
            public string Start_Date
            {
                get { return _Start_Date; }
                set { _Start_Date = value; }
            }
            public string Ship_Date
            {
                get { return _Ship_Date; }
                set { _Ship_Date = value; }
            }
            public string Closure_comments
            {
                get { return _Closure_comments; }
                set { _Closure_comments = value; }
            }
            public string Expeditor
            {
                get { return _Expeditor; }
                set { _Expeditor = value; }
            }
            public string Expeditor_Comment
            {
                get { return _Expeditor_Comment; }
                set { _Expeditor_Comment = value; }
            }
            public string Product
            {
                get { return _Product; }
                set { _Product = value; }
            }
            public string SupNum
            {
                get { return _SupNum; }
                set { _SupNum = value; }
            }
            public string ECN
            {
                get { return _ECN; }
                set { _ECN = value; }
            }
            public string SAL
            {
                get { return _SAL; }
                set { _SAL = value; }
            }
            public string Manual_PO_Num
            {
                get { return _Manual_PO_Num; }
                set { _Manual_PO_Num = value; }
            }
            public string Tracking_Number
            {
                get { return _Tracking_Number; }
                set { _Tracking_Number = value; }
            }
            public string Carrier
            {
                get { return _Carrier; }
                set { _Carrier = value; }
            }
            public int Receiving_tracking_report
            {
                get { return _Receiving_tracking_report; }
                set { _Receiving_tracking_report = value; }
            }
            public string Notes_for_receiving
            {
                get { return _Notes_for_receiving; }
                set { _Notes_for_receiving = value; }
            }
            public string Prod_Order_Location
            {
                get { return _Prod_Order_Location; }
                set { _Prod_Order_Location = value; }
            }
            public string OFO_Comments
            {
                get { return _OFO_Comments; }
                set { _OFO_Comments = value; }
            }
            public string Job_Name
            {
                get { return _Job_Name; }
                set { _Job_Name = value; }
            }
            public string Current_Promise
            {
                get { return _Current_Promise; }
                set { _Current_Promise = value; }
            }
            public string Current_Target
            {
                get { return _Current_Target; }
                set { _Current_Target = value; }
            }
            public string Org_Target
            {
                get { return _Org_Target; }
                set { _Org_Target = value; }
            }
            public string Org_Ship
            {
                get { return _Org_Ship; }
                set { _Org_Ship = value; }
            }

        }



        /// <summary>
        /// Loads every row from sp_SelectAllShortageRecords into grid records. The five procedure
        /// arguments are fixed literals, not caller input, so every call sends the same request.
        /// Q2C, Section, OrdSectsNum, Expeditor, Promised, Current_Promise, Current_Target,
        /// Org_Target and Org_Ship are not mapped and stay null.
        /// </summary>
        public List<TELSAREXGridRecord> SelectAllRecordsFromTELSAREX()
        {

            SqlConnection sqlConn = null;
            SqlDataReader reader = null;
            List<TELSAREXGridRecord> listTELSAREX = new List<TELSAREXGridRecord>();

            try

            {
                // Connect to the database.
                sqlConn = new SqlConnection(_T2Conn);
                sqlConn.Open();



                // Create a call to the stored procedure
                SqlCommand cmd = new SqlCommand("sp_SelectAllShortageRecords", sqlConn);
                cmd.CommandType = CommandType.StoredProcedure;

                // The literals "1" to "5" are sent as strings on every call.
                // SelectAllRecordsFromTELSAREXExcel sends the same five values, so the two methods
                // call the procedure with identical arguments.
                cmd.Parameters.Add(new SqlParameter("@Product_Line", "1"));
                cmd.Parameters.Add(new SqlParameter("@Status", "2"));
                cmd.Parameters.Add(new SqlParameter("@Q2C", "3"));
                cmd.Parameters.Add(new SqlParameter("@ShortType", "4"));
                cmd.Parameters.Add(new SqlParameter("@ShortDate", "5"));

                // Execute the command.
                reader = cmd.ExecuteReader();
                while (reader.Read())
                {
                    // Every column named here must exist in the result set, or the indexer throws
                    // IndexOutOfRangeException. ShortId is parsed with no empty check, so a NULL
                    // ShortId throws FormatException and aborts the whole load. Quantity and
                    // Active are checked first and become 0 when NULL: Quantity NULL gives 0, "12"
                    // gives 12.
                    TELSAREXGridRecord loadRecord = new TELSAREXGridRecord
                    {
                         ShortId            = int.Parse(reader["ShortId"].ToString()),
                         ShortDate          = reader["ShortDate"].ToString(),
                         Ship_Date          = reader["Ship_Date"].ToString(),
                         ShortType          = reader["ShortType"].ToString(),
                         Status             = reader["Status"].ToString(),
                         Product_Line       = reader["Product_Line"].ToString(),
                         Associate          = reader["Associate"].ToString(),
                         Reason             = reader["Reason"].ToString(),
                         PartDesc           = reader["PartDesc"].ToString(),
                         MH                 = reader["MH"].ToString(),
                         Cell               = reader["Cell"].ToString(),
                         ECN                = reader["ECN"].ToString(),
                         Sector             = reader["Sector"].ToString(),
                         PartNumber         = reader["PartNumber"].ToString(),
                         Part_Name          = reader["Part_Name"].ToString(),
                         Quantity           = reader["Quantity"].ToString()         == "" ? 0 : int.Parse(reader["Quantity"].ToString()),
                         OFO_Comments       = reader["OFO_Comments"].ToString(),
                         SupNum             = reader["SupNum"].ToString(),
                         Part_Order         = reader["Part_Order"].ToString(),
                         Manual_PO_Num      = reader["Manual_PO_Num"].ToString(),
                         Supplier           = reader["Supplier"].ToString(),
                         Impact             = reader["Impact"].ToString(),
                         Expeditor_Comment  = reader["Expeditor_Comment"].ToString(),
                         Closure_comments   = reader["Closure_comments"].ToString(),
                         Notes_for_receiving= reader["Notes_for_receiving"].ToString(),
                         Active             = reader["Active"].ToString()           == "" ? 0 : int.Parse(reader["Active"].ToString())

                    };

                    // Adding a struct stores a copy in the list, so each entry is independent of
                    // the local built for the next row.
                    listTELSAREX.Add(loadRecord);
                }



            }
            finally
            {
                if (sqlConn != null)
                {
                    sqlConn.Close();
                }
                if (reader != null)
                {
                    reader.Close();
                }
            }


            return listTELSAREX;
        }
        //----------------------------------------------------------
        //select all records for Excel
        //----------------------------------------------------------

        public struct TELSAREXGridRecordExcel
        {

            /// <summary>
            /// Narrower row type filled by SelectAllRecordsFromTELSAREXExcel, which sets all
            /// seventeen of its properties. It has no Status, Product_Line, Associate or Active.
            /// </summary>
            int _ShortId;
            string _ShortDate;
            string _Ship_Date;
            string _PartNumber;
            string _Part_Name;
            string _PartDesc;
            int _Quantity;
            string _Sector;
            string _Cell;
            string _OFO_Comments;
            string _SupNum;
            string _Part_Order;
            string _Manual_PO_Num;
            string _Expeditor_Comment;
            string _Closure_comments;
            string _Impact;
            string _Notes_for_receiving;

            public int ShortId
            {
                get { return _ShortId; }
                set { _ShortId = value; }
            }

            public string ShortDate
            {
                get { return _ShortDate; }
                set { _ShortDate = value; }
            }

            public string Ship_Date
            {
                get { return _Ship_Date; }
                set { _Ship_Date = value; }
            }

            public string PartNumber
            {
                get { return _PartNumber; }
                set { _PartNumber = value; }
            }

            public string Part_Name
            {
                get { return _Part_Name; }
                set { _Part_Name = value; }
            }

            public string PartDesc
            {
                get { return _PartDesc; }
                set { _PartDesc = value; }
            }

            public int Quantity
            {
                get { return _Quantity; }
                set { _Quantity = value; }
            }

            public string Sector
            {
                get { return _Sector; }
                set { _Sector = value; }
            }

            public string Cell
            {
                get { return _Cell; }
                set { _Cell = value; }
            }

            public string OFO_Comments
            {
                get { return _OFO_Comments; }
                set { _OFO_Comments = value; }
            }

            public string SupNum
            {
                get { return _SupNum; }
                set { _SupNum = value; }
            }

            public string Part_Order
            {
                get { return _Part_Order; }
                set { _Part_Order = value; }
            }

            public string Manual_PO_Num
            {
                get { return _Manual_PO_Num; }
                set { _Manual_PO_Num = value; }
            }

            public string Expeditor_Comment
            {
                get { return _Expeditor_Comment; }
                set { _Expeditor_Comment = value; }
            }

            public string Closure_comments
            {
                get { return _Closure_comments; }
                set { _Closure_comments = value; }
            }

            public string Impact
            {
                get { return _Impact; }
                set { _Impact = value; }
            }

            public string Notes_for_receiving
            {
                get { return _Notes_for_receiving; }
                set { _Notes_for_receiving = value; }
            }
        }


        /// <summary>
        /// Calls the same procedure with the same fixed arguments as SelectAllRecordsFromTELSAREX,
        /// but copies each row into TELSAREXGridRecordExcel. The same NULL rules apply: ShortId
        /// must be numeric, and a NULL Quantity becomes 0.
        /// </summary>
        public List<TELSAREXGridRecordExcel> SelectAllRecordsFromTELSAREXExcel()
        {

            SqlConnection sqlConn = null;
            SqlDataReader reader = null;
            List<TELSAREXGridRecordExcel> listTELSAREX = new List<TELSAREXGridRecordExcel>();

            try

            {
                // Connect to the database.
                sqlConn = new SqlConnection(_T2Conn);
                sqlConn.Open();



                // Create a call to the stored procedure
                SqlCommand cmd = new SqlCommand("sp_SelectAllShortageRecords", sqlConn);
                cmd.CommandType = CommandType.StoredProcedure;

                // Kept identical to the literals in SelectAllRecordsFromTELSAREX. Changing one set
                // without the other makes the two methods call the procedure with different
                // arguments.
                cmd.Parameters.Add(new SqlParameter("@Product_Line", "1"));
                cmd.Parameters.Add(new SqlParameter("@Status", "2"));
                cmd.Parameters.Add(new SqlParameter("@Q2C", "3"));
                cmd.Parameters.Add(new SqlParameter("@ShortType", "4"));
                cmd.Parameters.Add(new SqlParameter("@ShortDate", "5"));

                // Execute the command.
                reader = cmd.ExecuteReader();
                while (reader.Read())
                {
                    TELSAREXGridRecordExcel loadRecord = new TELSAREXGridRecordExcel
                    {
                        ShortId = int.Parse(reader["ShortId"].ToString()),
                        ShortDate = reader["ShortDate"].ToString(),
                        Ship_Date = reader["Ship_Date"].ToString(),
                        PartDesc = reader["PartDesc"].ToString(),
                        Cell = reader["Cell"].ToString(),
                        Sector = reader["Sector"].ToString(),
                        PartNumber = reader["PartNumber"].ToString(),
                        Part_Name = reader["Part_Name"].ToString(),
                        Quantity = reader["Quantity"].ToString() == "" ? 0 : int.Parse(reader["Quantity"].ToString()),
                        OFO_Comments = reader["OFO_Comments"].ToString(),
                        SupNum = reader["SupNum"].ToString(),
                        Part_Order = reader["Part_Order"].ToString(),
                        Manual_PO_Num = reader["Manual_PO_Num"].ToString(),
                        Impact = reader["Impact"].ToString(),
                        Expeditor_Comment = reader["Expeditor_Comment"].ToString(),
                        Closure_comments = reader["Closure_comments"].ToString(),
                        Notes_for_receiving = reader["Notes_for_receiving"].ToString()

                    };

                    listTELSAREX.Add(loadRecord);
                }



            }
            finally
            {
                if (sqlConn != null)
                {
                    sqlConn.Close();
                }
                if (reader != null)
                {
                    reader.Close();
                }
            }


            return listTELSAREX;
        }

        //----------------------------------------------------------
        //select  records
        //----------------------------------------------------------


        public List<TELSAREXGridRecord> SelectARecordsFromTELSAREX(int ShortId)
        {

            // Reads the rows for one ShortId through sp_SelectAShortageRecords but returns a list,
            // one entry per row, so an unknown id gives an empty list. Unlike the all-records
            // loads, it maps Q2C and Expeditor. It does not map Active, which stays 0.
            SqlConnection sqlConn = null;
            SqlDataReader reader = null;
            List<TELSAREXGridRecord> listTELSAREX = new List<TELSAREXGridRecord>();

            try

            {
                // Connect to the database.
                sqlConn = new SqlConnection(_T2Conn);
                sqlConn.Open();



                // Create a call to the stored procedure
                SqlCommand cmd = new SqlCommand("sp_SelectAShortageRecords", sqlConn);
                cmd.CommandType = CommandType.StoredProcedure;

                // Passed as an int. An id of 0 is sent as 0, not turned into NULL as in
                // InsertOrUpdateMSMPRecord.
                cmd.Parameters.Add(new SqlParameter("@ShortId", ShortId));


                // Execute the command.
                reader = cmd.ExecuteReader();
                while (reader.Read())
                {
                    // The OrdSectsNum column is stored in the Section property, and OrdSectsNum
                    // stays null. SelectShortageSheetReport does the reverse and reads a Section
                    // column into OrdSectsNum, so the property a caller should read depends on
                    // which method produced the record.
                    TELSAREXGridRecord loadRecord = new TELSAREXGridRecord
                    {
                        ShortId = int.Parse(reader["ShortId"].ToString()),
                        ShortDate = reader["ShortDate"].ToString(),
                        Ship_Date = reader["Ship_Date"].ToString(),
                        Section = reader["OrdSectsNum"].ToString(),
                        ShortType = reader["ShortType"].ToString(),
                        Status = reader["Status"].ToString(),
                        Product_Line = reader["Product_Line"].ToString(),
                        Q2C = reader["Q2C"].ToString(),
                        Associate = reader["Associate"].ToString(),
                        Reason = reader["Reason"].ToString(),
                        PartDesc = reader["PartDesc"].ToString(),
                        MH = reader["MH"].ToString(),
                        Cell = reader["Cell"].ToString(),
                        ECN = reader["ECN"].ToString(),
                        Sector = reader["Sector"].ToString(),
                        PartNumber = reader["PartNumber"].ToString(),
                        Part_Name = reader["Part_Name"].ToString(),
                        Quantity = reader["Quantity"].ToString() == "" ? 0 : int.Parse(reader["Quantity"].ToString()),
                        OFO_Comments = reader["OFO_Comments"].ToString(),
                        SupNum = reader["SupNum"].ToString(),
                        Part_Order = reader["Part_Order"].ToString(),
                        Manual_PO_Num = reader["Manual_PO_Num"].ToString(),
                        Supplier = reader["Supplier"].ToString(),
                        Impact = reader["Impact"].ToString(),
                        Expeditor = reader["Expeditor"].ToString(),
                        Expeditor_Comment = reader["Expeditor_Comment"].ToString(),
                        Closure_comments = reader["Closure_comments"].ToString(),
                        Notes_for_receiving = reader["Notes_for_receiving"].ToString()

                    };

                    listTELSAREX.Add(loadRecord);
                }



            }
            finally
            {
                if (sqlConn != null)
                {
                    sqlConn.Close();
                }
                if (reader != null)
                {
                    reader.Close();
                }
            }


            return listTELSAREX;
        }



        //----------------------------------------------------------
        //select all records Search
        //----------------------------------------------------------


        public List<TELSAREXGridRecord> SelectAllRecordsFromTELSAREXSearch(string Status, string Q2C, string ShortType, string ShortDate)
        {

            // Filtered form of the all-records load. The four arguments go to
            // sp_SelectAllShortageRecordsSearch unchanged, so how empty or null filters behave is
            // up to the procedure. Rows are mapped exactly as in SelectAllRecordsFromTELSAREX,
            // including Active and the NULL-to-0 rule.
            SqlConnection sqlConn = null;
            SqlDataReader reader = null;
            List<TELSAREXGridRecord> listTELSAREX = new List<TELSAREXGridRecord>();

            try

            {
                // Connect to the database.
                sqlConn = new SqlConnection(_T2Conn);
                sqlConn.Open();



                // Create a call to the stored procedure
                SqlCommand cmd = new SqlCommand("sp_SelectAllShortageRecordsSearch", sqlConn);
                cmd.CommandType = CommandType.StoredProcedure;

                // No @Product_Line argument is sent here, unlike the unfiltered load. Each
                // filter's type is inferred from the string, and the text is neither trimmed nor
                // checked.
                cmd.Parameters.Add(new SqlParameter("@Status", Status));
                cmd.Parameters.Add(new SqlParameter("@Q2C", Q2C));
                cmd.Parameters.Add(new SqlParameter("@ShortType", ShortType));
                cmd.Parameters.Add(new SqlParameter("@ShortDate", ShortDate));

                // Execute the command.
                reader = cmd.ExecuteReader();
                while (reader.Read())
                {
                    TELSAREXGridRecord loadRecord = new TELSAREXGridRecord
                    {
                        ShortId = int.Parse(reader["ShortId"].ToString()),
                        ShortDate = reader["ShortDate"].ToString(),
                        Ship_Date = reader["Ship_Date"].ToString(),
                        ShortType = reader["ShortType"].ToString(),
                        Status = reader["Status"].ToString(),
                        Product_Line = reader["Product_Line"].ToString(),
                        Associate = reader["Associate"].ToString(),
                        Reason = reader["Reason"].ToString(),
                        PartDesc = reader["PartDesc"].ToString(),
                        MH = reader["MH"].ToString(),
                        Cell = reader["Cell"].ToString(),
                        ECN = reader["ECN"].ToString(),
                        Sector = reader["Sector"].ToString(),
                        PartNumber = reader["PartNumber"].ToString(),
                        Part_Name = reader["Part_Name"].ToString(),
                        Quantity = reader["Quantity"].ToString() == "" ? 0 : int.Parse(reader["Quantity"].ToString()),
                        OFO_Comments = reader["OFO_Comments"].ToString(),
                        SupNum = reader["SupNum"].ToString(),
                        Part_Order = reader["Part_Order"].ToString(),
                        Manual_PO_Num = reader["Manual_PO_Num"].ToString(),
                        Supplier = reader["Supplier"].ToString(),
                        Impact = reader["Impact"].ToString(),
                        Expeditor_Comment = reader["Expeditor_Comment"].ToString(),
                        Closure_comments = reader["Closure_comments"].ToString(),
                        Notes_for_receiving = reader["Notes_for_receiving"].ToString(),
                        Active = reader["Active"].ToString() == "" ? 0 : int.Parse(reader["Active"].ToString())

                    };

                    listTELSAREX.Add(loadRecord);
                }



            }
            finally
            {
                if (sqlConn != null)
                {
                    sqlConn.Close();
                }
                if (reader != null)
                {
                    reader.Close();
                }
            }


            return listTELSAREX;
        }



        //----------------------------------------------------------
        //insert and update
        //----------------------------------------------------------

        public struct TELSAREXStoredProcResultRecord
        {

            /// <summary>
            /// Result of the two write methods. ShortId and ROW_COUNT come from the result set the
            /// procedure returns, not from output parameters. Both stay 0 when no row comes back or
            /// a value is not numeric.
            /// </summary>
            int _ShortId;
            int _ROW_COUNT;

            public int ShortId
            {
                get { return _ShortId; }
                set { _ShortId = value; }
            }
            public int ROW_COUNT
            {
                get { return _ROW_COUNT; }
                set { _ROW_COUNT = value; }
            }
        }

        public TELSAREXStoredProcResultRecord InsertOrUpdateMSMPRecord(
               int           ShortId
              ,DateTime      ShortDate
              ,string        ShortType
              ,string        Ship_Date
              ,string        Section
              ,string        Status
              ,string        Product_Line
              ,string        Order
              ,string        Associate
              ,string        Reason
              ,string        Component_Desc
              ,string        MH
              ,string        Cell
              ,string        ECN
              ,string        Sector
              ,string        PartNumber
              ,int           Quantity
              ,string        OFO_Comments
              ,string        SupNum
              ,string        Part_Order
              ,string        Manual_PO_Num
              ,string        Supplier
              ,string        Impact
              ,string        Expeditor_Comment
              ,string        Expeditor
              ,string        Closure_comments
              ,string        Notes_for_receiving
              ,string        Created_By
              ,string        Updated_By
               )
        {

            SqlConnection sqlConn = null;
            SqlDataReader reader = null;
            TELSAREXStoredProcResultRecord Rec;
            // Starts at ShortId 0 and ROW_COUNT 0, which is what the caller gets if the procedure
            // returns no rows.
            Rec = new TELSAREXStoredProcResultRecord();

            try

            {
                // Connect to the database.
                sqlConn = new SqlConnection(_T2Conn);
                sqlConn.Open();

                // Create a call to the stored procedure
                SqlCommand cmd = new SqlCommand("sp_InsertORUpdateShortage", sqlConn);
                cmd.CommandType = CommandType.StoredProcedure;

                // ShortId 0 is sent as NULL; any other value is sent as the int itself. The
                // conditional mixes DBNull and int, so both branches become object.
                cmd.Parameters.Add("@ShortId"            ,SqlDbType.Int).Value                = ShortId == 0 ? Convert.DBNull : ShortId;
                // ShortDate is a non-nullable DateTime, so it is always sent and has no NULL
                // mapping. A value before 1753 is outside the range of SqlDbType.DateTime and
                // fails when the command runs.
                cmd.Parameters.Add("@ShortDate"          ,SqlDbType.DateTime).Value           = ShortDate;
                // Rule for the string arguments that follow: exactly "" becomes NULL. Whitespace
                // such as " " is sent unchanged, and a null argument is assigned as null, not
                // DBNull.
                cmd.Parameters.Add("@ShortType"          ,SqlDbType.VarChar).Value            = ShortType == "" ? Convert.DBNull : ShortType;
                // Ship_Date is the one string compared with null instead of "". A null value
                // becomes NULL, while an empty string is sent as an empty string.
                cmd.Parameters.Add("@Ship_Date"          ,SqlDbType.VarChar).Value            = Ship_Date == null ? Convert.DBNull : Ship_Date;
                cmd.Parameters.Add("@Section"            ,SqlDbType.VarChar).Value            = Section == "" ? Convert.DBNull : Section;
                cmd.Parameters.Add("@Status"             ,SqlDbType.VarChar).Value            = Status == "" ? Convert.DBNull : Status;
                cmd.Parameters.Add("@Product_Line"       ,SqlDbType.VarChar).Value            = Product_Line == "" ? Convert.DBNull : Product_Line;
                cmd.Parameters.Add("@Order"              ,SqlDbType.VarChar).Value            = Order == "" ? Convert.DBNull : Order;
                cmd.Parameters.Add("@Associate"          ,SqlDbType.VarChar).Value            = Associate == "" ? Convert.DBNull : Associate;
                cmd.Parameters.Add("@Reason"             ,SqlDbType.VarChar).Value            = Reason == "" ? Convert.DBNull : Reason;
                cmd.Parameters.Add("@Component_Desc"     ,SqlDbType.VarChar).Value            = Component_Desc == "" ? Convert.DBNull : Component_Desc;
                cmd.Parameters.Add("@MH"                 ,SqlDbType.VarChar).Value            = MH == "" ? Convert.DBNull : MH;
                cmd.Parameters.Add("@Cell"               ,SqlDbType.VarChar).Value            = Cell == "" ? Convert.DBNull : Cell;
                cmd.Parameters.Add("@ECN"                ,SqlDbType.VarChar).Value            = ECN == "" ? Convert.DBNull : ECN;
                cmd.Parameters.Add("@Sector"             ,SqlDbType.VarChar).Value            = Sector == "" ? Convert.DBNull : Sector;
                cmd.Parameters.Add("@PartNumber"         ,SqlDbType.VarChar).Value            = PartNumber == "" ? Convert.DBNull : PartNumber; 
                // Quantity 0 is sent as NULL, the same rule as ShortId. Negative values are sent
                // unchanged.
                cmd.Parameters.Add("@Quantity"           ,SqlDbType.Int).Value                = Quantity == 0 ? Convert.DBNull : Quantity; 
                cmd.Parameters.Add("@OFO_Comments"       ,SqlDbType.VarChar).Value            = OFO_Comments == "" ? Convert.DBNull : OFO_Comments;
                cmd.Parameters.Add("@SupNum"             ,SqlDbType.VarChar).Value            = SupNum == "" ? Convert.DBNull : SupNum; 
                cmd.Parameters.Add("@Part_Order"         ,SqlDbType.VarChar).Value            = Part_Order == "" ? Convert.DBNull : Part_Order;
                cmd.Parameters.Add("@Manual_PO_Num"      ,SqlDbType.VarChar).Value            = Manual_PO_Num == "" ? Convert.DBNull : Manual_PO_Num; 
                cmd.Parameters.Add("@Supplier"           ,SqlDbType.VarChar).Value            = Supplier == "" ? Convert.DBNull : Supplier; 
                cmd.Parameters.Add("@Impact"             ,SqlDbType.VarChar).Value            = Impact == "" ? Convert.DBNull : Impact; 
                cmd.Parameters.Add("@Expeditor_Comment"  ,SqlDbType.VarChar).Value            = Expeditor_Comment == "" ? Convert.DBNull : Expeditor_Comment; 
                cmd.Parameters.Add("@Expeditor"          ,SqlDbType.VarChar).Value            = Expeditor == "" ? Convert.DBNull : Expeditor; 
                cmd.Parameters.Add("@Closure_comments"   ,SqlDbType.VarChar).Value            = Closure_comments == "" ? Convert.DBNull : Closure_comments; 
                cmd.Parameters.Add("@Notes_for_receiving",SqlDbType.VarChar).Value            = Notes_for_receiving == "" ? Convert.DBNull : Notes_for_receiving;
                cmd.Parameters.Add("@Created_By"         ,SqlDbType.VarChar).Value            = Created_By == "" ? Convert.DBNull : Created_By; 
                cmd.Parameters.Add("@Updated_By"         ,SqlDbType.VarChar).Value            = Updated_By == "" ? Convert.DBNull : Updated_By;



                // Execute the command.
                reader = cmd.ExecuteReader();
                // The procedure's result set is read row by row, and each row overwrites Rec, so
                // with several rows the last ShortId and ROW_COUNT win. ExecuteReader is used
                // because the values come back as columns, not as an affected-row count.
                while (reader.Read())
                {
                    try
                    {
                        // Each field is parsed in its own try. A NULL or non-numeric ShortId,
                        // which throws FormatException, therefore does not stop ROW_COUNT from
                        // being read, and the failed field keeps its previous value. A missing
                        // column throws IndexOutOfRangeException, which is not caught here.
                        Rec.ShortId = int.Parse(reader["ShortId"].ToString());
                    }
                    catch (System.FormatException e)
                    {
                        Console.WriteLine(e.Message);
                    }

                    try
                    {
                        Rec.ROW_COUNT = int.Parse(reader["ROW_COUNT"].ToString());
                    }
                    catch (System.FormatException e)
                    {
                        Console.WriteLine(e.Message);
                    }
                    
                }

            }
            finally
            {
                if (sqlConn != null)
                {
                    sqlConn.Close();
                }
                if (reader != null)
                {
                    reader.Close();
                }
            }


            // Returned as a copy of the struct. If an exception other than FormatException occurs,
            // nothing is returned and the exception propagates after the finally block.
            return Rec;
        }

        /// <summary>
        /// Calls sp_UpdateCloseStatus for one ShortId, passing Updated_By. It returns the ShortId
        /// and ROW_COUNT columns the procedure sends back, with the same last-row-wins and
        /// parse-failure rules as InsertOrUpdateMSMPRecord.
        /// </summary>
        public TELSAREXStoredProcResultRecord UpdateCloseStatus(
              int       ShortId
            , string    Updated_By
          )
        {

            SqlConnection sqlConn = null;
            SqlDataReader reader = null;
            TELSAREXStoredProcResultRecord Rec;
            Rec = new TELSAREXStoredProcResultRecord();

            try

            {
                // Connect to the database.
                sqlConn = new SqlConnection(_T2Conn);
                sqlConn.Open();

                // Create a call to the stored procedure
                SqlCommand cmd = new SqlCommand("sp_UpdateCloseStatus", sqlConn);
                cmd.CommandType = CommandType.StoredProcedure;

                // Unlike InsertOrUpdateMSMPRecord, no value is mapped to NULL: ShortId 0 is sent
                // as 0, and an empty Updated_By as an empty string.
                cmd.Parameters.Add("@ShortId", SqlDbType.Int).Value           = ShortId;
                cmd.Parameters.Add("@Updated_By", SqlDbType.VarChar).Value    = Updated_By;
         



                // Execute the command.
                reader = cmd.ExecuteReader();
                while (reader.Read())
                {
                    try
                    {
                        Rec.ShortId = int.Parse(reader["ShortId"].ToString());
                    }
                    catch (System.FormatException e)
                    {
                        Console.WriteLine(e.Message);
                    }

                    try
                    {
                        Rec.ROW_COUNT = int.Parse(reader["ROW_COUNT"].ToString());
                    }
                    catch (System.FormatException e)
                    {
                        Console.WriteLine(e.Message);
                    }

                }

            }
            finally
            {
                if (sqlConn != null)
                {
                    sqlConn.Close();
                }
                if (reader != null)
                {
                    reader.Close();
                }
            }


            return Rec;
        }


        //----------------------------------------------------------
        //User Role
        //----------------------------------------------------------
        public struct UserRole
        {
            /// <summary>
            /// One role name per row returned for a user.
            /// </summary>
            private string _Role;

            public string Role
            {
                get { return _Role; }
                set { _Role = value; }
            }

        }

        /// <summary>
        /// Returns every Role value sp_SelectUserRole yields for the given user name. No rows gives
        /// an empty list; several rows give several roles, duplicates included if the procedure
        /// returns them.
        /// </summary>
        public List<UserRole> SelectUserRole(string User)
        {

            SqlConnection sqlConn = null;
            SqlDataReader reader = null;
            List<UserRole> listUserRole = new List<UserRole>();

            try

            {
                // Connect to the database.
                sqlConn = new SqlConnection(_T2Conn);
                sqlConn.Open();


                // Create a call to the stored procedure
                SqlCommand cmd = new SqlCommand("sp_SelectUserRole", sqlConn);
                cmd.CommandType = CommandType.StoredProcedure;

                cmd.Parameters.Add("@User", SqlDbType.VarChar).Value = User;




                // Execute the command.
                reader = cmd.ExecuteReader();
                while (reader.Read())
                {
                    // The record is built inside a try, so a FormatException skips only that row
                    // and is written to the console. Other exceptions, such as a missing Role
                    // column, still end the call.
                    try
                    {
                        UserRole userRecord = new UserRole {
                            Role = reader["Role"].ToString()
                        };

                        listUserRole.Add(userRecord);
                    }
                    catch (System.FormatException e)
                    {
                        Console.WriteLine(e.Message);
                    }
      
                }

            }
            finally
            {
                if (sqlConn != null)
                {
                    sqlConn.Close();
                }
                if (reader != null)
                {
                    reader.Close();
                }
            }


            return listUserRole;
        }


        //----------------------------------------------------------
        //SWBD Shortages
        //----------------------------------------------------------

        public List<TELSAREXGridRecord> SelectSWBDShortagesByShipDate(
            string Status,
            string OrderNo,
            string PartNo,
            string Section,
            string Sector,
            string OrderBy
            )
        {

            // Reads rows from sp_SWBDShortages, filtered by the six arguments, into
            // TELSAREXGridRecord using its own column set. Several columns have spaced names and
            // land in differently named properties: "Target Date" goes to Current_Target, "Ship
            // Date" to Org_Ship, "Original Target" to Org_Target. ShortId is never set and stays
            // 0.
            SqlConnection sqlConn = null;
            SqlDataReader reader = null;
            List<TELSAREXGridRecord> listTELSAREX = new List<TELSAREXGridRecord>();

            try

            {
                // Connect to the database.
                sqlConn = new SqlConnection(_T2Conn);
                sqlConn.Open();

                // Create a call to the stored procedure
                SqlCommand cmd = new SqlCommand("sp_SWBDShortages", sqlConn);
                // Parameters are added before CommandType is set. That order has no effect,
                // because nothing is sent until ExecuteReader. Each is sent as VarChar with no
                // explicit size, so the size is taken from the value.
                cmd.Parameters.Add("@Status", SqlDbType.VarChar).Value = Status;
                cmd.Parameters.Add("@OrderNo", SqlDbType.VarChar).Value = OrderNo;
                cmd.Parameters.Add("@PartNo", SqlDbType.VarChar).Value = PartNo;
                cmd.Parameters.Add("@Section", SqlDbType.VarChar).Value = Section;
                cmd.Parameters.Add("@Sector", SqlDbType.VarChar).Value = Sector;
                cmd.Parameters.Add("@OrderBy", SqlDbType.VarChar).Value = OrderBy;
                cmd.CommandType = CommandType.StoredProcedure;





                // Execute the command.
                reader = cmd.ExecuteReader();
                while (reader.Read())
                {
                    // Column names must match the procedure's output exactly, spaces included.
                    // "Order" goes to Ordered and "OrdSectsNum" to Section. A NULL Quantity
                    // becomes 0; every other mapped column is kept as the text ToString produces.
                    TELSAREXGridRecord loadRecord = new TELSAREXGridRecord
                    {
                        Current_Promise    = reader["Current Promise"].ToString(),
                        Current_Target     = reader["Target Date"].ToString(),
                        Org_Target         = reader["Original Target"].ToString(),
                        Org_Ship           = reader["Ship Date"].ToString(),
                        Ordered            = reader["Order"].ToString(),
                        Job_Name           = reader["JobName"].ToString(),
                        Section            = reader["OrdSectsNum"].ToString(),
                        PartNumber         = reader["PartNumber"].ToString(),
                        Quantity           = reader["Quantity"].ToString() == "" ? 0 : int.Parse(reader["Quantity"].ToString()),
                        PartDesc           = reader["PartDesc"].ToString(),
                        OFO_Comments       = reader["OFO_Comments"].ToString(),
                        Part_Order         = reader["Part_Order"].ToString(),
                        Manual_PO_Num      = reader["Manual_PO_Num"].ToString(),
                        Promised           = reader["Promised"].ToString(),
                        Reason             = reader["Reason"].ToString(),
                        Expeditor_Comment  = reader["Expeditor_Comment"].ToString(),
                        Closure_comments   = reader["Closure_comments"].ToString(),
                        Status             = reader["Status"].ToString(),
                        ShortDate          = reader["ShortDate"].ToString()

                        };

                        listTELSAREX.Add(loadRecord);
                }
                
            }
            finally
            {
                if (sqlConn != null)
                {
                    sqlConn.Close();
                }
                if (reader != null)
                {
                    reader.Close();
                }
            }


            return listTELSAREX;
        }
        //----------------------------------------------------------
        //LVDO Shortages
        //----------------------------------------------------------

        public List<TELSAREXGridRecord> SelectLVDOShortagesByShipDate(
            string OrderBy
            )
        {

            // Reads rows from sp_LVDOShortages, sending only a sort argument, and maps them
            // exactly like SelectAllRecordsFromTELSAREX. The same NULL rules hold: a NULL ShortId
            // throws, while a NULL Quantity or Active becomes 0.
            SqlConnection sqlConn = null;
            SqlDataReader reader = null;
            List<TELSAREXGridRecord> listTELSAREX = new List<TELSAREXGridRecord>();



            try

            {
                // Connect to the database.
                sqlConn = new SqlConnection(_T2Conn);
                sqlConn.Open();

                // Create a call to the stored procedure
                SqlCommand cmd = new SqlCommand("sp_LVDOShortages", sqlConn);
                // OrderBy is passed through as text. The values it accepts are defined by the
                // procedure and are not checked here.
                cmd.Parameters.Add("@OrderBy", SqlDbType.VarChar).Value = OrderBy;
                cmd.CommandType = CommandType.StoredProcedure;





            // Execute the command.
            reader = cmd.ExecuteReader();
                while (reader.Read())
                {
                    TELSAREXGridRecord loadRecord = new TELSAREXGridRecord
                    {
                        ShortId = int.Parse(reader["ShortId"].ToString()),
                        ShortDate = reader["ShortDate"].ToString(),
                        Ship_Date = reader["Ship_Date"].ToString(),
                        ShortType = reader["ShortType"].ToString(),
                        Status = reader["Status"].ToString(),
                        Product_Line = reader["Product_Line"].ToString(),
                        Associate = reader["Associate"].ToString(),
                        Reason = reader["Reason"].ToString(),
                        PartDesc = reader["PartDesc"].ToString(),
                        MH = reader["MH"].ToString(),
                        Cell = reader["Cell"].ToString(),
                        ECN = reader["ECN"].ToString(),
                        Sector = reader["Sector"].ToString(),
                        PartNumber = reader["PartNumber"].ToString(),
                        Part_Name = reader["Part_Name"].ToString(),
                        Quantity = reader["Quantity"].ToString() == "" ? 0 : int.Parse(reader["Quantity"].ToString()),
                        OFO_Comments = reader["OFO_Comments"].ToString(),
                        SupNum = reader["SupNum"].ToString(),
                        Part_Order = reader["Part_Order"].ToString(),
                        Manual_PO_Num = reader["Manual_PO_Num"].ToString(),
                        Supplier = reader["Supplier"].ToString(),
                        Impact = reader["Impact"].ToString(),
                        Expeditor_Comment = reader["Expeditor_Comment"].ToString(),
                        Closure_comments = reader["Closure_comments"].ToString(),
                        Notes_for_receiving = reader["Notes_for_receiving"].ToString(),
                        Active = reader["Active"].ToString() == "" ? 0 : int.Parse(reader["Active"].ToString())

                    };

                    listTELSAREX.Add(loadRecord);
                }

            }
            finally
            {
                if (sqlConn != null)
                {
                    sqlConn.Close();
                }
                if (reader != null)
                {
                    reader.Close();
                }
            }






            return listTELSAREX;
        }

        //----------------------------------------------------------
        //Reports
        //----------------------------------------------------------
        public List<TELSAREXParamRecord> SelectPartNumber()
        {

            // Lists the Value column of every row sp_SelectPartNumber returns. No parameters are
            // sent, and reusing TELSAREXParamRecord gives the result the same shape as
            // SelectParamData's output.
            SqlConnection sqlConn = null;
            SqlDataReader reader = null;
            List<TELSAREXParamRecord> listTELSAREXParam = new List<TELSAREXParamRecord>();

            try

            {
                // Connect to the database.
                sqlConn = new SqlConnection(_T2Conn);
                sqlConn.Open();



                // Create a call to the stored procedure
                SqlCommand cmd = new SqlCommand("sp_SelectPartNumber", sqlConn);
                cmd.CommandType = CommandType.StoredProcedure;



                // Execute the command.
                reader = cmd.ExecuteReader();
                while (reader.Read())
                {
                    TELSAREXParamRecord loadRecord = new TELSAREXParamRecord { Value = reader["Value"].ToString() };

                    listTELSAREXParam.Add(loadRecord);
                }



            }
            finally
            {
                if (sqlConn != null)
                {
                    sqlConn.Close();
                }
                if (reader != null)
                {
                    reader.Close();
                }
            }


            return listTELSAREXParam;
        }

        /// <summary>
        /// Same shape as SelectPartNumber but reads from sp_SelectOrderNumber. Rows come back in
        /// reader order, with NULL values as empty strings.
        /// </summary>
        public List<TELSAREXParamRecord> SelectOrderNumber()
        {

            SqlConnection sqlConn = null;
            SqlDataReader reader = null;
            List<TELSAREXParamRecord> listTELSAREXParam = new List<TELSAREXParamRecord>();

            try

            {
                // Connect to the database.
                sqlConn = new SqlConnection(_T2Conn);
                sqlConn.Open();



                // Create a call to the stored procedure
                SqlCommand cmd = new SqlCommand("sp_SelectOrderNumber", sqlConn);
                cmd.CommandType = CommandType.StoredProcedure;



                // Execute the command.
                reader = cmd.ExecuteReader();
                while (reader.Read())
                {
                    TELSAREXParamRecord loadRecord = new TELSAREXParamRecord { Value = reader["Value"].ToString() };

                    listTELSAREXParam.Add(loadRecord);
                }



            }
            finally
            {
                if (sqlConn != null)
                {
                    sqlConn.Close();
                }
                if (reader != null)
                {
                    reader.Close();
                }
            }


            return listTELSAREXParam;
        }

        //----------------------------------------------------------
        //Shortage Sheet
        //----------------------------------------------------------
        public List<TELSAREXGridRecord> SelectShortageSheetReport(
         string OrderNo,
         string Section

         )
        {

            // Reads rows for one order and section from sp_ShortageSheetReport. The mapping
            // differs from the grid loads: the Section column fills OrdSectsNum, "Ship Date" (with
            // a space) fills Ship_Date, and In_Qty and Promised are set, while ShortId and Status
            // are not.
            SqlConnection sqlConn = null;
            SqlDataReader reader = null;
            List<TELSAREXGridRecord> listTELSAREX = new List<TELSAREXGridRecord>();

            try

            {
                // Connect to the database.
                sqlConn = new SqlConnection(_T2Conn);
                sqlConn.Open();

                // Create a call to the stored procedure
                SqlCommand cmd = new SqlCommand("sp_ShortageSheetReport", sqlConn);
                // Both filters are sent as VarChar exactly as given. Empty or null values are not
                // converted, so their meaning is left to the procedure.
                cmd.Parameters.Add("@OrderNo", SqlDbType.VarChar).Value = OrderNo;
                cmd.Parameters.Add("@Section", SqlDbType.VarChar).Value = Section;
                cmd.CommandType = CommandType.StoredProcedure;

               

                // Execute the command.
                reader = cmd.ExecuteReader();
                while (reader.Read())
                {
                    // Quantity uses the same empty-to-0 rule. In_Qty stays a string, so a NULL
                    // In_Qty comes back as "" rather than 0.
                    TELSAREXGridRecord loadRecord = new TELSAREXGridRecord
                    {

                        OrdSectsNum = reader["Section"].ToString(), 
                        Cell = reader["Cell"].ToString(),
                        Ship_Date = reader["Ship Date"].ToString(),
                        PartNumber = reader["PartNumber"].ToString(),
                        Quantity = reader["Quantity"].ToString() == "" ? 0 : int.Parse(reader["Quantity"].ToString()),
                        PartDesc = reader["PartDesc"].ToString(),
                        Part_Name = reader["Part_Name"].ToString(),
                        OFO_Comments = reader["OFO_Comments"].ToString(),
                        Promised = reader["Promised"].ToString(),
                        In_Qty = reader["In_Qty"].ToString(),
                        Closure_comments = reader["Closure_comments"].ToString(),
                        ShortDate = reader["ShortDate"].ToString(),
                        ShortType = reader["ShortType"].ToString(),
                        Reason = reader["Reason"].ToString()



                    };

                    listTELSAREX.Add(loadRecord);
                }

            }
            finally
            {
                if (sqlConn != null)
                {
                    sqlConn.Close();
                }
                if (reader != null)
                {
                    reader.Close();
                }
            }






            return listTELSAREX;
        }



    }
}
