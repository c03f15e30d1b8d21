/*
 * Runs a link layer over a serial port, an Ethernet client or an Ethernet server connection. An
 * Init method builds the IConnection and calls Start, which adds the two target endpoints,
 * initialises the connection, sets up four timers and launches a background thread that repeatedly
 * calls Process on the handler for CurrentState. The handlers read bytes into InputMessage, take
 * messages from OutputQueue and switch states through EnterState, while SendPing and SendMessage
 * with data only queue messages for them. A timer signals expiry by disabling itself, so states
 * poll Timeout instead of handling events, and the empty virtual notifications are hooks for a
 * derived class.
 */
using System;
using System.Collections.Generic;
using System.Timers;
using System.Runtime.CompilerServices;
using System.Threading;
using System.Net;
using Timer = System.Timers.Timer;

namespace Belrirex.Connect2T
{
    public class LinkLayerApp
    {
        private Thread LinkLayerState;

        /// <summary>
        /// Created by one of the Init methods; it stays null until then, and Stop does nothing
        /// while it is null.
        /// </summary>
        internal IConnection Conn;
        /// <summary>
        /// True while the link is usable; while it is false the link thread keeps calling Conn.Open
        /// once a second.
        /// </summary>
        internal bool Connection;
        /// <summary>
        /// Bytes of the incoming frame collected so far by LinkLayerState.ReadByte and parsed by
        /// Valid.
        /// </summary>
        internal List<byte> InputMessage;
        /// <summary>
        /// Messages waiting to go out; the head at index 0 is the one SendMessage() transmits.
        /// </summary>
        internal List<NetworkMessage> OutputQueue;
        internal NetworkMessage OutputMessage;
        internal int Retries;

        /// <summary>
        /// Sequence counters keyed by endpoint number; Start adds keys 0 and 1, and Valid rejects a
        /// frame whose endpoint is not a key here.
        /// </summary>
        internal Dictionary<int, TargetEndPoint> TargetEndP = new Dictionary<int, TargetEndPoint>();

        /// <summary>
        /// Written into every outgoing frame, and replaced by Valid with the version of each
        /// accepted incoming frame.
        /// </summary>
        internal string ProtocolVersion = "021000";
        private bool Operation;

        /// <summary>
        /// Created on the link thread in StartLinkLayer, so these are null until that thread has
        /// started.
        /// </summary>
        internal IdleWait IDLE;
        internal IdleReceive IDLEREC;
        internal AckWait ACK;
        internal AckReceive ACKREC;

        internal DataElements.State CurrentState;

        internal Timer CharacterTimer;
        internal Timer MessageTimer;
        internal Timer AckTimer;
        internal Timer PingTimer;

        internal C2TLog Logger;
        
        /// <summary>
        /// Only creates the logger and starts its thread; no connection exists until a derived
        /// class calls one of the Init methods.
        /// </summary>
        public LinkLayerApp()
        {
            Operation = true;
            Logger = new C2TLog();
        }
        internal TargetEndPoint GetSequenceNumbers(DataElements.TargetEndpoints targetEndpoint)
        {
            // Throws KeyNotFoundException for an endpoint that Start did not add.
            return TargetEndP[(int)targetEndpoint];
        }
        public bool isOperational()
        {
            return Operation; 
        }
        protected void InitEthernetClient(string IpAddress, int Port)
        {
            try
            {
                Conn = new ConEthernetClient(this, IpAddress, Port);

                Start();
            }
            catch(Exception e)
            {
                Logger.Log("LinkLayerApp.InitEthernetClient: " + e.Message.ToString());
                throw;
            }
        }
        protected void InitEthernetServer(string IpAddress, int Port, TimeSpan? AcceptTimeout, Connection.ConnectedCallback Connected)
        {
            try
            {
                Conn = new ConEthernetServer(Logger, new IPEndPoint(IPAddress.Parse(IpAddress), Port), AcceptTimeout, Connected);

                Start();
            }
            catch (Exception e)
            {
                Logger.Log("LinkLayerApp.InitEthernetServer: " + e.Message.ToString());
                throw;
            }
        }
        protected void Init(int ComPort, int BaudRate)
        {
            try
            {
                // The cast keeps only the low byte of the port number, so 257 would become 1.
                Conn = new ConSerialClient(this, (byte)ComPort, BaudRate);

                Start();
            }
            catch(Exception e)
            {
                Logger.Log("LinkLayerApp.Init: " + e.Message.ToString());
                throw;
            }
        }
        private void Start()
        {
            try
            {
                // Both endpoints start with fresh counters; Dictionary.Add throws if the keys
                // already exist, so Start can succeed only once per instance.
                TargetEndP.Add(0, new TargetEndPoint());
                TargetEndP.Add(1, new TargetEndPoint());

                // When this returns false nothing else is created and the exception below reaches
                // the Init caller, which logs it and rethrows.
                Connection = Conn.InitConnection();

                if (Connection)
                {
                    InputMessage = new List<byte>();
                    OutputQueue = new List<NetworkMessage>();

                    CurrentState = DataElements.State.IDLE;

                    CharacterTimer = new Timer();
                    MessageTimer = new Timer();
                    AckTimer = new Timer();
                    PingTimer = new Timer();

                    // Intervals in milliseconds: character 100, message 1000, ack 1000, ping 8000;
                    // all start disabled, so Timeout reports each of them as expired until it is
                    // first reset.
                    InitTimer(CharacterTimer, 100);
                    InitTimer(MessageTimer, 1000);
                    InitTimer(AckTimer, 1000);
                    InitTimer(PingTimer, 8000);

                    LinkLayerState = new Thread(StartLinkLayer);
                    LinkLayerState.Name = "LinkLayerStateThread";
                    LinkLayerState.IsBackground = true;
                    LinkLayerState.Start();

                    Logger.Log("Connect2T started");
                }
                else
                {
                    throw new Exception("Failed to init connection");
                }
            }
            catch(Exception)
            {
                throw;
            }
        }
        private void StartLinkLayer(object obj)
        {
            IDLE = new IdleWait(this);
            IDLEREC = new IdleReceive(this);
            ACK = new AckWait(this);
            ACKREC = new AckReceive(this);

            while (Operation)
            {
                // Retries once a second; Operation going false ends this wait and the outer loop.
                while (!Connection && Operation)
                {
                    Connection = Conn.Open();
                    Thread.Sleep(1000);
                }

                // This loop has no sleep of its own, so each Process call does the pacing; it ends
                // when ConnectionLost in LinkLayerState or Stop clears Connection.
                while (Connection)
                {
                    switch (CurrentState)
                    {
                        case DataElements.State.IDLE:
                            IDLE.Process();
                            break;
                        case DataElements.State.IDLEREC:
                            IDLEREC.Process();
                            break;
                        case DataElements.State.ACK:
                            ACK.Process();
                            break;
                        case DataElements.State.ACKREC:
                            ACKREC.Process();
                            break;
                    }
                }
            }
        }

