/*
 * Wraps one SQL Server connection: the constructor builds it from a fixed connection string and
 * opens it at once, and each query method first checks that the connection is Open, otherwise
 * doing nothing. OpendB and ClosedB share the same polling loop, which acts only in the one state
 * it expects and otherwise keeps looping until a time limit passes. StoreLC and UpdateAssemLine
 * pass parameters to update procedures, while rtnEngrRel fills a DataSet and copies each row into
 * an scOrders object. The connection field is the only state shared across calls, and it stays
 * open until ClosedB is called.
 */
using System;
using System.Collections.Generic;
using System.Data.SqlClient;
using System.Data;


using System.Windows.Forms;

namespace LORLALIN {
    public class ecDataInterface
    {
        /// <summary>
        /// Both values are static, so every instance connects to the same server and database with
        /// the same login.
        /// </summary>
        private static string sqlServerName = @"dbserver.example\SQLEXPRESS";
        private static string sqlConnDef = @"Server=" + sqlServerName + @";Database=SE0085CT;User Id=<db-user>;Password=<db-password>";

        private SqlConnection sqlConnSESQLSVR;
        /// <summary>
        /// Time limit for the OpendB and ClosedB loops. It is compared with the Seconds part of the
        /// elapsed TimeSpan, so a loop ends once 16 whole seconds have passed.
        /// </summary>
        private Int16 sqlConnTimeout = 15;     // value in seconds
        
        
        // ****CONSTRUCTORS***************************
        #region Constructors
        public ecDataInterface()
        {
            // The connection is opened inside the constructor. If opening fails, the instance
            // still exists, but every query method skips its work because the state is not Open.
            sqlConnSESQLSVR = new SqlConnection();
            sqlConnSESQLSVR.ConnectionString = sqlConnDef;

            this.OpendB();
        }

        #endregion

        // ****FUNCTIONAL METHODS**********************
        // ********************************************
        #region FunctionalMethods
        
        public void OpendB() {

            // Set before calling Open, so one call makes at most one Open attempt.
            var loQueryActive = false;     // used to prevent mulitple activations of this function
            TimeSpan span = new TimeSpan();
            DateTime loQueryStart = System.DateTime.Now;        // used to time the attempt
            bool yOpened = false;

            // In any state other than Closed, no case does anything, so the loop keeps re-reading
            // State each pass until the time limit ends it. Calling this on an already open
            // connection therefore returns only after about 16 seconds.
            while (!yOpened) {
                switch (sqlConnSESQLSVR.State) {
                    case ConnectionState.Connecting:
                        break;
                    case ConnectionState.Open:
                        break;
                    case ConnectionState.Closed:
                        if (!loQueryActive) {
                            loQueryActive = true;
                            try {
                                sqlConnSESQLSVR.Open();
                                yOpened = true;
                            }
                            catch (System.Exception ex)
                                {
                                   // A failed Open shows the exception message in a modal error
                                   // box and returns with the connection still Closed. No
                                   // exception reaches the caller.
                                   DialogResult IResult = MessageBox.Show(ex.Message, "Error", 
                                                          MessageBoxButtons.OK, MessageBoxIcon.Error); 
                                   return;
                            }
                            break;
                        }
                        else
                        {
                            break;
                        }
                    case ConnectionState.Broken:
                        break;
                    case ConnectionState.Executing:
                        break;
                    case ConnectionState.Fetching:
                        break;
                    case ConnectionState.Open | ConnectionState.Connecting:
                        break;
                    case ConnectionState.Open | ConnectionState.Executing:
                        break;
                    case ConnectionState.Connecting | ConnectionState.Executing:
                        break;
                    case ConnectionState.Open | ConnectionState.Connecting | ConnectionState.Executing:
                        break;
                }

                // test to end attempt
                span = System.DateTime.Now.Subtract(loQueryStart);
                // Setting yOpened here only leaves the loop; it does not mean the connection
                // opened.
                if (span.Seconds > sqlConnTimeout) {
                    yOpened = true;
                    break;
                }
            }
        }

