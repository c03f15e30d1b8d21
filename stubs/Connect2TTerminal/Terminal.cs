// Stand-in for a Connect2T payment terminal, the host that BelrirexConnect2T (001) and TalnedorConnect2T
// (011) talk to. Written from the two libraries' link layer and message code, not from the maker's.
// A TCP server on 127.0.0.1 (or, for 001's server mode, a client that dials the register) that
// ACKs every valid frame, retransmits its own frames until ACKed, answers each request with the
// response type the libraries parse, computed from the request and its own small transaction store,
// and runs the terminal-initiated flows: dialog (38/39), receipt (54/55, 001) and the network
// proxy (30-37).
using System;
using System.Collections.Concurrent;
using System.Collections.Generic;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Threading;

namespace Connect2TTerminal
{
    public sealed class Terminal : IDisposable
    {
        // Field ids (the libraries' DataElements.Field).
        public const int Result = 0, TransactionResult = 2, CurrencyCode = 9, BaseAmount = 11, SurchargeAmount = 13,
            CashbackAmount = 14, ExtraAmount = 15, TotalAmount = 16, InternalReference = 17, OriginalInternalReference = 19,
            BatchReference = 21, TransactionReference = 22, RetrievalReference = 23, SettleReference = 25,
            InternalReferenceList = 26, Timestamp = 27, EntryMode = 28, ApprovalCode = 38, MaskedPAN = 39,
            MaintenanceStatus = 43, TerminalInfoRequest = 49, TerminalInfo = 50, Host = 51, Data = 52, DialogId = 53,
            DialogText = 54, DialogResult = 55, EchoData = 58, Token = 63, Timeout = 67, MaxLength = 68, ReceiptData = 69,
            DialogTitle = 70, DialogType = 71, DialogOptions = 72, CardDataRequest = 73, CardData = 74,
            SoftwareVersion = 85, SoftwareCompatibility = 86, TargetSoftwareVersion = 87, TargetSoftwareCompatibility = 88, ReceiptType = 113, SalesLocations = 131, TimeUntilReboot = 134;
        /// <summary>Result the stand-in gives for a declined dialog, a cancel or an unknown reference.</summary>
        public const int Declined = 100;

        // Link-layer settings
        /// <summary>Bytes that follow a DLE in place of STX and ETX (the libraries' chosen pair).</summary>
        public byte DleStx = 0x12, DleEtx = 0x11;
        public int AckTimeoutMs = 1000, Retries = 5;

        // Fault hooks for tests: leave the next n data frames unanswered, NAK the next n, or answer nothing.
        public volatile int DropAcks, NakNext;
        public volatile bool Mute;
        /// <summary>Lets a caller alter an answer before it goes out (e.g. a field out of range).</summary>
        public Action<Apdu> BeforeSend;

        // Terminal behaviour
        /// <summary>When set, each payment first asks the cashier this question (dialog 38/39).</summary>
        public string Question;
        /// <summary>When set (001), each approved payment pushes its receipt (54) and waits for 55.</summary>
        public bool PushReceipts;
        public int? PendingMaintenance;
        public string SoftwareVersionText = "1.0.0", AvailableSoftwareVersion = "1.1.0";
        public string TerminalId = "70000001", OrgNumber = "987654321", MerchantId = "100200";
        public string CardPan = "4571990000001234";
        public readonly string[] ProtocolVersions = { "020200", "021000" };
        /// <summary>Protocol versions the available software update supports.</summary>
        public string[] TargetProtocolVersions = { "020200", "020300" };
        public readonly List<string> Printed = new List<string>();
        public readonly List<string> ReceiptsAcknowledged = new List<string>();

        /// <summary>Every frame the register sent: (type byte, sequence number, endpoint, APDU type or -1).</summary>
        public readonly List<Tuple<byte, int, int, int>> Received = new List<Tuple<byte, int, int, int>>();

        readonly TcpListener _listener;
        volatile Session _session;
        volatile bool _running = true;
        readonly List<Txn> _batch = new List<Txn>();
        int _nextRef = 1, _batchNo = 1, _dialogId;

