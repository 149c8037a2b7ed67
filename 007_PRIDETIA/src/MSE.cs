/*
 * Wraps the stored procedures behind the schedule-execution dashboard: user roles, run-rate
 * threshold inserts, per-date schedule details, gauge percentages and the per-gate summary. Each
 * public method follows the same pattern: open a new connection from the string read in the
 * constructor, run one procedure with typed parameters, and copy each result row into a struct.
 * Text columns are turned into strings with ToString, and number columns are parsed with
 * int.Parse. The methods share no state except the connection string, so they can be called in any
 * order on one instance.
 */
using System;
using System.Collections.Generic;
using System.Configuration;
using System.Data;
using System.Data.SqlClient;

namespace PRIDETIA
{
    /// <summary>
    /// Data access for the schedule-execution measures (MSE) dashboard; each method opens its own
    /// connection, runs one stored procedure and returns plain structs.
    /// </summary>
    public class MSE
    {
        /// <summary>
        /// Name of the connectionStrings entry; RENVOBEX reads the same entry.
        /// </summary>
        public const string dbConnectionsTring = "SE0085MSE";

        private string _T2Conn;

        public MSE()
        {
            // If the entry is missing from configuration, the indexer returns null and this line
            // throws, so the instance cannot be built.
            _T2Conn = ConfigurationManager.ConnectionStrings[dbConnectionsTring].ConnectionString;
        }

        //----------------------------------------------------------
        //User Role
        //----------------------------------------------------------
        public struct UserRole
        {
            public string Role { get; set; }
        }

        /// <summary>
        /// Returns one UserRole per row from the procedure, keeping duplicates, and an empty list
        /// when the user has no role.
        /// </summary>
        public List<UserRole> SelectUserRole(string User)
        {
            List<UserRole> listUserRole = new List<UserRole>();
            using (SqlConnection sqlConn = new SqlConnection(_T2Conn))
            {
                sqlConn.Open();
                SqlCommand cmd = new SqlCommand("sp_SelectUserRole", sqlConn);
                cmd.CommandType = CommandType.StoredProcedure;
                cmd.Parameters.Add("@User", SqlDbType.VarChar).Value = User;

                using (SqlDataReader reader = cmd.ExecuteReader())
                    while (reader.Read())
                        listUserRole.Add(new UserRole { Role = reader["Role"].ToString() });
            }
            return listUserRole;
        }

        //----------------------------------------------------------
        //Run-rate thresholds for a line and gate
        //----------------------------------------------------------
        public struct MSEConfigurationSPResultRecord
        {
            /// <summary>
            /// Number the procedure reports in its ROW_COUNT column; it stays 0 when no row is
            /// returned.
            /// </summary>
            public int ROW_COUNT { get; set; }
        }

        /// <summary>
        /// The C# argument order (line, gate, red, begin, end, green, yellow) is not the colour
        /// order, so positional callers must follow this signature exactly.
        /// </summary>
        public MSEConfigurationSPResultRecord InsertMSEConfigurationRecord(string AssemblyLine, string MfgGate, int RunRateRed,
            DateTime BeginDate, DateTime EndDate, int RunRateGreen, int RunRateYellow)
        {
            MSEConfigurationSPResultRecord Rec = new MSEConfigurationSPResultRecord();
            using (SqlConnection sqlConn = new SqlConnection(_T2Conn))
            {
                sqlConn.Open();
                SqlCommand cmd = new SqlCommand("sp_InsertMSEConfigurationRecord", sqlConn);
                cmd.CommandType = CommandType.StoredProcedure;
                cmd.Parameters.Add("@pAssemblyLineAbbrv", SqlDbType.VarChar).Value = AssemblyLine;
                cmd.Parameters.Add("@pMfgGate", SqlDbType.VarChar).Value = MfgGate;
                cmd.Parameters.Add("@pRunRateRed", SqlDbType.Int).Value = RunRateRed;
                cmd.Parameters.Add("@pBeginDate", SqlDbType.DateTime).Value = BeginDate;
                cmd.Parameters.Add("@pEndDate", SqlDbType.DateTime).Value = EndDate;
                cmd.Parameters.Add("@pRunRateGreen", SqlDbType.Int).Value = RunRateGreen;
                cmd.Parameters.Add("@pRunRateYellow", SqlDbType.Int).Value = RunRateYellow;

                using (SqlDataReader reader = cmd.ExecuteReader())
                    while (reader.Read())
                        Rec.ROW_COUNT = int.Parse(reader["ROW_COUNT"].ToString());
            }
            return Rec;
        }

