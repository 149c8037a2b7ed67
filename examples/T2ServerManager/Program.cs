// Example: the two T2ServerManager classes (015 T2_SVR and 009 TELSAREX_LIB) resolve the server named in a config
// connection string (registry cache under HKCU, ping, fallback address) and hand back a string that is then opened.
using System;
using System.Data.SqlClient;

class Program
{
    static void Open(string how, string connectionString, Exception ping)
    {
        using (var cn = new SqlConnection(connectionString))
        {
            cn.Open();
            Console.WriteLine($"{how}: {connectionString} -> opened {cn.Database}" + (ping == null ? "" : $" (ping failed: {ping.Message})"));
        }
    }

    static void Main()
    {
        var svr = new T2_SVR.T2ServerManager("SE0085FAB");
        Open("015 T2_SVR", svr.dBConnectionString, svr.PingException);
        var lib = new TELSAREX_LIB.T2ServerManager();
        Open("009 TELSAREX_LIB", lib.dBConnectionString, lib.PingException);
    }
}