        class Txn { public string Ref, Token; public int Type; public long Amount; public string Currency; public bool Open = true; }

        /// <summary>Listens on 127.0.0.1:port (0 = a free port).</summary>
        public Terminal(int port = 0)
        {
            _listener = new TcpListener(IPAddress.Loopback, port);
            _listener.Start();
            new Thread(AcceptLoop) { IsBackground = true, Name = "TerminalAccept" }.Start();
        }

        public int Port => ((IPEndPoint)_listener.LocalEndpoint).Port;

        /// <summary>For a register in server mode: the terminal dials in.</summary>
        public void Dial(string host, int port)
        {
            var c = new TcpClient();
            c.Connect(host, port);
            Attach(c);
        }

        void AcceptLoop()
        {
            while (_running)
            {
                try { Attach(_listener.AcceptTcpClient()); }
                catch (Exception) { if (!_running) return; }
            }
        }

        void Attach(TcpClient c)
        {
            _session?.Close();
            _session = new Session(this, c);
        }

        public void Dispose()
        {
            _running = false;
            _listener.Stop();
            _session?.Close();
        }

        #region Network proxy (terminal-initiated, answered by the register on endpoint 001)
        public int ProxyConnect(string hostPort, int timeoutMs) =>
            Ask(new Apdu(30).SetStr(Host, hostPort).SetInt(Timeout, timeoutMs)).Int(Result) ?? -1;
        public int ProxySend(byte[] data, int timeoutMs) =>
            Ask(new Apdu(32).Set(Data, data).SetInt(Timeout, timeoutMs)).Int(Result) ?? -1;
        public byte[] ProxyReceive(int maxLength, int timeoutMs, out int result)
        {
            var a = Ask(new Apdu(34).SetInt(Timeout, timeoutMs).SetInt(MaxLength, maxLength));
            result = a.Int(Result) ?? -1;
            return a.Bytes(Data);
        }
        public int ProxyDisconnect() => Ask(new Apdu(36)).Int(Result) ?? -1;

        Apdu Ask(Apdu request)
        {
            var s = _session ?? throw new InvalidOperationException("No register connected");
            s.SendData(request, 1);
            return s.WaitReply(request.Type + 1, 15000) ?? throw new TimeoutException("No answer to " + request.Type);
        }
        #endregion

        #region Answers
        static readonly int[] Payments = { 0, 2, 4, 8, 10, 12, 14, 52, 58, 60, 62, 66, 68 };

