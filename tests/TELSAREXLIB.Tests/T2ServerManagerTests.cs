/*
 * Checks how T2ServerManager resolves a server address and connection string, using a value it
 * keeps under the current user's registry key. Each test first removes the stored value for its
 * server name, so the result comes only from the ping outcome and not from an earlier run. Both
 * tests then open a real connection to confirm that the catalog is reachable.
 */
using System.Data.SqlClient;
using Microsoft.Win32;
using TELSAREX_LIB;
using Xunit;

namespace TELSAREXLIB.Tests
{
    public class T2ServerManagerTests
    {
        const string Key = @"Software\MibeRen\T2DSNetConfig";

        /// <summary>
        /// CreateSubKey opens the key or creates it, and passing false lets DeleteValue skip a
        /// value that is not there, so a first run does not fail.
        /// </summary>
        static void Forget(string name) => Registry.CurrentUser.CreateSubKey(Key).DeleteValue(name, false);

        [Fact]
        public void AServerThatAnswersThePingIsReachedByItsAddress()
        {
            Forget("T2Pinged");

            var mgr = new T2ServerManager("T2Pinged");

            Assert.Null(mgr.PingException);
            Assert.Equal("127.0.0.1", Registry.CurrentUser.OpenSubKey(Key).GetValue("T2Pinged"));
            Assert.Equal(@"Data Source=127.0.0.1\SQLEXPRESS;Initial Catalog=SE0085TELSAREX;User Id=test;Password=test", mgr.dBConnectionString);
            using (var cn = new SqlConnection(mgr.dBConnectionString))
            {
                cn.Open();
                Assert.Equal("SE0085TELSAREX", cn.Database);
            }
        }

        [Fact]
        public void WhenThePingFailsWithNoStoredAddressTheDefaultAddressIsUsed()
        {
            Forget("SE0085TELSAREX");

            var mgr = new T2ServerManager();

            // With no stored value, a failed ping still produces an address instead of an
            // exception from the constructor.
            Assert.NotNull(mgr.PingException);
            Assert.Equal("127.0.0.1", mgr.IPV4Address);
            using (var cn = new SqlConnection(mgr.dBConnectionString))
            {
                cn.Open();
                Assert.Equal("SE0085TELSAREX", cn.Database);
            }
        }
    }
}
