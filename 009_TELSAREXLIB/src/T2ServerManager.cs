using System;
using System.Linq;
using System.Text;
using System.Threading;
using System.Net.NetworkInformation;
using Microsoft.Win32;

namespace TELSAREX_LIB
{
    /// <summary>
    /// Resolves the database server's IPv4 address and keeps a connection string that names that
    /// address. Every step runs in the constructor, so building an instance touches the registry,
    /// the config file and the network.
    /// </summary>
    public class T2ServerManager
    {
        #region Member Variables

        private string _dbConnectionName;       // Points to the ConnectionString found in the App.Config
                                                // This library is used in WPF Apps and Web Apps.
                                                //      WPF -> App.Config
                                                //      Web -> Web.Config

        private string _dBconnectionString;     // Holds the Local Machine's Connection String
                                                // Each time the App is started, the default SQL
                                                // dBServer will be PINGed for its IpV4 Address which 
                                                // will be used for the Data Source Server.  If the server
                                                // is down, the Class will use the IpV4 Address stored
                                                // in the Registry.

        private string _lmT2ServerName;         // the name of the default SQL dBServer from the ConfigFile
        private string _lmT2ServerIPV4Addr;      // Hollds the actual IP for that dBServer
        private Exception _lmPingException;
        #endregion

        #region Constructors

        public T2ServerManager()
        {
            // Must run before RegIPV4Address is read. LoadIPRegData opens the config sub-key and
            // calls GetValueNames on it without a null check.
            InitReg();
            _dbConnectionName = "SE0085TELSAREX";
            _lmT2ServerName = "sqlhost01.corp.example";
            _lmT2ServerIPV4Addr = RegIPV4Address;
            // Builds the string from the registry address first. Search then pings the server, and
            // on success rebuilds the string with the fresh address. If the ping fails, the string
            // from the registry address stays.
            BuildConnectionString();
            Search();
        }

        public T2ServerManager(string ConnectionStringName)
        {
            InitReg();
            _dbConnectionName = ConnectionStringName;
            _lmT2ServerName = "sqlhost01.corp.example";
            _lmT2ServerIPV4Addr = RegIPV4Address;
            BuildConnectionString();
            Search();
        }
          
        #endregion
        
        private void InitReg()
        {
            // Order matters. The parent key must exist before the child is created under it,
            // because InitRegistry calls CreateSubKey on the opened parent without a null check.
            InitRegistry(@"Software", "MibeRen");
            InitRegistry(@"Software\MibeRen", "T2DSNetConfig");
        }

