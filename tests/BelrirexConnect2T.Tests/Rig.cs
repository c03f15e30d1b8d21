using System;
using System.Collections.Concurrent;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Threading;
using Belrirex.Connect2T;
using Connect2TTerminal;
using Xunit;

// One Connection at a time: the library's log thread writes one shared daily file in the working directory.
[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace BelrirexConnect2T.Tests
{
    /// <summary>A stand-in terminal on a free 127.0.0.1 port and a Connection to it, as a register opens it.</summary>
    public sealed class Rig : IDisposable
    {
        public readonly Terminal Terminal = new Terminal();
        public Connection Connection;
        readonly BlockingCollection<MessageReceivedArgs> _responses = new BlockingCollection<MessageReceivedArgs>();
        readonly BlockingCollection<MessageReceivedArgs> _errors = new BlockingCollection<MessageReceivedArgs>();
        public readonly BlockingCollection<MessageReceivedArgs> Network = new BlockingCollection<MessageReceivedArgs>();

        public Rig(bool connect = true)
        {
            if (connect)
                Connection = new Connection("127.0.0.1", Terminal.Port, OnResponse, OnError, OnNetwork);
        }

        public void OnResponse(object s, MessageReceivedArgs e) => _responses.Add(e);
        public void OnError(object s, MessageReceivedArgs e) => _errors.Add(e);
        public void OnNetwork(object s, MessageReceivedArgs e) => Network.Add(e);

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

        /// <summary>Waits until the register's first ping has reached the terminal (and been ACKed).</summary>
        public void WaitLinkUp()
        {
            for (int i = 0; i < 100 && !Terminal.Received.ToArray().Any(f => f.Item1 == Frame.Ping); i++) Thread.Sleep(20);
            Thread.Sleep(100);
        }

        /// <summary>The sequence numbers of the data frames of one APDU type that the register sent.</summary>
        public int[] SeqsOf(int apduType)
        {
            lock (Terminal.Received) return Terminal.Received.Where(f => f.Item4 == apduType).Select(f => f.Item2).ToArray();
        }

        public static int FreePort()
        {
            var l = new TcpListener(IPAddress.Loopback, 0);
            l.Start();
            int p = ((IPEndPoint)l.LocalEndpoint).Port;
            l.Stop();
            return p;
        }

        public void Dispose()
        {
            Connection?.Dispose();
            Terminal.Dispose();
        }
    }
}
