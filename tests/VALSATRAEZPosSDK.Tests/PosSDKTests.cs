/*
 * Runs PosSDK's static API against the SeldeTec API server and the PayServer simulator, which
 * Hosts starts once for the class at the addresses in the app settings. The constructor resets
 * markup, tips and the reader list on the shared hosts, and Dispose ends PosSDK after each test,
 * because static state would otherwise carry over to the next test. Wait turns a callback call
 * into a blocking one with a 10-second limit.
 */
using System;
using System.Configuration;
using System.Linq;
using System.Threading;
using Payworks.PayClient.Devices.Configuration;
using Payworks.PayClient.Services;
using SeldeTecApi;
using VALSATRA.Common;
using VALSATRA.EZPosSDK;
using VALSATRA.SeldeTec.ApiClient;
using VALSATRA.SeldeTec.ApiClient.Models;
using Xunit;
using Environment = VALSATRA.EZPosSDK.Environment;
using TransactionResult = VALSATRA.EZPosSDK.TransactionResult;

namespace VALSATRAEZPosSDK.Tests
{
    /// <summary>Starts the SeldeTec stand-in and the simulated PayServer where App.config points PosSDK.</summary>
    public sealed class Hosts : IDisposable
    {
        public readonly SeldeTecApiServer Api;
        public readonly PayServerSimulator PayServer;

        public Hosts()
        {
            var settings = ConfigurationManager.AppSettings;
            // The API server listens on the port of the AlphaTest URL, which the
            // Environment.AlphaTest sign-ins below reach.
            Api = new SeldeTecApiServer(settings["ClientId"], settings["ClientSecret"], new Uri(settings["AlphaTestServerUrl"]).Port).Start();
            // The employee and PIN that every successful Initialize uses.
            Api.AddEmployee("kasse1", "1234");
            // The PayServer is given the merchant identifier and secret that the API server
            // issues.
            PayServer = new PayServerSimulator(settings["PayServerHost"], int.Parse(settings["PayServerPort"]), Api.PayworksMerchantIdentifier, Api.PayworksMerchantSecret);
        }

        public void Dispose()
        {
            PayServer.Dispose();
            Api.Dispose();
        }
    }

    public class PosSDKTests : IClassFixture<Hosts>, IDisposable
    {
        readonly Hosts hosts;
        /// <summary>
        /// A new reader for each test, registered in the constructor as the only reader.
        /// </summary>
        readonly SimulatedCardReader reader = new SimulatedCardReader("MIURA-832");

        public PosSDKTests(Hosts hosts)
        {
            this.hosts = hosts;
            // The hosts are shared by all tests in the class, so each test resets the settings
            // earlier tests changed.
            hosts.Api.MarkupPercent = 0;
            hosts.Api.MarkupAmount = 0;
            hosts.Api.CardPaymentsTipsAllowed = false;
            hosts.PayServer.Readers.Clear();
            hosts.PayServer.Readers.Add(reader);
        }

        public void Dispose()
        {
            if (PosSDK.Initialized) PosSDK.Dispose();
        }

        static T Wait<T>(Action<Action<T>> start)
        {
            var result = default(T);
            var done = new ManualResetEvent(false);
            start(r => { result = r; done.Set(); });
            // If the callback never comes within 10 seconds, the test fails with "no callback".
            Assert.True(done.WaitOne(10000), "no callback");
            return result;
        }

        /// <summary>
        /// ThrowIfError turns a failed sign-in into an exception, so a test can't go on
        /// uninitialized.
        /// </summary>
        static void Initialize() => Wait<ValueResult<MerchantUser>>(cb => PosSDK.Initialize(Environment.AlphaTest, "kasse1", "1234", cb)).ThrowIfError();

        static ValueResult<Transaction> Charge(decimal amount, string currency = "NOK", Action<string> status = null) =>
            Wait<ValueResult<Transaction>>(cb => PosSDK.ChargeCard(amount, currency, "Ordre 42", status ?? (s => { }), cb));

        [Fact]
        public void Initialize_SignsInAndConnectsReader()
        {
            // A wrong PIN gives a failed result and leaves PosSDK uninitialized.
            var bad = Wait<ValueResult<MerchantUser>>(cb => PosSDK.Initialize(Environment.AlphaTest, "kasse1", "feil", cb));
            Assert.False(bad.IsSuccess);
            Assert.False(PosSDK.Initialized);

            var user = Wait<ValueResult<MerchantUser>>(cb => PosSDK.Initialize(Environment.AlphaTest, "kasse1", "1234", cb)).ReturnValueOrThrowIfError();
            Assert.True(PosSDK.Initialized);
            Assert.Equal("Testbutikk AS", user.MerchantName);
            Assert.Equal("NOK", user.DefaultCurrency);
        }