        private void Search()
        {
            
            //
            // Parse out the SQL dBServer COMPUTER NAME from the Connection String
            string connString = System.Configuration.ConfigurationManager.ConnectionStrings[_dbConnectionName].ConnectionString;
            // The + 12 skips the length of "DATA SOURCE=". When the keyword is missing, IndexOf
            // gives -1 and i becomes 11, which the next test rejects. For example, "Data
            // Source=HOST\SQLEXPRESS;..." gives i = 12.
            int i = connString.ToUpper().IndexOf("DATA SOURCE=") + 12;
            if (i > 11)
            {
                int j = connString.IndexOf(@"\", i);
                // Only a name followed by a backslash (server\instance) is taken. Otherwise the
                // name set in the constructor stays. In the example above, the name becomes
                // "HOST".
                if (j > i)
                {
                    int l = j - i;
                    _lmT2ServerName = connString.Substring(i, l);
                    BuildConnectionString();
                }
            }

            //
            //  Call ping to get the IPV4 0f the Server Name
            PingSyncMain(_lmT2ServerName);
        }

        /// <summary>
        /// Throws if _dbConnectionName has no entry in the config file or the entry has no provider
        /// name.
        /// </summary>
        private void BuildConnectionString()
        {
            string provider = System.Configuration.ConfigurationManager.ConnectionStrings[_dbConnectionName].ProviderName;
            bool isEntityFramework = (provider.Contains("EntityClient"));
            string connStr = System.Configuration.ConfigurationManager.ConnectionStrings[_dbConnectionName].ConnectionString;
            if (isEntityFramework)
            {
                // If the Connection String is created as EntityClient and not as a
                // table based to be more specific, the original connection string
                // will contain the "SQL Server Name\\.
                //
                // This means that the next method which replaces the Name with the
                // absolute IP Address, will replace the wrong characters in the string.
                // Instead of only modifying the SQL dBServer Computer Name, the DataSource
                // Keyword in the Connection String will also be modified.
                //
                // This is all because this connection string is an Entity Framework String and not 
                // a "System.Data.SqlClient" one.

                int p1 = connStr.ToUpper().IndexOf("DATA SOURCE=");
                // For an EntityClient string, this keeps only the span from "Data Source=" up to
                // ";Application Name". If either is missing or the marker comes first, ll is 0 and
                // the string is kept whole.
                int p2 = connStr.ToUpper().IndexOf(";APPLICATION NAME");
                int ll = 0;
                if (p1 >= 0 && p2 > p1)
                {
                    ll = p2 - p1;
                }

                if (ll > 0)
                    connStr = connStr.Substring(p1, ll);
            }
            // A plain text replace, so every occurrence of the server name in the string is
            // changed, not only the one after the data source keyword.
            string connReplacementStr = connStr.Replace(_lmT2ServerName, _lmT2ServerIPV4Addr);
            _dBconnectionString = connReplacementStr;
        }

        public string dBConnectionString { get { return _dBconnectionString; } }

        public string dBConnectionName { get { return _dbConnectionName; } }

        /// <summary>
        /// Gets the IpV4 Address of the TELSAREX or D700 MSSQL Server from the Registry
        /// Each time the TELSAREX or D700 App executes, they will call PING to be sure they
        /// use the correct IpV4 Address.
        /// </summary>
        public string RegIPV4Address
        {
            // Falls back to the loopback address when nothing is stored. LoadIPRegData already
            // returns that same default, so this fallback only matters for an empty stored value.
            get
            {
                string regIpV4 = "127.0.0.1";
                string ipAddr = LoadIPRegData(@"Software\MibeRen\T2DSNetConfig", _dbConnectionName);
                if (ipAddr.Length > 0)
                {
                    regIpV4 = ipAddr;
                }
                return regIpV4;
            }
        }

        /// <summary>
        /// Gets the IpV4 Address used to connet to the TELSAREX or D700 SQL Database Server.
        /// </summary>
        public string IPV4Address { get { return _lmT2ServerIPV4Addr; } }

        /// <summary>
        /// Gets the TELSAREX or D700 SQL Server's Computer Name based on the information in the 
        /// Configuration File.  This Connection String Info is pulled by the Connection String Keyword.
        /// </summary>
        public string ServerName { get { return _lmT2ServerName; } }

        /// <summary>
        /// Gets Extended Ping Exception Details from a Ping of the Database Server
        /// </summary>
        public Exception PingException { get { return _lmPingException; } }

        public void ClearPingException() { _lmPingException = null; }

        private void InitRegistry(string ParentKey, string ChildKey)
        {
            RegistryKey ParentRegKey;
            RegistryKey RegKey;
            string CombOfKey = ParentKey + @"\" + ChildKey;

            ParentRegKey = Registry.CurrentUser.OpenSubKey(ParentKey, true);

            RegKey = Registry.CurrentUser.OpenSubKey(CombOfKey, true);
            // The parent key is opened writable and used directly. If the parent does not exist,
            // CreateSubKey is called on null.
            if (RegKey == null)
            {
                ParentRegKey.CreateSubKey(ChildKey);
            }

        }

        private string LoadIPRegData(string ParentKey, string RegKey)
        {
            string IPV4 = "127.0.0.1";
            RegistryKey ParentRegKey = Registry.CurrentUser.OpenSubKey(ParentKey, true);

            // A value that is missing or only whitespace keeps the loopback default.
            bool toRegHasValue = ParentRegKey.GetValueNames().Contains(RegKey);
            if (toRegHasValue)
            {
                string tmpIPV4 = ParentRegKey.GetValue(RegKey).ToString();
                if (tmpIPV4.Trim().Length > 0)
                {
                    IPV4 = tmpIPV4;
                }
            }
            return IPV4;
        }

        private void SaveIP2Reg(string ParentKey, string RegKey, string RegValue)
        {
            RegistryKey ParentRegKey = Registry.CurrentUser.OpenSubKey(ParentKey, true);
            bool toRegHasValue = ParentRegKey.GetValueNames().Contains(RegKey);

            // The finally block always writes the value, whether or not the branches above already
            // wrote it. So the stored value always equals RegValue afterward, even if reading the
            // old data throws.
            try
            {
                if (toRegHasValue)
                {
                    string oldData = ParentRegKey.GetValue(RegKey).ToString();
                    if (oldData != RegValue)
                    {
                        ParentRegKey.SetValue(RegKey, RegValue);
                    }
                }
                else   // Create the Key
                {
                    ParentRegKey.SetValue(RegKey, RegValue);
                }
            }
            finally
            {
                ParentRegKey.SetValue(RegKey, RegValue);
            }

        }

        /// <summary>
        /// PING the TELSAREX or D700 SQL dBServer. If the dBServer is available, The IPV4 Address
        /// associated with the SQL dBServer NAME (as found in the ConnectionString Config)
        /// will be retrieved and saved in the Registry.
        /// </summary>
        /// <param name="ServerName">SQL dBServer NAME (as found in the ConnectionString Config)</param>
        public void PingSyncMain(string ServerName)
        {
            try
            {
                Ping pingSender = new Ping();

                // Use the default Ttl value which is 128,
                // but change the fragmentation behavior.
                PingOptions options = new PingOptions();
                // Don't Fragment probably won't be set to True because the Data Sent Size
                // is so small.
                options.DontFragment = true;

                // Create a buffer of 32 bytes of data to be transmitted.
                string data = "aaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaa";
                byte[] buffer = Encoding.ASCII.GetBytes(data);
                // 120 ms is a short wait, so a slow reply counts as a failure and the registry
                // address is kept.
                int timeout = 120;
                PingReply reply = pingSender.Send(ServerName, timeout, buffer, options);
                // Only a successful reply replaces the address, updates the registry and rebuilds
                // the string. Any other status leaves everything as it was.
                if (reply.Status == IPStatus.Success)
                {
                    _lmT2ServerIPV4Addr = reply.Address.ToString();
                    SaveIP2Reg(@"Software\MibeRen\T2DSNetConfig", _dbConnectionName, reply.Address.ToString());
                    BuildConnectionString();
                }
            }
            catch (Exception ex)
            {
                // The exception is stored rather than thrown, so the constructor finishes. Callers
                // read PingException to see why the address was not refreshed. The stored
                // exception stays until ClearPingException is called.
                _lmPingException = ex;
            }
        }

        /// <summary>
        /// Asynchronously Pings a host with a byte buffer used to send data with the ping.
        /// </summary>
        /// <param name="ServerName">SQL dBServer NAME (as found in the ConnectionString Config)</param>
        public void PingAsyncMain(string ServerName)
        {
            // Throws NullReferenceException rather than ArgumentException when ServerName is null.
            if (ServerName.Length == 0)
                throw new ArgumentException("Ping needs a host or IP Address.");

            string who = ServerName;
            // The event is passed as the user token and set by the callback. This method returns
            // without waiting on it.
            AutoResetEvent waiter = new AutoResetEvent(false);

            Ping pingSender = new Ping();

            // When the PingCompleted event is raised,
            // the PingCompletedCallback method is called.
            pingSender.PingCompleted += new PingCompletedEventHandler(PingCompletedCallback);

            // Create a buffer of 32 bytes of data to be transmitted.
            string data = "aaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaa";
            byte[] buffer = Encoding.ASCII.GetBytes(data);

            // Wait 12 seconds for a reply.
            int timeout = 12000;

            // Set options for transmission:
            // The data can go through 64 gateways or routers
            // before it is destroyed, and the data packet
            // cannot be fragmented.
            PingOptions options = new PingOptions(64, true);

            // Send the ping asynchronously.
            // Use the waiter as the user token.
            // When the callback completes, it can wake up this thread.

            pingSender.SendAsync(who, timeout, buffer, options, waiter);

        }

        private void PingCompletedCallback(object sender, PingCompletedEventArgs e)
        {

            // If the operation was canceled, signal the waiting thread.
            if (e.Cancelled)
            {
                // Let the main thread resume.
                // UserToken is the AutoResetEvent object that the main thread
                // is waiting for.
                ((AutoResetEvent)e.UserState).Set();
            }

            // If an error occurred, signal the waiting thread.
            if (e.Error != null)
            {
                // Let the main thread resume. 
                ((AutoResetEvent)e.UserState).Set();
            }

            // The callback reaches this line even after cancellation or an error. In those cases
            // the event is set more than once, and ProcessReply must cope with a null reply.
            PingReply reply = e.Reply;

            ProcessReply(reply);

            // Let the main thread resume.
            ((AutoResetEvent)e.UserState).Set();
        }

        /// <summary>
        /// Does the same work as the success branch of PingSyncMain: it updates the address, saves
        /// it to the registry and rebuilds the connection string.
        /// </summary>
        public void ProcessReply(PingReply reply)
        {
            if (reply == null) return;

            if (reply.Status == IPStatus.Success)
            {
                _lmT2ServerIPV4Addr = reply.Address.ToString();
                //
                // Save the Good IP Address to the ....../T2DSNetConfig Sub-Key
                //
                SaveIP2Reg(@"Software\MibeRen\T2DSNetConfig", _dbConnectionName, reply.Address.ToString());
                BuildConnectionString();
            }
        }

    }
}