        //----------------------------------------------------------
        //Schedule details of a line and gate for one date
        //----------------------------------------------------------
        public struct ScheduleDetails
        {
            public string Q2C { get; set; }
            public string JobName { get; set; }
            public string TargetDate { get; set; }
            public string ShipDate { get; set; }
            public string Released { get; set; }
            public string Queued { get; set; }
            public string ActualStart { get; set; }
            public string SER { get; set; }
            public string RunTime { get; set; }
            public string ElecClpx { get; set; }
            public string MechClpx { get; set; }
            public string ScheduledStart { get; set; }
            public string ScheduledFinish { get; set; }
            public string ActualFinish { get; set; }
        }

        /// <summary>
        /// Every column is read as a string, so a NULL becomes an empty string, and a date column
        /// comes back in the server's current culture format instead of as a DateTime.
        /// </summary>
        public List<ScheduleDetails> SelectScheduleDetails(string AssemblyLine, string MfgGate, string Report, DateTime ScheduleDate)
        {
            List<ScheduleDetails> listScheduleDetails = new List<ScheduleDetails>();
            using (SqlConnection sqlConn = new SqlConnection(_T2Conn))
            {
                sqlConn.Open();
                SqlCommand cmd = new SqlCommand("sp_SelectScheduleDetails", sqlConn);
                cmd.CommandType = CommandType.StoredProcedure;
                cmd.Parameters.Add("@pAssemblyLineAbbrv", SqlDbType.VarChar).Value = AssemblyLine;
                cmd.Parameters.Add("@pMfgGate", SqlDbType.VarChar).Value = MfgGate;
                // Report is passed through as text to the procedure, which alone decides what it
                // selects.
                cmd.Parameters.Add("@pReport", SqlDbType.VarChar).Value = Report;
                cmd.Parameters.Add("@pScheduleDate", SqlDbType.DateTime).Value = ScheduleDate;

                using (SqlDataReader reader = cmd.ExecuteReader())
                    while (reader.Read())
                        listScheduleDetails.Add(new ScheduleDetails
                        {
                            Q2C = reader["Q2C"].ToString(),
                            JobName = reader["JobName"].ToString(),
                            TargetDate = reader["TargetDate"].ToString(),
                            ShipDate = reader["ShipDate"].ToString(),
                            Released = reader["Released"].ToString(),
                            Queued = reader["Queued"].ToString(),
                            ActualStart = reader["ActualStart"].ToString(),
                            SER = reader["SER"].ToString(),
                            RunTime = reader["RunTime"].ToString(),
                            ElecClpx = reader["ElecClpx"].ToString(),
                            MechClpx = reader["MechClpx"].ToString(),
                            ScheduledStart = reader["ScheduledStart"].ToString(),
                            ScheduledFinish = reader["ScheduledFinish"].ToString(),
                            ActualFinish = reader["ActualFinish"].ToString()
                        });
            }
            return listScheduleDetails;
        }

        //----------------------------------------------------------
        //Run-rate and on-time percentages with their thresholds (gauges)
        //----------------------------------------------------------
        public struct MeasureScheduleExec
        {
            /// <summary>
            /// Each KPI is a whole percentage that comes with its red and yellow thresholds from
            /// the same row, so a gauge can be coloured from a single record; the Run and Sch
            /// triples are independent.
            /// </summary>
            public int PctRunKPI { get; set; }
            public int PctRunRed { get; set; }
            public int PctRunYellow { get; set; }
            public int PctSchKPI { get; set; }
            public int PctSchRed { get; set; }
            public int PctSchYellow { get; set; }
        }