        /// <summary>Computes the answer to one request; null when the request has none (Cancel).</summary>
        Apdu Answer(Session s, Apdu q)
        {
            var a = new Apdu(q.Type + 1);
            lock (_batch)
            {
                switch (q.Type)
                {
                    case 40: return null;
                    case 16: a.SetInt(Result, 0); break;
                    case 18:
                        a.SetInt(Result, 0).SetStr(SettleReference, _batchNo.ToString("D6"))
                         .SetStr(BatchReference, _batchNo.ToString("D3"))
                         .SetInt(TotalAmount, _batch.Sum(t => (t.Type == 2 || t.Type == 4 ? -1 : 1) * t.Amount));
                        _batch.Clear(); _batchNo++;
                        break;
                    case 20:
                        var found = _batch.FirstOrDefault(t => t.Ref == q.Str(OriginalInternalReference));
                        if (found == null) a.SetInt(Result, Declined);
                        else a.SetInt(Result, 0).SetStr(InternalReference, found.Ref).SetInt(TotalAmount, found.Amount)
                              .SetInt(TransactionResult, 0);
                        break;
                    case 22:
                        a.SetInt(Result, 0);
                        if (_batch.Count > 0) a.SetList(InternalReferenceList, _batch.Select(t => t.Ref));
                        break;
                    case 24:
                        if (PendingMaintenance == 1 || PendingMaintenance == 2) PendingMaintenance = null;
                        a.SetInt(Result, 0); Maintenance(a);
                        break;
                    case 26:
                        if (PendingMaintenance >= 3 && PendingMaintenance <= 6) { SoftwareVersionText = AvailableSoftwareVersion; PendingMaintenance = null; }
                        a.SetInt(Result, 0).SetStr(SoftwareVersion, SoftwareVersionText); Maintenance(a);
                        break;
                    case 28:
                        var keys = q.List(TerminalInfoRequest).Where(k => k.Length > 0).ToList();
                        var info = new Dictionary<string, string> { ["terminalId"] = TerminalId, ["orgNumber"] = OrgNumber, ["merchantId"] = MerchantId };
                        a.SetInt(Result, 0).SetMap(TerminalInfo, info.Where(kv => keys.Count == 0 || keys.Contains(kv.Key)))
                         .SetStr(SoftwareVersion, SoftwareVersionText).SetList(SoftwareCompatibility, ProtocolVersions);
                        Maintenance(a);
                        break;
                    case 42:
                        lock (Printed) Printed.Add(q.Str(ReceiptData));
                        a.SetInt(Result, 0);
                        break;
                    case 44:
                        var card = new Dictionary<string, string> { ["track2"] = CardPan + "=2912201", ["uid"] = (CardPan.GetHashCode() & 0x7fffffff).ToString("X8") };
                        a.SetInt(Result, 0).SetMap(CardData, card.Where(kv => q.List(CardDataRequest).Contains(kv.Key)));
                        break;
                    case 50: a.SetInt(Result, 0).SetInt(TimeUntilReboot, 30); break;
                    case 56:
                        a.SetInt(Result, 0).SetMap(SalesLocations, new Dictionary<string, string> { ["1"] = "Kasse 1", ["2"] = "Kasse 2" });
                        break;
                    default:
                        if (!Payments.Contains(q.Type)) return a.SetInt(Result, Declined);
                        break;
                }
            }
            if (Payments.Contains(q.Type)) Pay(s, q, a);
            if (q.Has(EchoData)) a.SetStr(EchoData, q.Str(EchoData));
            return a;
        }

        void Maintenance(Apdu a)
        {
            if (PendingMaintenance != null) a.SetInt(MaintenanceStatus, PendingMaintenance.Value);
            if (PendingMaintenance >= 3 && PendingMaintenance <= 6)
                a.SetStr(TargetSoftwareVersion, AvailableSoftwareVersion).SetList(TargetSoftwareCompatibility, TargetProtocolVersions);
        }

