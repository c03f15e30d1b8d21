// Stand-in for a Connect2T payment terminal: runs it as a process.
// Usage: Connect2TTerminal [port]   (listens on 127.0.0.1, default 9500)
using System;
using System.Threading;

namespace Connect2TTerminal
{
    static class Program
    {
        static void Main(string[] args)
        {
            int port = args.Length > 0 ? int.Parse(args[0]) : 9500;
            using (var t = new Terminal(port))
            {
                Console.WriteLine("Connect2T stand-in terminal on 127.0.0.1:" + t.Port);
                Thread.Sleep(Timeout.Infinite);
            }
        }
    }
}
