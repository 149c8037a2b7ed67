using System;
using System.Net.NetworkInformation;
using System.Text;
using System.Linq;
using Microsoft.Win32;
using System.Configuration;
using System.Threading;

namespace T2_SVR
{
	/// <summary>
	/// Methods for managing the IP V4 address of a T2 Server.
	/// </summary>
	public class T2ServerManager
	{
		private string _dbConnectionName;
		private string _dBconnectionString;
		private string _lmT2ServerName;
		private string _lmT2ServerIPV4Addr;
		private string _lmPassword;
		private Exception _lmPingException;
		private string ctIPRegName;
		private string ctIPRefreshName;


		/// <summary>
		/// The refresh date is tomorrow at midnight, fixed when the object is created, so a
		/// successful ping is not repeated until the next day.
		/// </summary>
		private string ldIPRefresh = 
		  new DateTime( DateTime.Now.AddDays(1).Year, 
					    DateTime.Now.AddDays(1).Month, 
					    DateTime.Now.AddDays(1).Day 
					  ).ToShortDateString();

		/// <summary>
		/// Creates a T2 Server Manager class object specific to the connection string name specified.
		/// </summary>
		/// <param name="ConnectionStringName">A database connection string name for a database hosted on a T2 Server.</param>
		public T2ServerManager( string ConnectionStringName ) 
		{
			ctIPRegName = "T2DSIPAddress";
			ctIPRefreshName = "T2DSIPRefresh";

			_dbConnectionName = ConnectionStringName;

			// The registry keys must exist before RegIPV4Address and Search read from them, since
			// LoadIPRegData opens the key without a null check.
			InitReg();

			_lmT2ServerName = "t2server.example";
			_lmT2ServerIPV4Addr = RegIPV4Address;
			_lmPassword = ";PASSWORD=<password>";

			// Builds with the cached address first, so a usable string exists even if the ping
			// below fails or is not due.
			BuildConnectionString();
			Search();
		}

		private void InitReg()
		{
			//Software, T2Designs, T2DSNetConfig, <Server/IP Registry Storage>
			InitRegistry("Software", "T2Designs");
			InitRegistry("Software\\T2Designs", "T2DSNetConfig");
			InitRegistry("Software\\T2Designs\\T2DSNetConfig", _dbConnectionName);
		}

		private void Search()
		{
			string strTemp;
			int intStrpos, intStrLastpos, intStrLen;

			try
			{
				// A missing refresh value reads as yesterday, so a first run always pings; a
				// stored date that fails to parse throws FormatException, which the catch below
				// treats as due for a ping.
				if (DateTime.Now > this.RegIPV4AddressRefresh)
				{
					strTemp = ConfigurationManager.ConnectionStrings[_dbConnectionName].ConnectionString;
					// IndexOf returns -1 when absent, giving 11, so the test below is true only
					// when DATA SOURCE= was found; 12 is the length of that text.
					intStrpos = (strTemp.ToUpper().IndexOf("DATA SOURCE=")) + 12;
					if (intStrpos > 11)
					{
						// The server name is taken as the text between DATA SOURCE= and the first
						// backslash, e.g. "DATA SOURCE=HOST\SQL" yields "HOST"; with no instance
						// part the default name is kept.
						intStrLastpos = strTemp.IndexOf( "\\", intStrpos );
						if (intStrLastpos > intStrpos)
						{
							intStrLen = intStrLastpos - intStrpos;
							_lmT2ServerName = strTemp.Substring(intStrpos, intStrLen);
							BuildConnectionString();
						}
					}

					PingSyncMain(_lmT2ServerName);
				}
			}
			catch (FormatException)
			{
				strTemp = ConfigurationManager.ConnectionStrings[_dbConnectionName].ConnectionString;
				intStrpos = (strTemp.ToUpper().IndexOf("DATA SOURCE=")) + 12;
				if (intStrpos > 11)
				{
					intStrLastpos = strTemp.IndexOf("\\", intStrpos);
					if (intStrLastpos > intStrpos)
					{
						intStrLen = intStrLastpos - intStrpos;
						_lmT2ServerName = strTemp.Substring(intStrpos, intStrLen);
						BuildConnectionString();
					}
				}

				PingSyncMain(_lmT2ServerName);
			}
		}

