using System;
using System.Diagnostics;
using System.IO;
using System.Threading;
using System.Collections.Generic;
using System.Timers;
using Timer = System.Timers.Timer;

namespace Talnedor.Connect2T
{
    // The LinkLayerApp-class is Connect2T
    // It has the properties(varibles) and methods(functions) you need to comunicate with the payment terminal
    //
    // NOTE! No events are raised in the main thread, only logging and thrown exceptions

    public class LinkLayerApp 
    {
        // Connect2T Thread and Queues
        private Thread LinkLayerState;          // Main link layer thread, handles State-changes
        /// <summary>
        /// The log writer runs on a background thread, so logging never waits for file I/O on the
        /// link layer thread.
        /// </summary>
        private Thread LogHandler;              // Thread for quing log entrys to file
        private Queue<string> LogQueue;         // Queue for log entrys

        // Properties
        internal IConnection Conn;              // Interface for SerialClient ( Connect2T ) or EthernetClient ( Connect2C )
        /// <summary>
        /// Start and StartLinkLayer both write this flag; while it is false the state loop keeps
        /// calling Conn.Open once a second.
        /// </summary>
        internal bool Connection = false;       // Is set to TRUE if connection with the paymentterminal is OK

        // Buffers
        internal List<byte> InputMessage;       // Main input-buffer
        /// <summary>
        /// Only the head entry, OutputQueue[0], is sent; SendMessage does not remove it.
        /// </summary>
        internal List<NetworkMessage> OutputQueue;  // List of NetworkMessageObjs to be sent
        internal NetworkMessage OutputMessage;      // Latest NetworkMessageObj sent

        // Link Layer state objects
        internal IdleWait IDLE;
        internal IdleReceive IDLEREC;
        internal AckWait ACK;
        internal AckReceive ACKREC;

        // State information
        internal DataElements.State CurrentState;
        /// <summary>
        /// Keys 0 and 1 are added in Start; SendMessage indexes this dictionary with the message's
        /// target endpoint, so any other endpoint value throws there.
        /// </summary>
        internal Dictionary<int, TargetEndPoint> TargetEndP = new Dictionary<int, TargetEndPoint>(); // Dictionary for keeping track of sequence numbers and such for each terminal endpoint

        // Connect2T 'variables'
        internal int Retries = 0;                                // Number of retries after a NAK or ACK timeout
        /// <summary>
        /// Each timer counts as timed out when Enabled is false; the Elapsed handler clears Enabled
        /// and ResetTimer sets it again.
        /// </summary>
        internal Timer CharacterTimer;				    // Time to wait between chars within a message
        internal Timer MessageTimer;                        // Time to wait for a complete message, after which communication is considered dead
        internal Timer AckTimer;                            // Time to wait for an ACK after sending a message
        internal Timer PingTimer;							// Send PING after this timespan if no other activity

        // Connect2T RefLog 'variables'
        internal bool _IsRelativeLogPath = false;        // true/false if the _LogPath is local or absolute
        internal string _LogPath = string.Empty;		    // The LogPath to where we're logging 
        internal string _LogError = string.Empty;        // Logg Exception or error from inside LogHandler
        internal string _LogPrefix = "Log_";			    // Standard LogPrefix

        // Other variables
        private bool Operation = false;
        /// <summary>
        /// This must fit DataElements.Length.ProtocolVersion, because Build writes it into a field
        /// of that width.
        /// </summary>
        internal string ProtocolVersion = "020200";		// Protocol version Required for the call to the paymentterminal

        /// <summary>
        /// LinkLayerApp is public because the Child-class HostPaymentApp needs to be able to
        /// use a base-constructor call, other than that this should be considered a private function
        /// </summary>
        public LinkLayerApp()
        {
            // Operation must be true before the log thread starts, otherwise its loop would end at
            // once.
            Operation = true;
            try
            {
                LogQueue = new Queue<string>();
                LogHandler = new Thread( StartLogHandler );
                LogHandler.IsBackground = true; // the thread will be terminated when the main thread terminates
                LogHandler.Start();
            }
            catch ( Exception ex )
            {
                throw new Exception( "Failed to start log-handler in LinkLayer" + ex.Message );
            }
        }