        [Fact]
        public void ChargeCard_Approved_WithSurchargeAndReceipts()
        {
            hosts.Api.MarkupPercent = 1.75m;
            Initialize();

            var trn = Charge(200m).ReturnValueOrThrowIfError();
            Assert.Equal(TransactionResult.Approved, trn.Result);
            // 1.75% of 200 is 3.50, so the receipt shows NOK 203.50.
            Assert.Equal(3.50m, trn.SurchargeAmount);
            Assert.Equal("NOK 203.50", trn.CustomerReceipt.Lines.Single(l => l.Type == TransactionReceiptLineType.AmountAndCurrency).Value);
            // The reader starts with 10000 and is charged the total including the surcharge.
            Assert.Equal(10000m - 203.50m, reader.AvailableFunds);

            var api = new SeldeTecApiClient(hosts.Api.Url, hosts.Api.ClientId, hosts.Api.ClientSecret);
            api.SignIn();
            // Fetched separately with client credentials, to check what the server recorded for
            // the transaction.
            var sent = api.GetTransactionDetails(trn.Identifier).ReturnValueOrThrowIfError();
            Assert.Equal(TransactionPaymentType.CardPresentPayment, sent.PaymentType);
            Assert.Equal(3.50m, sent.SurchargeAmount);
        }

        [Fact]
        public void ChargeCard_FixedMarkupAmountIsTheSurcharge()
        {
            hosts.Api.MarkupAmount = 5m;
            hosts.Api.MarkupPercent = 1.75m;
            Initialize();

            var trn = Charge(200m).ReturnValueOrThrowIfError();
            // A fixed markup of 5 is used instead of the 1.75% (which would give 3.50), for a
            // receipt total of 205.00.
            Assert.Equal(5m, trn.SurchargeAmount);
            Assert.Equal("NOK 205.00", trn.CustomerReceipt.Lines.Single(l => l.Type == TransactionReceiptLineType.AmountAndCurrency).Value);
        }

        [Fact]
        public void ChargeCard_TipAndSignature()
        {
            // The reader's tip counts only because the server allows tips.
            hosts.Api.CardPaymentsTipsAllowed = true;
            reader.Tip = 20m;
            reader.SignatureRequired = true;
            Initialize();

            var trn = Charge(100m).ReturnValueOrThrowIfError();
            Assert.Equal(TransactionResult.Approved, trn.Result);
            Assert.Equal(20m, trn.TipsAmount);
            Assert.True(trn.MerchantReceipt.SignatureLineRequired);
        }

        [Fact]
        public void ChargeCard_Declined_WhenCardCannotCoverIt()
        {
            reader.AvailableFunds = 100m;
            Initialize();

            // A decline is still a successful call whose Result is Declined, not an error.
            Assert.Equal(TransactionResult.Declined, Charge(500m).ReturnValueOrThrowIfError().Result);
        }

        [Fact]
        public void ChargeCard_TimesOut_WithoutCard()
        {
            reader.CardPresent = false;
            // With no card and a 200 ms reader timeout, the charge fails with the reader's timeout
            // message.
            reader.Timeout = TimeSpan.FromMilliseconds(200);
            Initialize();

            var result = Charge(100m);
            Assert.False(result.IsSuccess);
            Assert.Equal("Timeout: no card presented", result.Message);
        }

        [Fact]
        public void ChargeCard_RefusedByServer()
        {
            Initialize();

            // A two-letter currency is refused by the server, and its validation text comes back
            // as the message.
            var result = Charge(100m, "NO");
            Assert.False(result.IsSuccess);
            Assert.Equal("The CurrencySymbol must be 3 characters long.", result.Message);
        }

        [Fact]
        public void Abort_RunningCharge()
        {
            reader.CardPresent = false;
            Initialize();
            // Abort with no charge running fails with this message.
            Assert.Equal("Nothing to abort", Wait<ValueResult<bool>>(PosSDK.Abort).Message);

            var waiting = new ManualResetEvent(false);
            ValueResult<Transaction> result = null;
            var done = new ManualResetEvent(false);
            // With no card present the charge waits, and its first status update signals that the
            // charge is running, so the Abort below finds it.
            PosSDK.ChargeCard(100m, "NOK", "Ordre 42", s => waiting.Set(), r => { result = r; done.Set(); });
            Assert.True(waiting.WaitOne(5000));

            Assert.True(Wait<ValueResult<bool>>(PosSDK.Abort).ReturnValueOrThrowIfError());
            Assert.True(done.WaitOne(5000));
            // An aborted charge is a successful call whose Result is Aborted.
            Assert.Equal(TransactionResult.Aborted, result.ReturnValueOrThrowIfError().Result);
        }

        [Fact]
        public void Dispose_DisconnectsAndSignsOut()
        {
            Initialize();
            PosSDK.Dispose();

            Assert.False(PosSDK.Initialized);
            // After Dispose a charge fails at once with "Not initialized".
            Assert.Equal("Not initialized", Charge(100m).Message);
        }

        [Fact]
        public void Dispose_AfterFailedSignIn()
        {
            Assert.False(Wait<ValueResult<MerchantUser>>(cb => PosSDK.Initialize(Environment.AlphaTest, "kasse1", "feil", cb)).IsSuccess);
            // Dispose must also work when sign-in failed and nothing was initialized.
            PosSDK.Dispose();
            Assert.False(PosSDK.Initialized);
        }
    }
}