		private void BuildConnectionString()
		{
			string strProviderName = ConfigurationManager.ConnectionStrings[_dbConnectionName].ProviderName;
			string strConnectionstring = ConfigurationManager.ConnectionStrings[_dbConnectionName].ConnectionString;

			// For EntityClient strings only the span from DATA SOURCE= up to ;APP= is kept; if
			// either is missing or ;APP= comes first the length stays 0 and the string is kept
			// whole.
			if (strProviderName.Contains("EntityClient"))
			{
				// For now we are going to assume it is at the beginning minus the preceding metadata.
				int intModelPos = strConnectionstring.ToUpper().IndexOf("DATA SOURCE=");
				int intModelMetaPos = strConnectionstring.ToUpper().IndexOf(";APP=");
				int intModelConnectionLength = 0;

				if (intModelPos >= 0 && intModelMetaPos > intModelPos)
				{
					intModelConnectionLength = intModelMetaPos - intModelPos;
				}

				if (intModelConnectionLength > 0)
					strConnectionstring = strConnectionstring.Substring(intModelPos, intModelConnectionLength);
			}

			// The whole string is upper-cased before the name is swapped, so the server name is
			// upper-cased too for the match, and the returned connection
			// string is upper case apart from the password.
			string strConnect = strConnectionstring.ToUpper().Replace(_lmT2ServerName.ToUpper(), _lmT2ServerIPV4Addr);
			// Finds the ';' that ends the USER ID entry; if USER ID is absent the search starts at
			// index -1 and an exception results.
			int intStrpos = strConnect.ToUpper().IndexOf(";", strConnect.ToUpper().IndexOf("USER ID="));
            bool condEnd = false;
			
			// No ';' after USER ID means it is the last entry, so the password goes on the end
			// instead of being inserted.
			if (intStrpos < 1)
			{
				condEnd = true;
				intStrpos = 1;
			}
			if (condEnd)
				_dBconnectionString = strConnect + _lmPassword;
			else
				_dBconnectionString = strConnect.Insert(intStrpos, _lmPassword);

		}

		#region Public Members

		/// <summary>
		/// Gets the connection string with the T2 server IP v4 address instead of the name.
		/// </summary>
		public string dBConnectionString
		{
            get
            {
				return _dBconnectionString;
            }
		}
		/// <summary>
		/// Gets the selected name for the connection string
		/// </summary>
		public string dBConnectionName
		{
            get
            {
				return _dbConnectionName;
            }
		}
		/// <summary>
		/// Gets the IP v4 address for the T2 server stored in the registry for the connection string.
		/// </summary>
		public string RegIPV4Address
		{
			get
			{
				string strIPAddr = "127.0.0.1";
				string strIP;

				strIP = LoadIPRegData("Software\\T2Designs\\T2DSNetConfig\\" + _dbConnectionName, ctIPRegName);

				if ( strIP.Length > 0)
				{
					strIPAddr = strIP;
				}

				return strIPAddr;				
			}
		}
		/// <summary>
		/// Gets the IP v4 address currently used for the T2 server.
		/// </summary>
		public string IPV4Address
		{
			get
			{
				return this._lmT2ServerIPV4Addr;
			}
		}
		/// <summary>
		/// Gets the refresh date for the IP v4 address.
		/// </summary>
		public DateTime RegIPV4AddressRefresh
		{
			get
			{
				DateTime dtIPRefresh = DateTime.Today.AddDays(-1);

				string strIPRefresh;

				strIPRefresh = LoadIPRegData("Software\\T2Designs\\T2DSNetConfig\\" + _dbConnectionName, ctIPRefreshName);

				if (strIPRefresh.Length > 0)
				{
					dtIPRefresh = Convert.ToDateTime(strIPRefresh);
				}

				return dtIPRefresh;
			}
		}
		/// <summary>
		/// Gets the server name of the T2 server in the connection string.  
		/// The name here is from the connection string and not the actual name of the server.
		/// </summary>
		public string ServerName
		{
			get
			{
				return _lmT2ServerName;
			}
		}
		/// <summary>
		/// Sets the SQL password on the connection string.
		/// </summary>
		public string SetPassword
		{
			set
			{
				// The connection string is rebuilt at once so it carries the new password.
				this._lmPassword = ";Password=" + value;
				BuildConnectionString();
			}
		}
		/// <summary>
		/// If the system throws a ping exception it will be stored here.
		/// </summary>
		public Exception PingException
		{
			get
			{
				return this._lmPingException;
			}
		}
		/// <summary>
		/// Clears out the exception object on the Ping method.<para/>
		/// Call this in your process if you do not need it anymore.
		/// </summary>
		public void ClearPingException()
		{
			this._lmPingException = null;
		}
		#endregion

		#region Registry (Private)
		private void InitRegistry(string ParentKey, string ChildKey)
		{
			RegistryKey regKeyParent;
			RegistryKey regKeyChild;
			string strChild;

			strChild = ParentKey + "\\" + ChildKey;
			regKeyParent = Registry.CurrentUser.OpenSubKey(ParentKey, true);
			// A missing parent means the chain stops here and no child key is created.
			if (regKeyParent == null) {/* normally Software will exist */return; }
			regKeyChild = Registry.CurrentUser.OpenSubKey(strChild, true);
			if (regKeyChild == null)
			{	//Create a new subkey.
				regKeyParent.CreateSubKey(ChildKey);
			}
		}

		private string LoadIPRegData(string ParentKey, string RegKey)
		{
			string strReturn = "127.0.0.1";

            RegistryKey regKey = Registry.CurrentUser.OpenSubKey(ParentKey, true);

			// Any missing key makes regKey null here and this call throws.
			bool Exists = regKey.GetValueNames().Contains(RegKey);
			if (!Exists) { return strReturn; }

			string strRegKeyValue = regKey.GetValue(RegKey).ToString();
			// A blank stored value is treated as absent and the default is returned.
			if (strRegKeyValue.Trim().Length > 0)
			{
				strReturn = strRegKeyValue;
			}

			return strReturn;
		
		}