        /// <summary>
        /// Called fron the Child-class EthernetPaymentApp
        /// </summary>
        /// <param name="IpAddress"></param>
        /// <param name="Port"></param>
        protected void Init( string IpAddress, int Port )
        {
            try
            {
                // Start runs only after Conn is assigned, because it calls Conn.InitConnection.
                Conn = new ConEthernetClient( this, IpAddress, Port );
                Start();
            }
            catch ( Exception ex )
            {
                Log( "LinkLayerApp.Init: " + ex.Message.ToString() );
                throw;
            }
        }

        /// <summary>
        /// Called fron the Child-class SerialPaymentApp
        /// </summary>
        /// <param name="ComPort"></param>
        /// <param name="BaudRate"></param>
        protected void Init( int ComPort, int BaudRate )
        {
            try
            {
                Conn = new ConSerialClient( this, ( byte )ComPort, BaudRate );
                Start();
            }
            catch ( Exception ex )
            {
                Log( "LinkLayerApp.Init: " + ex.Message.ToString() );
                throw;
            }
        }

        private void Start()
        {
            try
            {
                // Dictionary.Add throws if a key already exists, so Start may run only once per
                // instance.
                TargetEndP.Add( 0, new TargetEndPoint() );      // Add endpoint 0, local payment terminal
                TargetEndP.Add( 1, new TargetEndPoint() );      // Add endpoint 1, always current host

                Connection = Conn.InitConnection();

                if ( Connection )   // Open connection to terminal
                {
                    InputMessage = new List<byte>();
                    OutputQueue = new List<NetworkMessage>();
                    // The buffers and timers are only created when the connection succeeds; when
                    // it fails, the exception below leaves them null.
                    CurrentState = DataElements.State.IDLE;

                    CharacterTimer = new Timer();
                    MessageTimer = new Timer();
                    AckTimer = new Timer();
                    PingTimer = new Timer();

                    // Intervals are in milliseconds: 100 ms between characters, 1 s for a whole
                    // message and for an ACK, and 8 s of silence before a ping.
                    InitTimer( CharacterTimer, 100 );			//Char-timeout
                    InitTimer( MessageTimer, 1000 );            //Message-timeout
                    InitTimer( AckTimer, 1000 );				//ACK-timeout of minimum 1 sec. to account for network-delays
                    InitTimer( PingTimer, 8 * 1000 );			//Idle ping timer

                    this.LinkLayerState = new Thread( this.StartLinkLayer );
                    this.LinkLayerState.IsBackground = true; // the thread will be terminated when the main thread terminates
                    this.LinkLayerState.Start();

                    Log( "Connect2T started" );
                }
                else
                {
                    throw new Exception( "Failed to init connection" );
                }
            }
            catch ( Exception )
            {
                throw;
            }
        }

