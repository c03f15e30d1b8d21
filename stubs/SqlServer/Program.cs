// Stand-in for Microsoft SQL Server: listens on 127.0.0.1 (TDS 7.4) and runs the T-SQL it gets on PostgreSQL 15.
// Usage: SqlServerStandIn --port 1433 --pg "Host=127.0.0.1;Port=54330;Username=postgres;Database=sqlserver"
using System.Net;
using System.Net.Sockets;
using System.Text;

namespace SqlServerStandIn;

public static class Program
{
    public static string PgConnectionString = "Host=127.0.0.1;Port=54330;Username=postgres;Database=sqlserver";
    public static int Port = 1433;

    /// <summary>SQL Server Browser (SSRP, UDP 1434): answers "Server\Instance" look-ups with this TCP port, for any instance name.</summary>
    static void StartBrowser()
    {
        if (Environment.GetEnvironmentVariable("SQLSERVER_BROWSER") == "0") return;
        UdpClient udp;
        try { udp = new UdpClient(new IPEndPoint(IPAddress.Loopback, 1434)); }
        catch (SocketException) { Console.WriteLine("UDP 1434 is in use: no SQL Server Browser answers"); return; }
        new Thread(() =>
        {
            while (true)
            {
                try
                {
                    var from = new IPEndPoint(IPAddress.Any, 0);
                    var req = udp.Receive(ref from);
                    // DAC requests (0x0F) get no answer here, unlike the SQL Server Browser, which
                    // replies with the dedicated admin connection port.
                    if (req.Length == 0 || (req[0] != 0x02 && req[0] != 0x03 && req[0] != 0x04)) continue;
                    // Broadcast and unicast list requests are answered with one default instance
                    // named MSSQLSERVER, unlike the SQL Server Browser, which lists each installed
                    // instance.
                    string inst = req[0] == 0x04 ? Encoding.ASCII.GetString(req, 1, req.Length - 1).TrimEnd('\0') : "MSSQLSERVER";
                    var text = $"ServerName;{Session.ServerName};InstanceName;{inst};IsClustered;No;Version;16.0.1000.6;tcp;{Port};;";
                    var body = Encoding.ASCII.GetBytes(text);
                    var resp = new byte[3 + body.Length];
                    resp[0] = 0x05; resp[1] = (byte)body.Length; resp[2] = (byte)(body.Length >> 8);
                    Buffer.BlockCopy(body, 0, resp, 3, body.Length);
                    udp.Send(resp, resp.Length, from);
                }
                catch (Exception) { }
            }
        }) { IsBackground = true }.Start();
    }

    public static int Main(string[] args)
    {
        Encoding.RegisterProvider(CodePagesEncodingProvider.Instance);
        for (int i = 0; i + 1 < args.Length; i += 2)
        {
            if (args[i] == "--port") Port = int.Parse(args[i + 1]);
            else if (args[i] == "--pg") PgConnectionString = args[i + 1];
        }
        AppContext.SetSwitch("Npgsql.EnableLegacyTimestampBehavior", false);
        // GETDATE() is the local time of this machine, as for a SQL Server on it
        if (!PgConnectionString.Contains("Timezone", StringComparison.OrdinalIgnoreCase))
            PgConnectionString += ";Timezone=" + TimeZoneInfo.Local.Id;
        Catalog.Setup();
        StartBrowser();
        var listener = new TcpListener(IPAddress.Loopback, Port);
        listener.Start();
        Console.WriteLine($"SQL Server stand-in listening on 127.0.0.1:{Port}");
        int spid = 51;
        while (true)
        {
            var client = listener.AcceptTcpClient();
            client.NoDelay = true;
            int id = Interlocked.Increment(ref spid);
            var t = new Thread(() =>
            {
                try { new Session(client, id).Run(); }
                catch (Exception ex) { Console.Error.WriteLine($"session {id}: {ex.Message}"); }
                finally { client.Close(); }
            }) { IsBackground = true };
            t.Start();
        }
    }
}
