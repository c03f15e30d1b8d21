// Stand-in for the SeldeTec REST server: runs SeldeTecApiServer on 127.0.0.1 as a process.
// Usage: mono SeldeTecApi.exe [port] [clientId] [clientSecret] [employee] [password]
using System;
using System.Threading;

namespace SeldeTecApi
{
    static class Program
    {
        static void Main(string[] args)
        {
            var port = args.Length > 0 ? int.Parse(args[0]) : 0;
            var server = new SeldeTecApiServer(args.Length > 1 ? args[1] : "client", args.Length > 2 ? args[2] : "secret", port);
            server.AddEmployee(args.Length > 3 ? args[3] : "kasse1", args.Length > 4 ? args[4] : "1234");
            server.Start();
            Console.WriteLine("SeldeTec stand-in listening on " + server.Url);
            Thread.Sleep(Timeout.Infinite);
        }
    }
}