		private void Save2Reg(string ParentKey, string RegKey, string RegValue)
		{
            RegistryKey regKey = Registry.CurrentUser.OpenSubKey(ParentKey, true);

			bool Exists = regKey.GetValueNames().Contains(RegKey);

			try
			{
				if (Exists)
				{
					string strRegKeyValue = regKey.GetValue(RegKey).ToString();

					if (strRegKeyValue != RegValue)
					{
						regKey.SetValue(RegKey, RegValue);
					}
				}
				else
				{
					regKey.SetValue(RegKey, RegValue);
				}
			}
			finally
			{
				// Update value anyway
				regKey.SetValue(RegKey, RegValue);
			}
		}
		#endregion

		#region Asynchronous Versus Synchronous -- use Synchronous

		/// <summary>
		/// Pings the server synchronously and stores its IP address and refresh date on success.
		/// </summary>
		/// <param name="ServerName">Server to reference for installation IP address to set up</param>
		public void PingSyncMain(string ServerName)
		{
			//UPDATE DATE EACH TIME

			string strRegCommand = "Software\\T2Designs\\T2DSNetConfig\\" + _dbConnectionName;

			try
			{
				Ping pingSender = new Ping ();
 
				// Create a buffer of 32 bytes of data to be transmitted.
				string data = "aaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaa";
				byte[] buffer = Encoding.ASCII.GetBytes (data);
 
				// Timeout is in milliseconds.
				int timeout = 120;
 
				// Set options for transmission:
				// the data packet cannot be fragmented.
				PingOptions options = new PingOptions  ();
				options.DontFragment = true;
 
				PingReply reply = pingSender.Send(ServerName, timeout, buffer, options);

				// Any status other than Success leaves the cached address and refresh date
				// unchanged, so the next construction tries again.
				if (reply.Status == IPStatus.Success)
				{
					_lmT2ServerIPV4Addr = reply.Address.ToString();
					Save2Reg(strRegCommand, ctIPRegName, reply.Address.ToString());
					Save2Reg(strRegCommand, ctIPRefreshName, ldIPRefresh);

					BuildConnectionString();
				}
			}
			catch (Exception ex)
			{
				// Ping failures are kept rather than thrown so construction still completes;
				// callers read PingException to see them.
				_lmPingException = ex;
			}
		}

		public void PingAsyncMain(string ServerName)
		{
            if (ServerName.Length == 0)
                throw new ArgumentException ("Ping needs a host or IP Address.");
			
			string who = ServerName;
			AutoResetEvent waiter = new AutoResetEvent(false);
 
			// When the PingCompleted event is raised,
			// the PingCompletedCallback method is called.
 
			Ping pingSender = new Ping ();
			// The callback runs on completion; nothing here waits on the event, so the method
			// returns before the reply is handled.
			pingSender.PingCompleted += new PingCompletedEventHandler (PingCompletedCallback);
 
			// Create a buffer of 32 bytes of data to be transmitted.
			string data = "aaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaa";
			byte[] buffer = Encoding.ASCII.GetBytes (data);
 
			int timeout = 12000;
 
			// Set options for transmission:
			// The data can go through 64 gateways or routers
			// before it is destroyed, and the data packet
			// cannot be fragmented.
			PingOptions options = new PingOptions (64, true);
 
			// Send the ping asynchronously.
			// Use the waiter as the user token.
			// When the callback completes, it can wake up this thread.
			pingSender.SendAsync(who, timeout, buffer, options, waiter);
		}
 
		private void PingCompletedCallback(object sender, PingCompletedEventArgs e)
		{
            // If the operation was canceled, signal the waiter.
            if (e.Cancelled)
            {
				((AutoResetEvent)e.UserState).Set();
            }
 
            // If an error occurred, signal the waiter.
            if (e.Error != null)
            {
				((AutoResetEvent)e.UserState).Set();
            }
 
            // Reply may be null after an error or cancel; ProcessReply ignores a null reply.
            PingReply reply = e.Reply;
 
            ProcessReply(reply);
            ((AutoResetEvent)e.UserState).Set();
		}

		/// <summary>
		/// Stores the IP address from a successful ping reply.
		/// </summary>
		/// <param name="reply"></param>
		public void ProcessReply(PingReply reply)
		{
			if (reply == null) return;

			if (reply.Status == IPStatus.Success)
			{
				_lmT2ServerIPV4Addr = reply.Address.ToString();
				Save2Reg("Software\\T2Designs\\T2DSNetConfig\\" + _dbConnectionName, ctIPRegName, reply.Address.ToString());
				Save2Reg("Software\\T2Designs\\T2DSNetConfig\\" + _dbConnectionName, ctIPRefreshName, ldIPRefresh);

				BuildConnectionString();
			}
		}

		#endregion
	}
}
