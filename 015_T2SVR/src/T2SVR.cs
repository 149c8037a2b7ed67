using System.Net.NetworkInformation;
using Microsoft.Win32;

namespace T2_SVR
{
	/// <summary>
	/// Methods for managing the IP V4 address of a T2 Server.
	/// </summary>
	public class T2SVR
	{
		/// <summary>
		/// A T2 Server Manager class object
		/// </summary>
		public T2SVR() 
		{
		}
	}
}