        /// <summary>
        /// this is the main thread, handles the LinkLayerState-machine
        /// </summary>
        /// <param name="obj"></param>
        private void StartLinkLayer( object obj )
        {
            // The state objects are created on the link layer thread, before the loop that uses
            // them starts.
            IDLE = new IdleWait( this );
            IDLEREC = new IdleReceive( this );
            ACK = new AckWait( this );
            ACKREC = new AckReceive( this );

            while ( Operation )
            {
                while ( !Connection && Operation )
                {
                    // This retries once a second until Open returns true; Stop clears Connection
                    // and Operation, which ends both loops.
                    Connection = Conn.Open();  // Called to open the connection to the paymentterminal, if it's not already OK
                    Thread.Sleep( 1000 );
                }
                // This inner loop does not sleep; how fast it spins depends only on how long each
                // Process call takes.
                while ( Connection )
                {
                    switch ( CurrentState )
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

        /// <summary>
        /// the thread for adding new messages to the log, so that the main thread isn't blocked
        /// </summary>
        /// <param name="obj"></param>
        private void StartLogHandler( object obj )
        {
            string LocalLogPath = string.Empty;
            try
            {
                // The short delay before the first pass lets the log settings be set after
                // construction.
                Thread.Sleep( 180 );
                while ( Operation )
                {
                    // The log directory is checked again on every pass, and a trailing backslash
                    // is added to _LogPath in place if it is missing.
                    if ( !_LogPath.Equals( string.Empty ) )
                    {
                        try
                        {
                            // Add trailing \ if not present
                            if ( !_LogPath.Trim().EndsWith( @"\" ) ) { _LogPath = _LogPath.Insert( _LogPath.Length, @"\" ); }

                            // Validate directory
                            if ( Path.IsPathRooted( _LogPath ) )
                            {
                                // Assume absolute path
                                CheckDirectory( _LogPath, out LocalLogPath );
                            }
                            else if ( _IsRelativeLogPath )  // If the path is not set in C# as isRelative, assume it is because we're using it like a local log-dir
                            {                               // This means it shouldn't start with \
                                // GetFullPath resolves the relative path against the current
                                // working directory of the process.
                                CheckDirectory( Path.GetFullPath( _LogPath ), out LocalLogPath );
                            }
                            else
                            {
                                // Assume relative path
                                CheckDirectory( Directory.GetDirectoryRoot( _LogPath ) + _LogPath, out LocalLogPath );
                            }
                        }
                        catch ( Exception ex )
                        {
                            // When the directory check fails, LocalLogPath is empty, so the log
                            // file is written to the current directory.
                            LocalLogPath = string.Empty;
                            _LogError = "LogHandler Exception: " + ex.Message.ToString();
                        }
                    }
                    // At most one entry is written every 80 ms or so, so under heavy logging the
                    // queue grows.
                    if ( LogQueue.Count > 0 )
                    {
                        string message = DequeueLog();
                        if ( message != null )
                        {
                            // The daily file name uses the short date format of the current
                            // culture, with path separators replaced, so a new file starts each day.
                            try
                            {
                                File.AppendAllText( LocalLogPath + _LogPrefix + DateTime.Now.Date.ToShortDateString().Replace( '/', '-' ).Replace( '\\', '-' ) + ".txt", message );
                            }
                            catch ( Exception ex )
                            {
                                _LogError = "LogHandler Exception: " + ex.Message.ToString();
                            }
                        }
                    }
                    Thread.Sleep( 80 );
                }
            }
            catch ( Exception ex )
            {
                _LogError = "StartLogHandler Exception: " + ex.Message.ToString();
            }
        }

        /// <summary>
        /// This is true only when the directory exists; otherwise it clears LocalLogPath and
        /// records the reason in _LogError.
        /// </summary>
        private bool CheckDirectory( string Path, out string LocalLogPath )
        {
            try
            {
                if ( Directory.Exists( Path ) ) { LocalLogPath = Path; return true; }
                else { LocalLogPath = string.Empty; _LogError = "Directory " + Path + " does not exist"; return false; }
            }
            catch ( Exception ) { throw; }
        }

        // Switch state
        internal void EnterState( DataElements.State state ) { CurrentState = state; }

        /// <summary>
        /// Adds a message to the end of the log-queue, LogHandler-thread handles the messages in there
        /// </summary>
        /// <param name="Message"></param>
        internal void EnqueueLog( string Message ) { lock ( LogQueue ) { LogQueue.Enqueue( "[" + System.DateTime.Now.ToString() + "]" + "\t" + Message + "\n" ); } }

        /// <summary>
        /// A single consumer checks Count before calling this, so the queue is not empty here.
        /// </summary>
        internal string DequeueLog() { lock ( LogQueue ) { return LogQueue.Dequeue(); } }

        /// <summary>
        /// Closes the connection if there is one and stops the link layer
        /// </summary>
        internal void Stop()
        {
            // Operation is only cleared when Conn is set; with no connection object, the log
            // thread keeps running.
            if ( Conn != null )
            {
                Conn.Close();
                Connection = false;
                Operation = false;
            }
        }

        internal void SendPing()
        {
            try
            {
                NetworkMessage Outgoing = new NetworkMessage();
                Outgoing.Set( DataElements.Field.MessageType, ( byte )DataElements.MessageType.PING );
                Outgoing.Set( DataElements.Field.ProtocolVersion, this.ProtocolVersion );
                Outgoing.Set( DataElements.Field.TargetEndPoint, DataElements.TargetEndpoints.EndpointLocal );
                // The ping is queued and sent from the state machine; the sequence number is set
                // later, when SendMessage sends it.
                lock ( OutputQueue ) OutputQueue.Add( Outgoing );
            }
            catch ( Exception ex )
            {
                Log( "LinkLayerApp.SendPing: " + ex.ToString() );
                throw;
            }
        }

        internal void SendMessage( byte[] ECRData, DataElements.TargetEndpoints Endpoint )
        {
            try
            {
                NetworkMessage Outgoing = new NetworkMessage();
                Outgoing.Set( DataElements.Field.MessageType, ( byte )DataElements.MessageType.ECR );
                Outgoing.Set( DataElements.Field.ECRData, ECRData );
                Outgoing.Set( DataElements.Field.ProtocolVersion, this.ProtocolVersion );
                Outgoing.Set( DataElements.Field.TargetEndPoint, Endpoint );
                lock ( OutputQueue ) OutputQueue.Add( Outgoing );
            }
            catch ( Exception ex )
            {
                Log( "LinkLayerApp.SendMessage(2): " + ex.ToString() );
                throw;
            }
        }

        /// <summary>
        /// Used to get the protocol version so that the client ( host ) can decide which version/message interface to use
        /// </summary>
        /// <returns></returns>
        protected string GetProtocolVersion() { return ProtocolVersion; }

        /// <summary>
        /// Restarts the given timer.
        /// </summary>
        /// <param name="Timer"></param>
        internal void ResetTimer( Timer Timer )
        {
            // Stop followed by Start restarts the full interval, so the timeout counts again from
            // this moment.
            if ( Timer.Enabled ) Timer.Stop();
            Timer.Start();
            Timer.Enabled = true;
        }

        /// <summary>
        /// Simply returns the opposite of Timer.Enabled
        /// </summary>
        /// <param name="Timer"></param>
        /// <returns></returns>
        internal bool Timeout( Timer Timer ) { return !Timer.Enabled; }

        /// <summary>
        /// Configures a timer used for timeout detection.
        /// </summary>
        /// <param name="Timer">the timer to be configured</param>
        /// <param name="timervalue">time in ms</param>
        internal void InitTimer( Timer Timer, double timervalue )
        {
            // Elapsed is raised on a thread-pool thread, and the handler only clears Enabled; the
            // state thread sees the timeout by polling Timeout().
            Timer.Elapsed += ( sender, args ) => HandleTimeout( sender );
            Timer.Interval = timervalue;
            Timer.Enabled = false;
            // With AutoReset true the timer would repeat, but the handler disables it after the
            // first Elapsed, so in effect it fires once per reset.
            Timer.AutoReset = true;
        }

        /// <summary>
        /// Set timer disabled if it's not already
        /// </summary>
        /// <param name="sender"></param>
        private void HandleTimeout( object sender )
        {
            Timer Timer = sender as Timer;
            if ( Timer != null )
            {
                Timer.Enabled = false;
            }
        }

        internal void SendMessage()
        {
            try
            {
                lock ( OutputQueue ) OutputMessage = OutputQueue[0];
                // The current outbound sequence number of the target endpoint is stamped at send
                // time, so a resend carries the same number until OutputSeqNr changes.
                OutputMessage.Set( DataElements.Field.SequenceNumber, TargetEndP[( int )OutputMessage.Get( DataElements.Field.TargetEndPoint )].OutputSeqNr );
                Conn.SendMessage( OutputMessage.Build() );
            }
            catch ( Exception ex )
            {
                // A failure here is only logged; the caller still moves on to wait for an ACK.
                Log( "LinkLayerApp.SendMessage(): " + ex.Message.ToString() );
            }
        }

        internal virtual void MessageDelivered( object state ) { }
        internal virtual void MessageNotDelivered( object state ) { }
        internal virtual void ConnectionLost( object state ) { }
        internal virtual void TerminalMessageReceived( object state ) { }

        /// <summary>
        /// Adds the given string to the log-queue.
        /// </summary>
        /// <param name="state"></param>
        internal void Log( object state ) 
        {
            try
            {
                // Anything that is not a string is ignored without a message.
                string str = state as string;
                if ( str != null )
                    EnqueueLog( str );
            }
            catch ( Exception ex )
            {
                Console.WriteLine( "Log Exception: " + ex.Message.ToString() );
            }
        }
    }
}
