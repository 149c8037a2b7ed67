// Stand-in for Microsoft SQL Server (and Sybase ASE reached through FreeTDS): a small TDS server on
// 127.0.0.1:1433 that keeps each catalog in a SQLite file made afresh at start from db/<Catalog>.sql,
// plus SQL Browser answers on UDP 1434 so that HOST\INSTANCE names resolve to port 1433.
// Usage: dotnet SqlServer.dll [--db DIR] [--data DIR] [--port N]
using System.Net;
using System.Net.Sockets;
using System.Text;

static class Program
{
    static int Main(string[] args)
    {
        string Arg(string n, string d) { int i = Array.IndexOf(args, n); return i >= 0 && i + 1 < args.Length ? args[i + 1] : d; }
        var eng = new Engine { DbDir = Arg("--db", "db"), DataDir = Arg("--data", ".data") };
        int port = int.Parse(Arg("--port", "1433"));
        eng.Load();
        if (port == 1433) try // private instances on other ports leave UDP 1434 to the shared one
        {
            var browser = new UdpClient(new IPEndPoint(IPAddress.Loopback, 1434));
            new Thread(() => Browser(browser, port)) { IsBackground = true }.Start();
        }
        catch (SocketException e) { Console.Error.WriteLine("SQL Browser (UDP 1434) not started: " + e.Message); }
        var l = new TcpListener(IPAddress.Loopback, port); l.Start();
        Console.WriteLine($"SQL stand-in listening on 127.0.0.1:{port}");
        while (true)
        {
            var s = l.AcceptSocket(); s.NoDelay = true;
            new Thread(() => new TdsSession(s, eng).Run()) { IsBackground = true }.Start();
        }
    }

    // SSRP: a request for an instance (0x02/0x03/0x04 + name) gets the TCP port.
    static void Browser(UdpClient u, int port)
    {
        while (true)
        {
            IPEndPoint from = null; var req = u.Receive(ref from);
            if (req.Length == 0 || req[0] > 0x04) continue;
            string inst = req[0] == 0x04 ? Encoding.ASCII.GetString(req, 1, req.Length - 1).TrimEnd('\0') : "MSSQLSERVER";
            var body = Encoding.ASCII.GetBytes($"ServerName;{Dns.GetHostName()};InstanceName;{inst};IsClustered;No;Version;11.0.3100.0;tcp;{port};;");
            var r = new byte[3 + body.Length]; r[0] = 0x05; r[1] = (byte)body.Length; r[2] = (byte)(body.Length >> 8);
            body.CopyTo(r, 3); u.Send(r, r.Length, from);
        }
    }
}
