// Example: 017's PosSDK initializes, charges a card, prints the customer receipt and shuts down.
// It starts the stand-ins where App.config points: stubs/SeldeTecApi and the simulated PayServer with one card reader.
using System;
using System.Configuration;
using System.Threading;
using Payworks.PayClient.Devices.Configuration;
using Payworks.PayClient.Services;
using SeldeTecApi;
using VALSATRA.Common;
using VALSATRA.EZPosSDK;

static class Program
{
    static void Main()
    {
        var cfg = ConfigurationManager.AppSettings;
        // The SeldeTec server listens on the port of AlphaTestServerUrl from App.config. The
        // PayServer simulator gets the merchant identifier and secret that this server exposes, so
        // the server must be built first. The two are disposed in reverse order when the using
        // blocks end.
        using (var api = new SeldeTecApiServer(cfg["ClientId"], cfg["ClientSecret"], new Uri(cfg["AlphaTestServerUrl"]).Port).Start())
        using (var payServer = new PayServerSimulator(cfg["PayServerHost"], int.Parse(cfg["PayServerPort"]), api.PayworksMerchantIdentifier, api.PayworksMerchantSecret))
        {
            // These are the same credentials that PosSDK.Initialize signs in with below.
            api.AddEmployee("kasse1", "1234");
            api.MarkupPercent = 1.75m;
            payServer.Readers.Add(new SimulatedCardReader("MIURA-832"));

            // One AutoResetEvent serves both waits. It resets itself after each WaitOne, so the
            // second wait blocks until the ChargeCard callback sets it again.
            var done = new AutoResetEvent(false);
            PosSDK.Initialize(VALSATRA.EZPosSDK.Environment.AlphaTest, "kasse1", "1234", r =>
            {
                Console.WriteLine("Merchant: " + r.ReturnValueOrThrowIfError().MerchantName);
                done.Set();
            });
            done.WaitOne();

            ValueResult<Transaction> result = null;
            // Console.WriteLine is passed as the fourth argument, so whatever that callback
            // receives goes to the console. The result is assigned before Set, so it can be read
            // once WaitOne returns.
            PosSDK.ChargeCard(200m, "NOK", "Ordre 42", Console.WriteLine, r => { result = r; done.Set(); });
            done.WaitOne();
            var trn = result.ReturnValueOrThrowIfError();
            Console.WriteLine($"{trn.Result}: {trn.BaseAmount} + {trn.SurchargeAmount} {trn.Currency}");
            foreach (var line in trn.CustomerReceipt.Lines)
                Console.WriteLine($"  {line.Label,-12}{line.Value}");

            // PosSDK is disposed while the SeldeTec server and the PayServer simulator are still
            // running, because their using blocks end only after this call.
            PosSDK.Dispose();
        }
    }
}
