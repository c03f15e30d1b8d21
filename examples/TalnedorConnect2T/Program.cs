// Example: connect to a terminal and run a sale, printing the response.
// Usage: TalnedorConnect2T.Example [host port]   (without arguments it starts the stand-in terminal and
// the stand-in version service on 127.0.0.1:9501, where App.config points the library)
using System;
using System.Threading;
using Talnedor.Connect2T;

static class Program
{
    static void Main(string[] args)
    {
        var standIn = args.Length < 2 ? new Connect2TTerminal.Terminal() : null;
        var service = standIn != null ? new Connect2TTerminal.VersionService(9501) : null;
        string host = standIn == null ? args[0] : "127.0.0.1";
        int port = standIn?.Port ?? int.Parse(args[1]);
        var sale = new ManualResetEvent(false);

        using (var connection = new Connection(host, port,
            (s, e) =>
            {
                var r = e.GetData();
                Console.WriteLine($"{r.GetMessageType}: Result {r.Result}, total {r.TotalAmount}, ref {r.InternalReference}, PAN {r.MaskedPAN}");
                if (r.GetMessageType == "SaleResponse") sale.Set();
            },
            (s, e) => { Console.WriteLine("Error: " + e.GetMessageInfo()); sale.Set(); },
            (s, e) => Console.WriteLine("Network: " + e.GetData().GetMessageType)))
        {
            connection.SendRequest(new SaleRequest { BaseAmount = 24900, VATAmount = 4980, CurrencyCode = "0578", CashierId = "1", RegisterId = "1" });
            if (!sale.WaitOne(30000)) Console.WriteLine("No answer from the terminal.");
            Console.WriteLine("Upgrade: " + connection.UpgradeInformation);
        }
        standIn?.Dispose();
        service?.Dispose();
    }
}
