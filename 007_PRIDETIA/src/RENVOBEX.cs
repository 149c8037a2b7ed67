/*
 * Reads the loading-grid data for one Q2C from the same database as MSE. FetchQ2CData returns the
 * quote's header (Q2C and job name), and SelectAllRecordsByQ2C returns one typed row per section
 * with stage dates and day counts. Each call opens its own connection from the string read in the
 * constructor and runs one stored procedure.
 */
using System;
using System.Collections.Generic;
using System.Configuration;
using System.Data;
using System.Data.SqlClient;

namespace PRIDETIA
{
    /// <summary>
    /// Data access for the loading grid by Q2C: the quote's record and its per-stage schedule rows.
    /// </summary>
    public class RENVOBEX
    {
        /// <summary>
        /// Same connectionStrings entry as MSE.
        /// </summary>
        public const string dbConnectionsTring = "SE0085MSE";

        private string _T2Conn;

        public RENVOBEX()
        {
            _T2Conn = ConfigurationManager.ConnectionStrings[dbConnectionsTring].ConnectionString;
        }

        //----------------------------------------------------------
        //Q2C data
        //----------------------------------------------------------
        public struct Q2CRecord
        {
            public string Q2C { get; set; }
            public string JobName { get; set; }
        }

        /// <summary>
        /// With no matching row, the struct is returned with both strings null rather than empty;
        /// with several rows, the values from the last row are kept.
        /// </summary>
        public Q2CRecord FetchQ2CData(string Q2C)
        {
            Q2CRecord Rec = new Q2CRecord();
            using (SqlConnection sqlConn = new SqlConnection(_T2Conn))
            {
                sqlConn.Open();
                SqlCommand cmd = new SqlCommand("sp_FetchQ2CData", sqlConn);
                cmd.CommandType = CommandType.StoredProcedure;
                cmd.Parameters.Add("@Q2C", SqlDbType.VarChar).Value = Q2C;

                using (SqlDataReader reader = cmd.ExecuteReader())
                    while (reader.Read())
                    {
                        Rec.Q2C = reader["Q2C"].ToString();
                        Rec.JobName = reader["JobName"].ToString();
                    }
            }
            return Rec;
        }

        //----------------------------------------------------------
        //Loading grid rows of a Q2C: stage dates (01/01/1901 = none) and days late (-32767 = none)
        //----------------------------------------------------------
        public struct LoadingGridByQ2C
        {
            public string Q2C { get; set; }
            public string Section { get; set; }
            public string JobName { get; set; }
            /// <summary>
            /// Most stages pair a scheduled date with a days count, but KitStart and the four ship
            /// and promise dates at the end have no days field.
            /// </summary>
            public DateTime EngRel { get; set; }
            public int EngRelDays { get; set; }
            public DateTime KitStart { get; set; }
            public DateTime MatRelSchedule { get; set; }
            public int MatRelDays { get; set; }
            public DateTime MechLineSchedule { get; set; }
            public int MechLineDays { get; set; }
            public DateTime PanelWireSchedule { get; set; }
            public int PanelWireDays { get; set; }
            public DateTime BussingSchedule { get; set; }
            public int BussingDays { get; set; }
            public DateTime WiringSchedule { get; set; }
            public int WiringDays { get; set; }
            public DateTime TestSchedule { get; set; }
            public int TestDays { get; set; }
            public DateTime TargetShip { get; set; }
            public DateTime CurrProm { get; set; }
            public DateTime OrigProm { get; set; }
            public DateTime ShippedDate { get; set; }
        }

        /// <summary>
        /// Convert.ToDateTime and Convert.ToInt32 throw InvalidCastException on DBNull, so the
        /// procedure must return the 01/01/1901 and -32767 placeholders named above instead of
        /// NULL, and readers of these rows must test for those values before displaying them.
        /// </summary>
        public List<LoadingGridByQ2C> SelectAllRecordsByQ2C(string Q2C)
        {
            List<LoadingGridByQ2C> listLoadingGrid = new List<LoadingGridByQ2C>();
            using (SqlConnection sqlConn = new SqlConnection(_T2Conn))
            {
                sqlConn.Open();
                SqlCommand cmd = new SqlCommand("sp_SelectAllRecordsByQ2C", sqlConn);
                cmd.CommandType = CommandType.StoredProcedure;
                cmd.Parameters.Add("@Q2C", SqlDbType.VarChar).Value = Q2C;

                // Rows keep the order the procedure returns; an unknown Q2C gives an empty list.
                using (SqlDataReader reader = cmd.ExecuteReader())
                    while (reader.Read())
                        listLoadingGrid.Add(new LoadingGridByQ2C
                        {
                            Q2C = reader["Q2C"].ToString(),
                            Section = reader["Section"].ToString(),
                            JobName = reader["JobName"].ToString(),
                            EngRel = Convert.ToDateTime(reader["EngRel"]),
                            EngRelDays = Convert.ToInt32(reader["EngRelDays"]),
                            KitStart = Convert.ToDateTime(reader["KitStart"]),
                            MatRelSchedule = Convert.ToDateTime(reader["MatRelSchedule"]),
                            MatRelDays = Convert.ToInt32(reader["MatRelDays"]),
                            MechLineSchedule = Convert.ToDateTime(reader["MechLineSchedule"]),
                            MechLineDays = Convert.ToInt32(reader["MechLineDays"]),
                            PanelWireSchedule = Convert.ToDateTime(reader["PanelWireSchedule"]),
                            PanelWireDays = Convert.ToInt32(reader["PanelWireDays"]),
                            BussingSchedule = Convert.ToDateTime(reader["BussingSchedule"]),
                            BussingDays = Convert.ToInt32(reader["BussingDays"]),
                            WiringSchedule = Convert.ToDateTime(reader["WiringSchedule"]),
                            WiringDays = Convert.ToInt32(reader["WiringDays"]),
                            TestSchedule = Convert.ToDateTime(reader["TestSchedule"]),
                            TestDays = Convert.ToInt32(reader["TestDays"]),
                            TargetShip = Convert.ToDateTime(reader["TargetShip"]),
                            CurrProm = Convert.ToDateTime(reader["CurrProm"]),
                            OrigProm = Convert.ToDateTime(reader["OrigProm"]),
                            ShippedDate = Convert.ToDateTime(reader["ShippedDate"])
                        });
            }
            return listLoadingGrid;
        }
    }
}