        /// <summary>A payment: asks the dialog question if set, books it, pushes the receipt if set.</summary>
        void Pay(Session s, Apdu q, Apdu a)
        {
            long amount = new[] { BaseAmount, SurchargeAmount, CashbackAmount, ExtraAmount }.Sum(f => (long)(q.Int(f) ?? 0));
            if (Question != null && !s.AskDialog(Question))
            {
                a.SetInt(Result, Declined).SetInt(TransactionResult, 1);
                return;
            }
            Txn t;
            lock (_batch)
            {
                string orig = q.Str(OriginalInternalReference), token = q.Str(Token);
                Txn prior = orig != null ? _batch.FirstOrDefault(x => x.Ref == orig) : token != null ? _batch.FirstOrDefault(x => x.Token == token) : null;
                if ((orig != null || token != null) && (prior == null || !prior.Open))
                {
                    a.SetInt(Result, Declined).SetInt(TransactionResult, 1);
                    return;
                }
                switch (q.Type)
                {
                    case 4: case 14: case 66: prior.Open = false; amount = prior.Amount; break;  // reversal, release
                    case 10: prior.Amount += amount; amount = prior.Amount; break;             // increment
                    case 60: prior.Amount -= amount; amount = prior.Amount; break;             // decrement
                    case 12: case 62: prior.Open = false; if (amount == 0) amount = prior.Amount; else prior.Amount = amount; break; // finalize, completion
                }
                t = new Txn { Ref = (_nextRef++).ToString("D6"), Type = q.Type, Amount = amount, Currency = q.Str(CurrencyCode) ?? "0578" };
                if (q.Type == 8 || q.Type == 58) t.Token = "TOK" + t.Ref;
                if (prior == null || q.Type == 12 || q.Type == 62 || q.Type == 4) _batch.Add(t);
                if (q.Type == 4) t.Open = false;
            }
            a.SetInt(Result, 0).SetInt(TransactionResult, 0).SetInt(TotalAmount, amount).SetStr(CurrencyCode, t.Currency)
             .SetStr(InternalReference, t.Ref).SetStr(BatchReference, _batchNo.ToString("D3"))
             .SetStr(TransactionReference, (100000000000L + _batchNo * 1000000L + int.Parse(t.Ref)).ToString())
             .SetStr(RetrievalReference, (200000000000L + int.Parse(t.Ref)).ToString())
             .SetStr(Timestamp, DateTime.Now.ToString("yyyyMMddHHmmss")).SetStr(EntryMode, "C")
             .SetStr(ApprovalCode, "A" + t.Ref.Substring(1)).SetStr(MaskedPAN, new string('*', CardPan.Length - 4) + CardPan.Substring(CardPan.Length - 4));
            if (t.Token != null) a.SetStr(Token, t.Token);
            if (PushReceipts)
            {
                string receipt = "KVITTERING\nTerminal " + TerminalId + "\nRef " + t.Ref + "\nBeløp " + (amount / 100m).ToString("0.00", System.Globalization.CultureInfo.InvariantCulture) + "\nGODKJENT";
                var r = s.Request(new Apdu(54).SetStr(ReceiptData, receipt).SetInt(ReceiptType, 0), 55, 10000);
                if (r != null && r.Int(Result) == 0) lock (ReceiptsAcknowledged) ReceiptsAcknowledged.Add(receipt);
            }
        }
        #endregion

        /// <summary>One register connection: a reader thread for frames and a worker thread for requests.</summary>
        sealed class Session
        {
            readonly Terminal _t;
            readonly TcpClient _client;
            readonly NetworkStream _stream;
            readonly object _writeLock = new object(), _sendLock = new object();
            readonly AutoResetEvent _linkReply = new AutoResetEvent(false);
            volatile byte _lastLinkReply;
            readonly BlockingCollection<Apdu> _requests = new BlockingCollection<Apdu>();
            readonly BlockingCollection<Apdu> _replies = new BlockingCollection<Apdu>();
            // Data frames are numbered from 0: the register takes 999 as new every time, so a resent first
            // answer numbered 999 would reach it twice.
            readonly int[] _outSeq = { 0, 0 }, _inSeq = { -1, -1 };
            volatile bool _cancelled;
            string _version = "021000";
            public volatile bool Alive = true;

            public Session(Terminal t, TcpClient c)
            {
                _t = t; _client = c; _stream = c.GetStream();
                new Thread(ReadLoop) { IsBackground = true, Name = "TerminalReader" }.Start();
                new Thread(WorkLoop) { IsBackground = true, Name = "TerminalWorker" }.Start();
            }

            public void Close()
            {
                Alive = false;
                try { _client.Close(); } catch (Exception) { }
                _requests.CompleteAdding();
            }

            void Write(Frame f)
            {
                byte[] raw = f.Build(_t.DleStx, _t.DleEtx);
                lock (_writeLock) _stream.Write(raw, 0, raw.Length);
            }

            void Reply(Frame incoming, byte type) =>
                Write(new Frame { Version = incoming.Version, Endpoint = incoming.Endpoint, Seq = incoming.Seq, Type = type });

            void ReadLoop()
            {
                var buf = new List<byte>();
                try
                {
                    int b;
                    while (Alive && (b = _stream.ReadByte()) >= 0)
                    {
                        if (b == Frame.STX) buf.Clear();
                        buf.Add((byte)b);
                        if (b != Frame.ETX || buf[0] != Frame.STX) continue;
                        var f = Frame.Parse(buf.ToArray(), _t.DleStx, _t.DleEtx);
                        buf.Clear();
                        if (f != null) OnFrame(f);
                    }
                }
                catch (Exception) { }
                Alive = false;
                _requests.CompleteAdding();
            }