        /// <summary>
        /// Mirrors OpendB. It closes only from the Open state, makes one Close attempt and returns
        /// silently if Close throws. In any other state, including already Closed, it waits out the
        /// time limit before returning.
        /// </summary>
        public void ClosedB() {

            var loQueryActive = false;     // used to prevent mulitple activations of this function
            TimeSpan span = new TimeSpan();
            DateTime loQueryStart = System.DateTime.Now;        // used to time the attempt
            bool yClosed = false;


            while (!yClosed) {
                switch (sqlConnSESQLSVR.State) {
                    case ConnectionState.Connecting:
                        break;
                    case ConnectionState.Open:
                        if (!loQueryActive) {
                            loQueryActive = true;
                            try
                            {
                                sqlConnSESQLSVR.Close();
                                yClosed = true;
                            }
                            catch
                            {
                                return;
                            }
                            break;
                        }
                        else
                        {
                            break;
                        }
                    case ConnectionState.Closed:
                        break;
                    case ConnectionState.Broken:
                        break;
                    case ConnectionState.Executing:
                        break;
                    case ConnectionState.Fetching:
                        break;
                    case ConnectionState.Open | ConnectionState.Connecting:
                        break;
                    case ConnectionState.Open | ConnectionState.Executing:
                        break;
                    case ConnectionState.Connecting | ConnectionState.Executing:
                        break;
                    case ConnectionState.Open | ConnectionState.Connecting | ConnectionState.Executing:
                        break;
                }

                // test to end attempt
                span = System.DateTime.Now.Subtract(loQueryStart);
                if (span.Seconds > sqlConnTimeout) {
                    yClosed = true;
                    break;
                }
            }
        }

        public emDataTxResult StoreLC(string Q2CFO, string Q2CLine, string Q2CSL, string Q2CSS, int SectNum, string LaborGate, int SectOperations) {
        // -- this procedure updates existing data when found or adds new data if data is not
        // -- there to update.            
            emDataTxResult rtnUpdtype = emDataTxResult.NotDefined;


            if (sqlConnSESQLSVR.State == ConnectionState.Open) {

                SqlCommand prcParms;
                SqlParameter pOrdFO;
                SqlParameter pOrdLine;
                SqlParameter pOrdSL;
                SqlParameter pOrdSS;
                SqlParameter pSectNum;
                SqlParameter pGate;
                SqlParameter pOps;
                SqlParameter rUpdtype;
                int gTotRow = 0;

                prcParms = new SqlCommand("UpdSectLaborContent", sqlConnSESQLSVR);
                prcParms.CommandType = System.Data.CommandType.StoredProcedure;

                pOrdFO = new SqlParameter("@pOrdFO", SqlDbType.Char);
                pOrdFO.Value = Q2CFO;
                prcParms.Parameters.Add(pOrdFO);
                pOrdLine = new SqlParameter("@pOrdLine", SqlDbType.Char);
                pOrdLine.Value = Q2CLine;
                prcParms.Parameters.Add(pOrdLine);
                pOrdSL = new SqlParameter("@pOrdSL", SqlDbType.Char);
                pOrdSL.Value = Q2CSL;
                prcParms.Parameters.Add(pOrdSL);
                pOrdSS = new SqlParameter("@pOrdSS", SqlDbType.Char);
                pOrdSS.Value = Q2CSS;
                prcParms.Parameters.Add(pOrdSS);
                pSectNum = new SqlParameter("@pSectNum", SqlDbType.Int);
                pSectNum.Value = SectNum;
                prcParms.Parameters.Add(pSectNum);
                pGate = new SqlParameter("@pGate", SqlDbType.VarChar);
                pGate.Value = LaborGate;
                prcParms.Parameters.Add(pGate);
                pOps = new SqlParameter("@pOps", SqlDbType.Int);
                pOps.Value = SectOperations;
                prcParms.Parameters.Add(pOps);

                rUpdtype = new SqlParameter("@rUpdtype", SqlDbType.Int);
                rUpdtype.Value = 0;
                // InputOutput lets the procedure write its result code back into this parameter
                // during ExecuteNonQuery. The value is cast straight to the enum, so any integer
                // it returns becomes an enum value even if no member matches.
                rUpdtype.Direction = ParameterDirection.InputOutput;
                prcParms.Parameters.Add(rUpdtype);

                gTotRow = 0;
                gTotRow = prcParms.ExecuteNonQuery();
                rtnUpdtype = (emDataTxResult)rUpdtype.Value;

                prcParms = null;
                pOrdFO = null;
                pOrdLine = null;
                pOrdSL = null;
                pOrdSS = null;
                pSectNum = null;
                pGate = null;
                pOps = null;
                rUpdtype = null;

            }
            return rtnUpdtype;
        }