        internal void EnterState(DataElements.State state)
        {
            CurrentState = state;
        }
        
        internal void Stop()
        {
            if (Conn != null)
            {
                // Waits in 80 ms steps for the log thread to write everything queued before the
                // connection is closed.
                while (!Logger.isLogQueueEmpty())
                {
                    Thread.Sleep(80);
                }
                Conn.Close();
                Connection = false;
                // Ends the outer loop in StartLinkLayer and makes ReadByte stop taking bytes;
                // clearing Logger.Operation afterwards lets the log thread exit once its queue is
                // empty.
                Operation = false;
                Logger.Operation = false;
            }
        }
        internal void SendPing()
        {
            try
            {
                NetworkMessage Msg = new NetworkMessage();
                Msg.Set(DataElements.Field.MessageType, DataElements.Ping);
                Msg.Set(DataElements.Field.ProtocolVersion, ProtocolVersion);
                // A ping carries no data and goes to the local endpoint; its sequence number is
                // filled in by SendMessage() when it is sent.
                Msg.Set(DataElements.Field.TargetEndPoint, DataElements.TargetEndpoints.EndpointLocal);

                // OutputQueue is a plain List, filled here and read by the link thread; every
                // access that changes it or reads its head locks the list.
                lock (OutputQueue) OutputQueue.Add(Msg);
            }
            catch(Exception e)
            {
                Logger.Log("LinkLayerApp.SendPing: " + e.ToString());
                throw;
            }
        }
        internal void SendMessage(byte[] ECRData, DataElements.TargetEndpoints Endpoint)
        {
            try
            {
                NetworkMessage Msg = new NetworkMessage();
                Msg.Set(DataElements.Field.MessageType, DataElements.APDUMessage);
                Msg.Set(DataElements.Field.ECRData, ECRData);
                Msg.Set(DataElements.Field.ProtocolVersion, ProtocolVersion);
                Msg.Set(DataElements.Field.TargetEndPoint, Endpoint);

                lock (OutputQueue) OutputQueue.Add(Msg);
            }
            catch(Exception e)
            {
                Logger.Log("LinkLayerApp.SendMessage(2): " + e.ToString());
                throw;
            }
        }

        /// <summary>
        /// Stopping before starting restarts the full interval, so a running timer measures from
        /// this call again.
        /// </summary>
        internal void ResetTimer(Timer Timer)
        {
            if (Timer.Enabled == true)
                Timer.Stop();

            Timer.Start();
            Timer.Enabled = true;
        }
        /// <summary>
        /// True both when the timer has elapsed and when it has never been reset since InitTimer.
        /// </summary>
        internal bool Timeout(Timer Timer)
        {
            return Timer.Enabled == false;
        }
        internal void InitTimer(Timer Timer, double timervalue)
        {
            // Each call adds another handler, so each timer is initialised only once, in Start.
            Timer.Elapsed += (sender, args) => HandleTimeout(sender);
            Timer.Interval = timervalue;
            Timer.Enabled = false;
            // AutoReset is true, yet HandleTimeout disables the timer on its first Elapsed, so
            // each reset yields a single expiry.
            Timer.AutoReset = true;
        }
        private void HandleTimeout(object sender)
        {
            Timer t = sender as Timer;

            if (t != null)
                t.Enabled = false;
        }

        /// <summary>
        /// Sends the head of OutputQueue without removing it and stamps it with the endpoint's
        /// current OutputSeqNr, so sending again before IncrementOutSeq repeats the same number; an
        /// empty queue throws here, which is caught and logged.
        /// </summary>
        internal void SendMessage()
        {
            try
            {
                lock (OutputQueue) OutputMessage = OutputQueue[0];
                OutputMessage.Set(DataElements.Field.SequenceNumber, TargetEndP[(int)OutputMessage.Get(DataElements.Field.TargetEndPoint)].OutputSeqNr);
                Conn.SendMessage(OutputMessage.Build());
            }
            catch(Exception e)
            {
                Logger.Log("LinkLayerApp.SendMessage(): " + e.Message.ToString());
            }
        }

        
        /// <summary>
        /// Hooks called through the thread pool by LinkLayerState; here they do nothing.
        /// </summary>
        internal virtual void MessageDelivered(object state)
        {}
        internal virtual void MessageNotDelivered(object state)
        {}
        internal virtual void ConnectionLost(object state)
        {}
        internal virtual void TerminalMessageReceived(object state)
        {}

        protected string GetProtocolVersion()
        {
            return ProtocolVersion;
        }
    }
}
