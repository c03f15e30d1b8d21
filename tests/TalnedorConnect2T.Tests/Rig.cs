using System;
using System.Collections.Concurrent;
using System.Configuration;
using System.Net;
using System.Net.Sockets;
using System.Linq;
using System.Threading;
using Connect2TTerminal;
using Talnedor.Connect2T;
using Xunit;

// One Connection at a time, so frames and log lines of one test don't meet another's.
[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace TalnedorConnect2T.Tests
{
    /// <summary>
    /// A stand-in terminal on a free 127.0.0.1 port and a Connection to it, as a register opens it. The
    /// connection asks for terminal information at once; that first answer is taken here.
    /// </summary>
    public sealed class Rig : IDisposable
    {
        /// <summary>
        /// The stand-in version service, on a free port; the library's web-service URL setting (the one an
        /// application's config file sets) is pointed at it.
        /// </summary>
        public static readonly VersionService Service = new VersionService(FreePort());

        static Rig()
        {
            var settings = (ApplicationSettingsBase)typeof(Connection).Assembly.GetType("Talnedor.Connect2T.Properties.Settings")
                .GetProperty("Default").GetValue(null);
            settings["Talnedor_Connect2T_Connect2T_Connect2TAPI"] = Service.Url;
        }

        static int FreePort()
        {
            var l = new TcpListener(IPAddress.Loopback, 0);
            l.Start();
            int p = ((IPEndPoint)l.LocalEndpoint).Port;
            l.Stop();
            return p;
        }

        public readonly Terminal Terminal = new Terminal();
        public readonly Connection Connection;
        readonly BlockingCollection<MessageReceivedArgs> _responses = new BlockingCollection<MessageReceivedArgs>();
        readonly BlockingCollection<MessageReceivedArgs> _errors = new BlockingCollection<MessageReceivedArgs>();
        public readonly BlockingCollection<MessageReceivedArgs> Network = new BlockingCollection<MessageReceivedArgs>();
        public readonly Response FirstInformation;

        public Rig(Action<Terminal> setup = null)
        {
            setup?.Invoke(Terminal);
            Connection = new Connection("127.0.0.1", Terminal.Port, (s, e) => _responses.Add(e), (s, e) => _errors.Add(e), (s, e) => Network.Add(e));
            FirstInformation = NextResponse();
        }

        public Response Send(Transaction request)
        {
            Connection.SendRequest(request);
            return NextResponse();
        }

        public Response NextResponse(int ms = 8000)
        {
            Assert.True(_responses.TryTake(out var e, ms), "no response; error: " + (_errors.TryTake(out var x) ? x.GetMessageInfo() : "none"));
            return e.GetData();
        }

        public string NextError(int ms = 8000)
        {
            Assert.True(_errors.TryTake(out var e, ms), "no error callback");
            return e.GetMessageInfo();
        }

        /// <summary>The sequence numbers of the data frames of one APDU type that the register sent.</summary>
        public int[] SeqsOf(int apduType)
        {
            lock (Terminal.Received) return Terminal.Received.Where(f => f.Item4 == apduType).Select(f => f.Item2).ToArray();
        }

        public void Dispose()
        {
            Connection.Dispose();
            Terminal.Dispose();
        }
    }
}