        /// <summary>
        /// Every column goes through int.Parse on its string form, so each value must be a non-NULL
        /// whole number: a decimal such as 87.50 or a NULL throws FormatException and ends the
        /// whole read.
        /// </summary>
        public List<MeasureScheduleExec> SelectMeasureScheduleExec(string AssemblyLine, string MfgGate, DateTime BeginDate, DateTime EndDate)
        {
            List<MeasureScheduleExec> listMeasure = new List<MeasureScheduleExec>();
            using (SqlConnection sqlConn = new SqlConnection(_T2Conn))
            {
                sqlConn.Open();
                SqlCommand cmd = new SqlCommand("sp_SelectMeasureScheduleExec", sqlConn);
                cmd.CommandType = CommandType.StoredProcedure;
                cmd.Parameters.Add("@pAssemblyLineAbbrv", SqlDbType.VarChar).Value = AssemblyLine;
                cmd.Parameters.Add("@pMfgGate", SqlDbType.VarChar).Value = MfgGate;
                // These parameter names differ from the @pBeginDate and @pEndDate used by the
                // insert procedure.
                cmd.Parameters.Add("@pSchedBeginDate", SqlDbType.DateTime).Value = BeginDate;
                cmd.Parameters.Add("@pSchedEndDate", SqlDbType.DateTime).Value = EndDate;

                using (SqlDataReader reader = cmd.ExecuteReader())
                    while (reader.Read())
                        listMeasure.Add(new MeasureScheduleExec
                        {
                            PctRunKPI = int.Parse(reader["PctRunKPI"].ToString()),
                            PctRunRed = int.Parse(reader["PctRunRed"].ToString()),
                            PctRunYellow = int.Parse(reader["PctRunYellow"].ToString()),
                            PctSchKPI = int.Parse(reader["PctSchKPI"].ToString()),
                            PctSchRed = int.Parse(reader["PctSchRed"].ToString()),
                            PctSchYellow = int.Parse(reader["PctSchYellow"].ToString())
                        });
            }
            return listMeasure;
        }

        //----------------------------------------------------------
        //Performance summary per gate (.xls export)
        //----------------------------------------------------------
        public struct ScheduleExec
        {
            public string MfgGate { get; set; }
            public int Scheduled { get; set; }
            public int Completed { get; set; }
            public int OnTime { get; set; }
            public int PctRunKPI { get; set; }
            public int PctSchKPI { get; set; }
        }

        /// <summary>
        /// Returns one summary row per gate for the period; the numeric columns follow the same
        /// non-NULL, whole-number rule as the gauge query.
        /// </summary>
        public List<ScheduleExec> SelectScheduleExec(string AssemblyLine, string MfgGate, DateTime BeginDate, DateTime EndDate)
        {
            List<ScheduleExec> listScheduleExec = new List<ScheduleExec>();
            using (SqlConnection sqlConn = new SqlConnection(_T2Conn))
            {
                sqlConn.Open();
                SqlCommand cmd = new SqlCommand("sp_SelectScheduleExec", sqlConn);
                cmd.CommandType = CommandType.StoredProcedure;
                cmd.Parameters.Add("@pAssemblyLineAbbrv", SqlDbType.VarChar).Value = AssemblyLine;
                cmd.Parameters.Add("@pMfgGate", SqlDbType.VarChar).Value = MfgGate;
                cmd.Parameters.Add("@pSchedBeginDate", SqlDbType.DateTime).Value = BeginDate;
                cmd.Parameters.Add("@pSchedEndDate", SqlDbType.DateTime).Value = EndDate;

                using (SqlDataReader reader = cmd.ExecuteReader())
                    while (reader.Read())
                        listScheduleExec.Add(new ScheduleExec
                        {
                            MfgGate = reader["MfgGate"].ToString(),
                            Scheduled = int.Parse(reader["Scheduled"].ToString()),
                            Completed = int.Parse(reader["Completed"].ToString()),
                            OnTime = int.Parse(reader["OnTime"].ToString()),
                            PctRunKPI = int.Parse(reader["PctRunKPI"].ToString()),
                            PctSchKPI = int.Parse(reader["PctSchKPI"].ToString())
                        });
            }
            return listScheduleExec;
        }
    }
}
