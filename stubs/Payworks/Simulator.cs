// Stand-in for a Payworks PayServer process and its card readers: the PayServer that PosClient(host, port) reaches is
// registered here in-process by host and port; each simulated reader holds the card the customer presents.
using System;
using System.Collections.Generic;
using System.Threading;
using Payworks.PayClient.Devices;
using Payworks.PayClient.Devices.Configuration;

namespace Payworks.PayClient.Services
{
    public class PayServerSimulator : IDisposable
    {
        static readonly Dictionary<string, PayServerSimulator> running = new Dictionary<string, PayServerSimulator>();
        readonly string key;

        public PayServerSimulator(string host, int port, string merchantIdentifier, string merchantSecret, Environment environment = Environment.Integration)
        {
            key = Key(host, port);
            MerchantIdentifier = merchantIdentifier;
            MerchantSecret = merchantSecret;
            Environment = environment;
            lock (running) running[key] = this;
        }

        public string MerchantIdentifier { get; }
        public string MerchantSecret { get; }
        public Environment Environment { get; }
        public List<SimulatedCardReader> Readers { get; } = new List<SimulatedCardReader>();

        public void Dispose()
        {
            lock (running) if (running.TryGetValue(key, out var s) && s == this) running.Remove(key);
        }

        internal static PayServerSimulator Find(string host, int port)
        {
            lock (running) return running.TryGetValue(Key(host, port), out var s) ? s : null;
        }

        static string Key(string host, int port) => (host ?? "").ToLowerInvariant() + ":" + port;
    }
}

namespace Payworks.PayClient.Devices.Configuration
{
    /// <summary>
    /// A card reader with the customer's card. A charge (with any tip) is approved when the card's available funds
    /// cover it and declined when they don't; approved charges are drawn from the funds.
    /// </summary>
    public class SimulatedCardReader
    {
        readonly ManualResetEvent cardPresent = new ManualResetEvent(true);

        public SimulatedCardReader(string identifier, DeviceType type = DeviceType.Sled)
        {
            Identifier = identifier;
            Type = type;
        }

        public string Identifier { get; }
        public DeviceType Type { get; }
        public decimal AvailableFunds { get; set; } = 10000m;
        public string MaskedCardNumber { get; set; } = "************0119";
        public string CardScheme { get; set; } = "VISA";
        /// <summary>Tip the customer enters when the reader asks for one.</summary>
        public decimal Tip { get; set; }
        /// <summary>The card asks for a signature instead of a PIN.</summary>
        public bool SignatureRequired { get; set; }
        /// <summary>How long the reader waits for a card (and for a signature) before the transaction fails.</summary>
        public TimeSpan Timeout { get; set; } = TimeSpan.FromSeconds(30);

        /// <summary>True while a card is in the reader; a transaction waits until one is presented.</summary>
        public bool CardPresent
        {
            get { return cardPresent.WaitOne(0); }
            set { if (value) cardPresent.Set(); else cardPresent.Reset(); }
        }

        internal WaitHandle CardPresented => cardPresent;
    }
}
