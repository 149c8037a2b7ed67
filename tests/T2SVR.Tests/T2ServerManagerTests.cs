/*
 * Checks T2ServerManager against the per-user registry values it keeps for catalog SE0085FAB. Each
 * test wipes that key first, then builds a manager and reads back the address, refresh date and
 * connection string it settled on.
 */
using System;
using System.Data.SqlClient;
using Microsoft.Win32;
using T2_SVR;
using Xunit;

namespace T2SVR.Tests
{
    public class T2ServerManagerTests
    {
        const string Key = @"Software\T2Designs\T2DSNetConfig\SE0085FAB";

        /// <summary>
        /// Deletes the key tree without throwing when it is absent, and returns a new empty key for
        /// the test to fill.
        /// </summary>
        static RegistryKey Values()
        {
            Registry.CurrentUser.DeleteSubKeyTree(Key, false);
            return Registry.CurrentUser.CreateSubKey(Key);
        }

        [Fact]
        public void PingsTheConfiguredServerAndHandsBackAStringWithItsAddress()
        {
            // An empty key holds no refresh date, so the constructor pings.
            Values();

            var mgr = new T2ServerManager("SE0085FAB");

            Assert.Null(mgr.PingException);
            Assert.Equal("127.0.0.1", Registry.CurrentUser.OpenSubKey(Key).GetValue("T2DSIPAddress"));
            // A successful ping sets the next refresh to tomorrow.
            Assert.Equal(DateTime.Today.AddDays(1), Convert.ToDateTime(Registry.CurrentUser.OpenSubKey(Key).GetValue("T2DSIPRefresh")));
            Assert.StartsWith(@"DATA SOURCE=127.0.0.1\SQLEXPRESS;INITIAL CATALOG=SE0085FAB;USER ID=TEST;PASSWORD=", mgr.dBConnectionString);
            // Opening a real connection shows that the string reaches the named catalog.
            using (var cn = new SqlConnection(mgr.dBConnectionString))
            {
                cn.Open();
                Assert.Equal("SE0085FAB", cn.Database);
            }
            // Setting the password rewrites the end of the string, in mixed case.
            mgr.SetPassword = "test";
            Assert.EndsWith(";Password=test", mgr.dBConnectionString);
        }

        [Fact]
        public void WithoutAStoredAddressAndNoPingDueTheDefaultAddressIsUsed()
        {
            // Tomorrow's refresh date means no ping is due, and the key holds no address.
            Values().SetValue("T2DSIPRefresh", DateTime.Today.AddDays(1).ToShortDateString());

            var mgr = new T2ServerManager("SE0085FAB");

            Assert.Equal("127.0.0.1", mgr.IPV4Address);
            // Falling back to the default address writes nothing back.
            Assert.Null(Registry.CurrentUser.OpenSubKey(Key).GetValue("T2DSIPAddress"));
        }
    }
}
