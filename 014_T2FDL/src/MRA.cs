/*
 * Reads and saves NCR CNI assignments and their serial numbers through stored procedures, and
 * looks the connection string up by name in the application configuration on every call. The
 * select methods return a list, which is empty when the procedure gives no rows. The save methods
 * return a result struct that stays all zeros when no row comes back and otherwise holds the last
 * row's values. A FormatException from the wrapped columns is written to the console and leaves
 * that field at 0, while SQL, configuration and other parse errors reach the caller after the
 * finally block closes the connection. The methods share no state, so they can be called in any
 * order.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.SqlClient;
using System.Configuration;

namespace T2_FDL
{
    /// <summary>
    /// Data access for the MRA web app's CNI assignment page. Each public method opens its own
    /// connection, runs one stored procedure, copies the rows into plain structs and closes the
    /// connection before returning.
    /// </summary>
    public class MRA
    {
        /// <summary>
        /// The name of the connection-string entry in the application configuration.
        /// </summary>
        public const string dbConnectionsTring = "SE0085MRA";

        /// <summary>
        /// An NCR with its CNI assignment. CNI_Number and ETQ_Number are null while none is
        /// assigned, so they read as an empty string on the page.
        /// </summary>
        public struct CNIASSIGNMENTRecord
        {
            /// <summary>
            /// Because the record is a struct, an item taken from the returned list is a copy, and
            /// setting its properties leaves the list entry unchanged unless it is stored back.
            /// </summary>
            private int ptNCR_Number;
            private string ptPart_Number;
            private int ptQuantity;
            private string ptSupplier_RMA_Number;
            /// <summary>
            /// These are nullable so that a DBNull CNI or ETQ number stays null instead of becoming
            /// 0.
            /// </summary>
            private int? ptCNI_Number;
            private int? ptETQ_Number;
            private string ptAddress;
            private int ptCNI_Assignment_Number;

            public int NCR_Number { get { return ptNCR_Number; } set { ptNCR_Number = value; } }
            public string Part_Number { get { return ptPart_Number; } set { ptPart_Number = value; } }
            public int Quantity { get { return ptQuantity; } set { ptQuantity = value; } }
            public string Supplier_RMA_Number { get { return ptSupplier_RMA_Number; } set { ptSupplier_RMA_Number = value; } }
            public int? CNI_Number { get { return ptCNI_Number; } set { ptCNI_Number = value; } }
            public int? ETQ_Number { get { return ptETQ_Number; } set { ptETQ_Number = value; } }
            public string Address { get { return ptAddress; } set { ptAddress = value; } }
            public int CNI_Assignment_Number { get { return ptCNI_Assignment_Number; } set { ptCNI_Assignment_Number = value; } }
        }

        /// <summary>
        /// Returns the NCR and its CNI assignment, if it has one (CNI_Assignment_Number 0 if not).
        /// </summary>
        public List<CNIASSIGNMENTRecord> SelectARecordFromCNIASSIGNMENT(int NCR_Number)
        {
            // Both start as null so that the finally block closes only what was created before any
            // failure.
            SqlConnection cnn = null;
            SqlDataReader reader = null;
            List<CNIASSIGNMENTRecord> myCNIASSIGNMENTRecordItems = new List<CNIASSIGNMENTRecord>();
            try
            {
                // A missing entry makes the indexer return null, so reading ConnectionString
                // throws a NullReferenceException before any connection exists.
                string connectionString = ConfigurationManager.ConnectionStrings[dbConnectionsTring].ConnectionString;
                cnn = new SqlConnection(connectionString);
                cnn.Open();

                SqlCommand cmd = new SqlCommand("sp_SelectARecordFromCNIASSIGNMENT", cnn);
                cmd.CommandType = CommandType.StoredProcedure;
                // The parameter's SQL type is taken from the value's .NET type, here int.
                cmd.Parameters.Add(new SqlParameter("@NCR_Number", NCR_Number));
                reader = cmd.ExecuteReader();
                while (reader.Read())
                {
                    CNIASSIGNMENTRecord rec = new CNIASSIGNMENTRecord();
                    // This line has no try. A DBNull NCR_Number reads as an empty string,
                    // int.Parse throws a FormatException, and the whole call fails after the
                    // finally block runs.
                    rec.NCR_Number = int.Parse(reader["NCR_Number"].ToString());
                    rec.Part_Number = reader["Part_Number"].ToString();
                    // Example: a DBNull Quantity becomes "", int.Parse throws, the message goes to
                    // the console, and Quantity keeps its default 0.
                    try { rec.Quantity = int.Parse(reader["Quantity"].ToString()); } catch (FormatException fe) { Console.WriteLine(fe.Message); }
                    rec.Supplier_RMA_Number = reader["Supplier_RMA_Number"].ToString();
                    // The DBNull test comes first because int.Parse of the empty string that
                    // DBNull gives would throw, but a non-numeric value still throws out of the
                    // method.
                    if (reader["CNI_Number"] != DBNull.Value) rec.CNI_Number = int.Parse(reader["CNI_Number"].ToString());
                    if (reader["ETQ_Number"] != DBNull.Value) rec.ETQ_Number = int.Parse(reader["ETQ_Number"].ToString());
                    rec.Address = reader["Address"].ToString();
                    // A DBNull assignment number fails to parse and leaves the field at 0, which
                    // is the value InsertOrUpdateCNIASSIGNMENTRecord takes as a request to insert.
                    try { rec.CNI_Assignment_Number = int.Parse(reader["CNI_Assignment_Number"].ToString()); } catch (FormatException fe) { Console.WriteLine(fe.Message); }
                    myCNIASSIGNMENTRecordItems.Add(rec);
                }
            }
            finally
            {
                // This runs on success and on any exception, so the connection is not left open
                // when a parse or SQL error escapes.
                if (cnn != null) cnn.Close();
                if (reader != null) reader.Close();
            }
            // The list is empty when the procedure returns no row for the NCR.
            return myCNIASSIGNMENTRecordItems;
        }

        /// <summary>
        /// Result of saving a CNI assignment: the number of assignments inserted (0 when an
        /// existing one was updated) and the assignment's number.
        /// </summary>
        public struct CNIAssignmentStoredProcResultRecord
        {
            private int pRecord_Count;
            private int pCNI_Assignment_Number;

            public int Record_Count { get { return pRecord_Count; } set { pRecord_Count = value; } }
            public int CNI_Assignment_Number { get { return pCNI_Assignment_Number; } set { pCNI_Assignment_Number = value; } }
        }

        /// <summary>
        /// Inserts the CNI assignment when CNI_Assignment_Number is 0, else updates that one.
        /// </summary>
        public CNIAssignmentStoredProcResultRecord InsertOrUpdateCNIASSIGNMENTRecord(int CNI_Assignment_Number, int NCR_Number, string Part_Number, int Quantity, string Supplier_RMA_Number, string Address, int CNI_Number, int ETQ_Number, string UserName, string DomainName)
        {
            SqlConnection cnn = null;
            SqlDataReader reader = null;
            // A new struct is all zeros, so if the procedure returns no row the caller gets
            // Record_Count 0 and CNI_Assignment_Number 0.
            CNIAssignmentStoredProcResultRecord Rec = new CNIAssignmentStoredProcResultRecord();
            try
            {
                string connectionString = ConfigurationManager.ConnectionStrings[dbConnectionsTring].ConnectionString;
                cnn = new SqlConnection(connectionString);
                cnn.Open();

                SqlCommand cmd = new SqlCommand("sp_InsertOrUpdateCNIASSIGNMENTRecord", cnn);
                cmd.CommandType = CommandType.StoredProcedure;
                // Passing 0 asks for a new assignment, and the returned CNI_Assignment_Number then
                // names it for later calls such as InsertOrUpdateSerialNumber.
                cmd.Parameters.Add(new SqlParameter("@CNI_Assignment_Number", CNI_Assignment_Number));
                cmd.Parameters.Add(new SqlParameter("@NCR_Number", NCR_Number));
                cmd.Parameters.Add(new SqlParameter("@Part_Number", Part_Number));
                cmd.Parameters.Add(new SqlParameter("@Quantity", Quantity));
                cmd.Parameters.Add(new SqlParameter("@Supplier_RMA_Number", Supplier_RMA_Number));
                cmd.Parameters.Add(new SqlParameter("@Address", Address));
                // CNI_Number and ETQ_Number are plain int here, so the procedure always receives a
                // number and never NULL, even though the read side treats them as nullable.
                cmd.Parameters.Add(new SqlParameter("@CNI_Number", CNI_Number));
                cmd.Parameters.Add(new SqlParameter("@ETQ_Number", ETQ_Number));
                cmd.Parameters.Add(new SqlParameter("@UserName", UserName));
                cmd.Parameters.Add(new SqlParameter("@DomainName", DomainName));
                reader = cmd.ExecuteReader();
                // Each row overwrites the fields, so when there are several rows the last one
                // wins.
                while (reader.Read())
                {
                    // The catch sets 0 explicitly, so a non-numeric value reads as 0 rather than
                    // keeping an earlier row's value.
                    try { Rec.Record_Count = int.Parse(reader["Record_Count"].ToString()); } catch (FormatException fe) { Rec.Record_Count = 0; Console.WriteLine(fe.Message); }
                    try { Rec.CNI_Assignment_Number = int.Parse(reader["CNI_Assignment_Number"].ToString()); } catch (FormatException fe) { Rec.CNI_Assignment_Number = 0; Console.WriteLine(fe.Message); }
                }
            }
            finally
            {
                if (cnn != null) cnn.Close();
                if (reader != null) reader.Close();
            }
            return Rec;
        }

        /// <summary>
        /// Result of saving a serial number: 0 when the assignment already holds it.
        /// </summary>
        public struct SerialNumberStoredProcResultRecord
        {
            private int pRecord_Count;

            public int Record_Count { get { return pRecord_Count; } set { pRecord_Count = value; } }
        }

        /// <summary>
        /// Changes Old_Serial_Number of the assignment to Serial_Number, or adds Serial_Number when
        /// the assignment has no Old_Serial_Number.
        /// </summary>
        public SerialNumberStoredProcResultRecord InsertOrUpdateSerialNumber(int CNI_Assignment_Number, string Old_Serial_Number, string Serial_Number, string UserName, string DomainName)
        {
            SqlConnection cnn = null;
            SqlDataReader reader = null;
            SerialNumberStoredProcResultRecord Rec = new SerialNumberStoredProcResultRecord();
            try
            {
                string connectionString = ConfigurationManager.ConnectionStrings[dbConnectionsTring].ConnectionString;
                cnn = new SqlConnection(connectionString);
                cnn.Open();

                SqlCommand cmd = new SqlCommand("sp_InsertOrUpdateSerialNumber", cnn);
                cmd.CommandType = CommandType.StoredProcedure;
                cmd.Parameters.Add(new SqlParameter("@CNI_Assignment_Number", CNI_Assignment_Number));
                // A null string leaves the SqlParameter's Value null, and SqlClient then does not
                // send the parameter at all, so the procedure needs a default for it in that case.
                cmd.Parameters.Add(new SqlParameter("@Old_Serial_Number", Old_Serial_Number));
                cmd.Parameters.Add(new SqlParameter("@Serial_Number", Serial_Number));
                cmd.Parameters.Add(new SqlParameter("@UserName", UserName));
                cmd.Parameters.Add(new SqlParameter("@DomainName", DomainName));
                reader = cmd.ExecuteReader();
                // Only the last row's Record_Count is kept, and with no rows it stays 0, which
                // reads the same as "already holds it".
                while (reader.Read())
                {
                    try { Rec.Record_Count = int.Parse(reader["Record_Count"].ToString()); } catch (FormatException fe) { Rec.Record_Count = 0; Console.WriteLine(fe.Message); }
                }
            }
            finally
            {
                if (cnn != null) cnn.Close();
                if (reader != null) reader.Close();
            }
            return Rec;
        }

        public struct SerialNumberRecord
        {
            private string ptSerial_Number;

            public string Serial_Number { get { return ptSerial_Number; } set { ptSerial_Number = value; } }
        }

        /// <summary>
        /// Returns the serial numbers assigned to an NCR, in the order they were saved.
        /// </summary>
        public List<SerialNumberRecord> SelectSerialNumber(int NCR_Number)
        {
            SqlConnection cnn = null;
            SqlDataReader reader = null;
            List<SerialNumberRecord> mySerialNumberRecordItems = new List<SerialNumberRecord>();
            try
            {
                string connectionString = ConfigurationManager.ConnectionStrings[dbConnectionsTring].ConnectionString;
                cnn = new SqlConnection(connectionString);
                cnn.Open();

                SqlCommand cmd = new SqlCommand("sp_SelectSerialNumber", cnn);
                cmd.CommandType = CommandType.StoredProcedure;
                cmd.Parameters.Add(new SqlParameter("@NCR_Number", NCR_Number));
                reader = cmd.ExecuteReader();
                while (reader.Read())
                {
                    SerialNumberRecord rec = new SerialNumberRecord();
                    // A DBNull serial number comes back as an empty string, because
                    // DBNull.ToString returns "".
                    rec.Serial_Number = reader["Serial_Number"].ToString();
                    mySerialNumberRecordItems.Add(rec);
                }
            }
            finally
            {
                if (cnn != null) cnn.Close();
                if (reader != null) reader.Close();
            }
            return mySerialNumberRecordItems;
        }
    }
}