         /// <summary>
         /// Runs UpdAssemblyLine with the Q2C key and assembly line id. The caller gets no
         /// indication of how many rows changed or whether the call was skipped because the
         /// connection was not Open.
         /// </summary>
         public void UpdateAssemLine(string pQ2C, int pAssemLineId) {
            // -- this procedure updates Q2C with assembly line id   

            if (sqlConnSESQLSVR.State == ConnectionState.Open) {

                SqlCommand prcParms;
                SqlParameter parmQ2C;
                SqlParameter parmAssemLineId;

                int gTotRow = 0;

                prcParms = new SqlCommand("UpdAssemblyLine", sqlConnSESQLSVR);
                prcParms.CommandType = System.Data.CommandType.StoredProcedure;

                parmQ2C = new SqlParameter("@pQ2C", SqlDbType.Char);
                parmQ2C.Value = pQ2C;
                prcParms.Parameters.Add(parmQ2C);
                parmAssemLineId = new SqlParameter("@pAssemLineId", SqlDbType.Int);
                parmAssemLineId.Value = pAssemLineId;
                prcParms.Parameters.Add(parmAssemLineId);

                gTotRow = 0;
                gTotRow = prcParms.ExecuteNonQuery();

                prcParms = null;
                parmQ2C = null;
                parmAssemLineId = null;
            }
        }

        /// <summary>
        /// Runs RtnEngrRelAct for the given release date window and maps each row of the first
        /// result table into an scOrders. It returns an empty list when the connection is not Open
        /// or no rows come back.
        /// </summary>
        public List<scOrders> rtnEngrRel(DateTime RelStartDt, DateTime RelEndDt) {
            // -- this procedure returns the orders with an engineering released date wihin the specified time frame

            List<scOrders> objListOrder = new List<scOrders>();

            if (sqlConnSESQLSVR.State == ConnectionState.Open) {

                SqlCommand prcParms;
                SqlParameter parmRelSt, parmRelEn;
                SqlDataAdapter sqlData;
                DataSet d;
                DataRow r;
                scOrders objOrder;

                prcParms = new SqlCommand("RtnEngrRelAct", sqlConnSESQLSVR);
                prcParms.CommandType = System.Data.CommandType.StoredProcedure;

                parmRelSt = new SqlParameter("@pEngRelSt", SqlDbType.DateTime);
                parmRelSt.Value = RelStartDt;
                prcParms.Parameters.Add(parmRelSt);
                parmRelEn = new SqlParameter("@pEngRelEn", SqlDbType.DateTime);
                parmRelEn.Value = RelEndDt;
                prcParms.Parameters.Add(parmRelEn);

                sqlData = new SqlDataAdapter();
                sqlData.SelectCommand = prcParms;
                d = new DataSet("EngrRel");
                sqlData.Fill(d);

                // -- load eng rel orders into collection
                foreach (DataRow oRow in d.Tables[0].Rows) {
                    r = (DataRow)oRow;           // convert array object into datarow object
                    objOrder = new scOrders();
                    objOrder.Q2CAssemLn = (string)r["AssemLineAbbrv"];
                    objOrder.Q2CFO = (string)r["OrderFO"];
                    objOrder.Q2CLine = (string)r["OrderLineNum"];
                    objOrder.Q2CSL = (string)r["OrderLineSL"];
                    objOrder.Q2CSS = (string)r["OrderLineSS"];
                    objOrder.EngrRelDt = (DateTime)r["OrderLineActEngrRelDt"];
                    objListOrder.Add(objOrder);
                }

               
                prcParms = null;
                parmRelSt = null;
                parmRelEn = null;
                d = null;
                sqlData = null;
            }
            return objListOrder;                                        // return collection of orders
        }

        #endregion
    }
}
