// Example: connect to a terminal and run a sale, printing the response.
// Usage: BelrirexConnect2T.Example [host port]   (without arguments it starts the stand-in terminal itself)
using System;
using System.Threading;
using Belrirex.Connect2T;

static class Program
{
    static void Main(string[] args)
    {
        var standIn = args.Length < 2 ? new Connect2TTerminal.Terminal() : null;
        string host = standIn == null ? args[0] : "127.0.0.1";
        int port = standIn?.Port ?? int.Parse(args[1]);
        var done = new ManualResetEvent(false);

        using (var connection = new Connection(host, port,
            (s, e) => { var r = e.GetData(); Console.WriteLine($"{r.GetMessageType}: Result {r.Result}, total {r.TotalAmount}, ref {r.InternalReference}, PAN {r.MaskedPAN}"); done.Set(); },
            (s, e) => { Console.WriteLine("Error: " + e.GetMessageInfo()); done.Set(); },
            (s, e) => Console.WriteLine("Network: " + e.GetData().GetMessageType)))
        {
            connection.SendRequest(new SaleRequest { BaseAmount = 24900, VATAmount = 4980, CurrencyCode = "0578", CashierId = "1", RegisterId = "1" });
            if (!done.WaitOne(30000)) Console.WriteLine("No answer from the terminal.");
        }
        standIn?.Dispose();
    }
}
