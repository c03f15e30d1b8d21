// Stand-in for the Payworks PayClient SDK: the client of a PayServer at host:port, with only the members 017 (PosSDK) calls.
// The PayServer and its card readers are simulated in-process (Services.PayServerSimulator); no network is used.
using System;
using System.Collections.Generic;
using System.Linq;
using Payworks.PayClient.Devices;
using Payworks.PayClient.Errors;
using Payworks.PayClient.Modules;
using Payworks.PayClient.Services;

namespace Payworks.PayClient
{
    public enum Environment { Live, Integration }

    public enum Currency { DKK, EUR, GBP, NOK, SEK, USD, Unknown }

    public class PosClient
    {
        readonly string host;
        readonly int port;
        internal PayServerSimulator Server { get; private set; }

        public PosClient(string host, int port)
        {
            this.host = host;
            this.port = port;
        }

        /// <summary>Connects to the PayServer, logs the merchant in and hands back the card readers it has.</summary>
        public void ConnectAndLogin(string merchantIdentifier, string merchantSecret, Environment environment, Action<List<Device>, Error> completed)
        {
            // In this stub the PayServer is looked up in-process by host and port, so no network
            // connection is made, unlike the real client, which connects to a running PayServer;
            // login here only compares the three values with those the simulator was created with.
            var server = PayServerSimulator.Find(host, port);
            if (server == null)
            {
                completed(null, new Error("Could not connect to PayServer", $"No PayServer answers at {host}:{port}"));
                return;
            }
            if (server.Environment != environment || server.MerchantIdentifier != merchantIdentifier || server.MerchantSecret != merchantSecret)
            {
                completed(null, new Error("Login failed", $"Unknown merchant credentials for environment {environment}"));
                return;
            }
            Server = server;
            completed(server.Readers.Select(r => new Device { Type = r.Type, Identifier = r.Identifier }).ToList(), null);
        }

        public void Disconnect(Action<Error> completed)
        {
            var wasConnected = Server != null;
            Server = null;
            completed(wasConnected ? null : new Error("Not connected", "Disconnect called without a connection"));
        }

        public TransactionModule GetTransactionModule()
        {
            return new TransactionModule(this);
        }
    }
}

namespace Payworks.PayClient.Devices
{
    public enum DeviceType { Sled, Terminal }

    public class Device
    {
        public DeviceType Type { get; set; }
        public string Identifier { get; set; }
    }
}

namespace Payworks.PayClient.Errors
{
    public class Error
    {
        public Error(string message, string developerMessage)
        {
            Message = message;
            DeveloperMessage = developerMessage;
        }

        public string Message { get; }
        public string DeveloperMessage { get; }
    }
}
