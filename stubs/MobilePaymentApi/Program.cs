// Stand-in for the Vipps, mCash and MobilePay REST APIs: runs MobilePaymentApiServer on 127.0.0.1 as a process.
// Usage: mono MobilePaymentApi.exe [port]
// Point 010's settings at it: VippsUrl=<url>vipps, VippsShortUrl=<url>short, mCashUrl=<url>mcash, MobilePayUrl=<url>mobilepay.
// Credentials it accepts are those of a new MobilePaymentApiServer (see its properties).
using System;
using System.Threading;

namespace MobilePaymentApi
{
    static class Program
    {
        static void Main(string[] args)
        {
            var server = new MobilePaymentApiServer(args.Length > 0 ? int.Parse(args[0]) : 0);
            server.Start();
            Console.WriteLine("MobilePayment stand-in listening on " + server.Url);
            Thread.Sleep(Timeout.Infinite);
        }
    }
}