            void OnFrame(Frame f)
            {
                Apdu apdu = f.Type == Frame.Data ? Apdu.Parse(f.Payload) : null;
                lock (_t.Received) _t.Received.Add(Tuple.Create(f.Type, f.Seq, f.Endpoint, apdu?.Type ?? -1));
                if (_t.Mute) return;
                _version = f.Version;
                if (f.Type == Frame.Ack || f.Type == Frame.Nak)
                {
                    _lastLinkReply = f.Type;
                    _linkReply.Set();
                    return;
                }
                if (f.Type == Frame.Data && _t.DropAcks > 0) { _t.DropAcks--; return; }
                if (f.Type == Frame.Data && _t.NakNext > 0) { _t.NakNext--; Reply(f, Frame.Nak); return; }
                Reply(f, Frame.Ack);
                // A repeat of the last frame (its ACK was lost) is acknowledged but not taken again.
                if (f.Seq == _inSeq[f.Endpoint] && f.Seq != 999) return;
                _inSeq[f.Endpoint] = f.Seq;
                if (apdu == null) return;
                switch (apdu.Type)
                {
                    case 40: _cancelled = true; _replies.Add(apdu); _requests.Add(apdu); break;
                    case 31: case 33: case 35: case 37: case 39: case 55: _replies.Add(apdu); break;
                    default: _requests.Add(apdu); break;
                }
            }

            void WorkLoop()
            {
                try
                {
                    foreach (var q in _requests.GetConsumingEnumerable())
                    {
                        _cancelled = false;
                        var a = _t.Answer(this, q);
                        if (a == null) continue;
                        _t.BeforeSend?.Invoke(a);
                        SendData(a, 0);
                    }
                }
                catch (Exception) { }
            }

            /// <summary>Sends a data frame and waits for its ACK, resending with the same number on NAK or timeout.</summary>
            public bool SendData(Apdu a, int endpoint)
            {
                lock (_sendLock)
                {
                    int seq = _outSeq[endpoint];
                    var f = new Frame { Version = _version, Endpoint = endpoint, Seq = seq, Type = Frame.Data, Payload = a.Build() };
                    for (int attempt = 0; attempt <= _t.Retries && Alive; attempt++)
                    {
                        _linkReply.Reset();
                        Write(f);
                        if (_linkReply.WaitOne(_t.AckTimeoutMs) && _lastLinkReply == Frame.Ack)
                        {
                            _outSeq[endpoint] = seq >= 998 ? 0 : seq + 1;
                            return true;
                        }
                    }
                    return false;
                }
            }

            public Apdu WaitReply(int type, int timeoutMs)
            {
                var until = DateTime.UtcNow.AddMilliseconds(timeoutMs);
                Apdu r;
                while (_replies.TryTake(out r, Math.Max(0, (int)(until - DateTime.UtcNow).TotalMilliseconds)))
                    if (r.Type == type || r.Type == 40) return r;
                return null;
            }

            /// <summary>Sends a terminal request on the local endpoint and waits for its answer.</summary>
            public Apdu Request(Apdu q, int answerType, int timeoutMs)
            {
                SendData(q, 0);
                return WaitReply(answerType, timeoutMs);
            }

            /// <summary>Asks the cashier (dialog 38) and waits for the DialogResponse (39); true on "1".</summary>
            public bool AskDialog(string text)
            {
                var q = new Apdu(38).SetInt(DialogId, Interlocked.Increment(ref _t._dialogId)).SetInt(DialogType, 1)
                    .SetStr(DialogText, text).SetStr(DialogTitle, "Terminal")
                    .SetMap(DialogOptions, new Dictionary<string, string> { ["1"] = "Ja", ["0"] = "Nei" });
                var r = Request(q, 39, 30000);
                return r != null && r.Type == 39 && !_cancelled && r.Str(DialogResult) == "1";
            }
        }
    }
}
