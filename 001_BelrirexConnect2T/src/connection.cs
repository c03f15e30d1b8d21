/*
 * Connects the application to a payment terminal over Ethernet, as client or server, or over a
 * serial port, and turns traffic in both directions into callback events. SendRequest fills one
 * shared ECRMessage under a lock and validates it. It then either sends the message with the local
 * sequence number or reports its error text on a thread-pool thread. Incoming bytes reach
 * TerminalMessageReceived, are parsed into a fresh ECRMessage and routed by type to the response,
 * network or error callback. Network requests are also queued to the NetworkEndPoint.
 */
using System;
using System.Net;

namespace Belrirex.Connect2T
{
    public sealed class Connection : LinkLayerApp, IDisposable
    {
        /// <summary>
        /// The single request message reused by every SendRequest call. It is also the lock object
        /// that keeps two callers from filling it at the same time. Replacing it after construction
        /// would let callers lock different objects.
        /// </summary>
        private ECRMessage Message;
        /// <summary>
        /// Receives the terminal's network requests queued from TerminalMessageReceived; it is
        /// created with this connection and the same protocol version as the messages.
        /// </summary>
        private NetworkEndPoint _NetworkEndpoint;

        /// <summary>
        /// The three events each hold the handler passed to the constructor and are invoked
        /// directly, without a null check. A null handler makes the raising call throw
        /// NullReferenceException, which the surrounding catch blocks log.
        /// </summary>
        internal event ResponseCallback ResponseReceived;
        internal event ResponseCallback ErrorMessage;
        internal event ResponseCallback NetworkMessage;

        /// <summary>
        /// Redirect all the logged data to a file.
        /// </summary>
        public string LogPath
        {
            // All five logging properties read and write the Logger's fields directly. Connection
            // keeps no copies, so a read always reflects the Logger's current value.
            get
            {
                return Logger._LogPath;

            }
            set
            {
                Logger._LogPath = value;
            }
        }

        /// <summary>
        /// Set the file name for the error file.
        /// </summary>
        public string LogError
        {
            get
            {
                return Logger._LogError;
            }
            set
            {
                Logger._LogError = value;
            }
        }

        /// <summary>
        /// Add a prefix to the specified log file.
        /// </summary>
        public string LogPrefix
        {
            get
            {
                return Logger._LogPrefix;
            }
            set
            {
                Logger._LogPrefix = value;
            }
        }

        /// <summary>
        /// True for logging in the directory where the excecutabe are stored.
        /// </summary>
        public bool IsRelativeLogPath
        {
            get
            {
                return Logger._IsRelativeLogPath;
            }
            set
            {
                Logger._IsRelativeLogPath = value;
            }
        }

        /// <summary>
        /// Specify under which mode to used log files
        /// 1 = daily
        /// 2 = total
        /// 4 = max size
        /// </summary>
        public int LogMode
        {
            // LogMode is stored with no range check; any integer is passed to the Logger, which
            // alone decides how the documented values are interpreted.
            get
            {
                return Logger._LogMode;
            }
            set
            {
                Logger._LogMode = value;
            }
        }

        /// <summary>
        /// A single Integration Key may be used for multiple terminals, and will then
        /// be shared between the terminals.
        /// </summary>
        /// <value>A unique activation key that was generated from Terminal Administration</value>
        public string IntegrationKey
        {
            get { return _IntegrationKey; }
            // Keys of 100 characters or more are ignored without an error, and the previous key
            // stays in place. For example, a 99-character key is stored and a 100-character one is
            // not. A null value throws NullReferenceException from the Length check.
            set
            {
                if (value.Length < 100)
                {
                    _IntegrationKey = value;
                }

            }

        }

        public string CurrentLibVersion
        {
            get
            {
                return GetType().Assembly.GetName().Version.ToString();
            }
        }

        /// <summary>
        /// Protocol core status
        /// </summary>
        public bool ConnectionStatus { get { return base.Connection; } }

        /// <summary>
        /// Text describing the last maintenance status the terminal reported. It is empty until an
        /// Initialize, SoftwareUpdate or GetInformation response arrives, and it is reset to empty
        /// when such a response carries no MaintenanceStatus.
        /// </summary>
        public string MaintenanceStatus { get { return _MaintenanceStatus; } }
        string _MaintenanceStatus = string.Empty;
        string _IntegrationKey = string.Empty;

        /// <summary>
        /// Stops the connection.
        /// </summary>
        public void Dispose()
        {
            // Any exception from Stop is swallowed, so Dispose can run from a constructor's
            // failure path, where the link may be only partly set up, without hiding the original
            // exception that the constructor rethrows.
            try
            {
                Stop();
            }
            catch
            {
            }
        }

        public Connection(string IpAddress, int Port, ResponseCallback Response, ResponseCallback Error, ResponseCallback Network)
            : this(TcpConnectionMode.Client,  IpAddress, Port, Response, Error, Network)
        { }



        /// <summary>
        /// Opens an Ethernet interface and constructs an ECRMessage object.
        /// </summary>
        /// <param name="Mode">The connection mode. TcpConnectionMode.Server can be used to open a server to wait for the PaymentTerminal to connect.</param>
        /// <param name="IpAddress">The IP address as a string. </param>
        /// <param name="Port">The Port number as an Integer.</param>
        /// <param name="Response">The event handler where all responses are returned.</param>
        /// <param name="Error">The event handler where all errors are returned.</param>
        /// <param name="Network">The event handler where all network requests are returned.</param>
        /// <param name="AcceptTimeout">Specifies the time to wait for a client in server mode como PaymentTerminal connects. Default: 30 minutes</param>
        /// <param name="Connected">Event handler where the connected connection can be examined</param>
        public Connection(TcpConnectionMode Mode, string IpAddress, int Port, ResponseCallback Response, ResponseCallback Error, ResponseCallback Network, TimeSpan? AcceptTimeout = null, ConnectedCallback Connected = null)
        {
            try
            {
                // Handlers, the shared request message and the network endpoint are all set before
                // the link is opened, so they already exist if the link delivers a terminal
                // message as soon as it starts.
                ResponseReceived = Response;
                ErrorMessage = Error;
                NetworkMessage = Network;
                Message = new ECRMessage(GetProtocolVersion(), Logger);
                _NetworkEndpoint = new NetworkEndPoint(this, GetProtocolVersion());
                // Any mode other than Client is treated as server; only the server path uses
                // AcceptTimeout and Connected, and a client ignores them.
                if (Mode == TcpConnectionMode.Client)
                {
                    InitEthernetClient(IpAddress, Port);
                }
                else
                {
                    InitEthernetServer(IpAddress, Port, AcceptTimeout, Connected);
                }
            }
            catch (Exception e)
            {
                // On failure the error is logged and Dispose stops whatever was started. Then
                // throw; rethrows the same exception with its stack trace, so the caller never
                // receives a half-built Connection.
                Logger.Log(e.Message);
                Dispose();
                throw;
            }
        }

        /// <summary>
        /// Opens a serial interface.
        /// </summary>
        /// <param name="ComPort">The Com port as an integer, 1 = COM1.</param>
        /// <param name="BaudRate">Communication speed as an integer. </param>
        /// <param name="Response">The event handler where all responses are returned.</param>
        /// <param name="Error">The event handler where all errors are returned.</param>
        /// <param name="Network">The event handler where all network requests are returned.</param>
        public Connection(int ComPort, int BaudRate, ResponseCallback Response, ResponseCallback Error, ResponseCallback Network)
        {
            try
            {
                ResponseReceived = Response;
                ErrorMessage = Error;
                NetworkMessage = Network;
                Message = new ECRMessage(GetProtocolVersion(), Logger);
                _NetworkEndpoint = new NetworkEndPoint(this, GetProtocolVersion());
                Init(ComPort, BaudRate);

            }
            catch (Exception e)
            {
                Logger.Log(e.Message);
                Dispose();
                throw;
            }
        }

        /// <summary>
        /// Builds a new message holding only the Message text, converted with ToString. If the
        /// source has no Message field the copy is empty, and SendErrorMessage then raises nothing
        /// for it.
        /// </summary>
        private ECRMessage CopyErrorText(ECRMessage Msg)
        {
            ECRMessage Copy = new ECRMessage(GetProtocolVersion(), Logger);
            object text = Msg.Get(DataElements.Field.Message);
            if (text != null)
                Copy.Set(DataElements.Field.Message, text.ToString());
            return Copy;
        }

        private void SendMessage(ECRMessage Msg)
        {
            try
            {
                // A message that already carries Message text is treated as failed and is never
                // sent. Otherwise it is built with the local endpoint's current output sequence
                // number and handed to the other SendMessage overload for that endpoint.
                if (Msg.Get(DataElements.Field.Message) == null)
                {
                    SendMessage(Msg.Build(base.GetSequenceNumbers(DataElements.TargetEndpoints.EndpointLocal).OutputSeqNr), DataElements.TargetEndpoints.EndpointLocal);
                }
                else
                {
                    // The text is copied now, as the next request clears the shared message.
                    System.Threading.ThreadPool.QueueUserWorkItem(SendErrorMessage, CopyErrorText(Msg));
                }
            }
            catch (Exception e)
            {
                Logger.Log("Connect2T.SendMessage " + e.Message.ToString());
                throw;
            }
        }

        /// <summary>
        /// Send a transaction to the Belrirex payment terminal.
        /// </summary>
        /// <param name="Parameters">Transaction class with parameters</param>
        public void SendRequest(Transaction Parameters)
        {
            // Holding the lock for the whole fill-and-send stops a second caller from clearing the
            // shared message while it is being built or sent. That includes the ReceiptResponse
            // sent from TerminalMessageReceived.
            lock (Message)
            {
                try
                {

                    // Clear must come first so no field from the previous request leaks into this
                    // one; the type is then set before ValidateAndSet fills in the request's own
                    // fields.
                    Message.Clear();
                    Message.Type = Parameters.MessageType;
                    if (Parameters.ValidateAndSet(Message))
                    {
                        // When a key is configured, Replace writes it into the message as a
                        // string-typed ECRData after validation, so it is added whatever the
                        // Transaction object set.
                        if (_IntegrationKey != string.Empty)
                        {
                            Message.Replace(DataElements.Field.IntegrationKey, new ECRData((int)DataElements.Type.TypeString, _IntegrationKey));
                        }
                        SendMessage(Message);
                    }
                    else
                    {
                        // A validation failure is reported through the error callback on a
                        // thread-pool thread. The handler can therefore run after SendRequest has
                        // returned and outside the lock, and SendRequest itself does not throw for
                        // it.
                        System.Threading.ThreadPool.QueueUserWorkItem(SendErrorMessage, CopyErrorText(Message));
                    }
                }
                catch (Exception e)
                {
                    Logger.Log("Connect2T.SendRequest: " + e.Message.ToString());
                    throw;
                }
            }
        }

        /// <summary>
        /// Successful delivery raises no event; the application learns the outcome only from the
        /// terminal's reply through TerminalMessageReceived.
        /// </summary>
        internal override void MessageDelivered(object state)
        {
        }

        internal override void MessageNotDelivered(Object state)
        {
            try
            {
                // A fresh message carrying only a fixed text is used, so the error handler sees
                // none of the fields of the request that failed.
                ECRMessage Msg = new ECRMessage(GetProtocolVersion(), Logger);
                Msg.Set(DataElements.Field.Message, "Failed to send message");
                ErrorMessage(this, new MessageReceivedArgs(Msg));
                Logger.Log("Failed to send message");
            }
            catch (Exception e)
            {
                // Exceptions are logged and not rethrown, so a throwing or missing error handler
                // does not propagate out of this override.
                Logger.Log("Connect2T.MessageNotDelivered: " + e.ToString());
            }
        }

        internal override void ConnectionLost(Object state)
        {
            try
            {
                ECRMessage Msg = new ECRMessage(GetProtocolVersion(), Logger);
                Msg.Set(DataElements.Field.Message, "Terminal Connection Failure");
                ErrorMessage(this, new MessageReceivedArgs(Msg));
                Logger.Log("Terminal Connection Failure");
            }
            catch (Exception e)
            {
                Logger.Log("Connect2T.ConnectionLost: " + e.ToString());
            }
        }

        internal override void TerminalMessageReceived(object state)
        {

            try
            {
                // The state is expected to be the raw received bytes; any other object becomes
                // null through as, and Parse receives that null.
                var ArrByte = state as byte[];
                string ErrorDesc;
                ECRMessage Msg = new ECRMessage(GetProtocolVersion(), Logger);
                // Parse reports success through its return value and, on failure, a description
                // through ErrorDesc, which becomes the Message text of the error event below.
                if (Msg.Parse(ArrByte,out ErrorDesc))
                {
                    switch (Msg.Type)
                    {

                        // Ordinary responses, and the terminal's DialogRequest, go straight to the
                        // response callback with all parsed fields.
                        case Transaction.Types.SaleResponse:
                        case Transaction.Types.RefundResponse:
                        case Transaction.Types.ReversalResponse:
                        case Transaction.Types.AuthorizeResponse:
                        case Transaction.Types.IncrementResponse:
                        case Transaction.Types.FinalizeResponse:
                        case Transaction.Types.ReleaseResponse:
                        case Transaction.Types.LogonResponse:
                        case Transaction.Types.GetTransactionResponse:
                        case Transaction.Types.TransactionListResponse:
                        case Transaction.Types.DialogRequest:
                        case Transaction.Types.PrintResponse:
                        case Transaction.Types.ReadCardResponse:
                        case Transaction.Types.RestartResponse:
                        case Transaction.Types.CashAdvanceResponse:
                        case Transaction.Types.PreauthorizationResponse:
                        case Transaction.Types.DecrementResponse:
                        case Transaction.Types.CompletionResponse:
                        case Transaction.Types.ReleasePreauthorizationResponse:
                        case Transaction.Types.BonusResponse:
                            {
                                ResponseReceived(this, new MessageReceivedArgs(Msg));
                                break;
                            }
                        case Transaction.Types.InitializeResponse:
                        case Transaction.Types.SoftwareUpdateResponse:
                        case Transaction.Types.GetInformationResponse:
                            {
                                // The maintenance text is updated before the handler runs, so a
                                // handler reading MaintenanceStatus sees the value from this
                                // response. The field must be a boxed int; any other type makes
                                // the cast throw, the exception is logged, and the response
                                // callback is not raised.
                                if (Msg.Get(DataElements.Field.MaintenanceStatus) != null)
                                {
                                    CheckMaintenanceStatus((int)Msg.Get(DataElements.Field.MaintenanceStatus));
                                }
                                else
                                {
                                    _MaintenanceStatus = string.Empty;
                                }
                                //User request delivery
                                ResponseReceived(this, new MessageReceivedArgs(Msg));
                                break;
                            }
                        case Transaction.Types.SettleResponse:
                            {
                                ResponseReceived(this, new MessageReceivedArgs(Msg));
                                break;
                            }
                        // Network requests go to the network callback first and are then queued on
                        // the NetworkEndPoint with the matching procedure. If the handler throws,
                        // the request is never queued.
                        case Transaction.Types.ConnectRequest:
                            {
                                NetworkMessage(this, new MessageReceivedArgs(Msg));
                                _NetworkEndpoint.EnqueueMessage(DataElements.NetworkProcedure.CONNECT, Msg);
                                break;
                            }
                        case Transaction.Types.SendRequest:
                            {
                                NetworkMessage(this, new MessageReceivedArgs(Msg));
                                _NetworkEndpoint.EnqueueMessage(DataElements.NetworkProcedure.SEND, Msg);
                                break;
                            }
                        case Transaction.Types.ReceiveRequest:
                            {
                                NetworkMessage(this, new MessageReceivedArgs(Msg));
                                _NetworkEndpoint.EnqueueMessage(DataElements.NetworkProcedure.RECEIVE, Msg);
                                break;
                            }
                        case Transaction.Types.DisconnectRequest:
                            {
                                NetworkMessage(this, new MessageReceivedArgs(Msg));
                                _NetworkEndpoint.EnqueueMessage(DataElements.NetworkProcedure.DISCONNECT, Msg);
                                break;
                            }
                        case Transaction.Types.ReceiptRequest:
                            {
                                ResponseReceived(this, new MessageReceivedArgs(Msg));
                                // After the handler has seen the receipt, a ReceiptResponse is
                                // sent back automatically; if the handler throws, the catch below
                                // skips this reply.
                                SendRequest(new ReceiptResponse());
                                break;
                            }
                        case Transaction.Types.GetSalesLocationsResponse:
                            {
                                ResponseReceived(this, new MessageReceivedArgs(Msg));
                                break;
                            }
                        default:
                            {
                                // Unknown types keep all parsed fields and gain a fixed Message
                                // text, so the error handler can still read whatever the terminal
                                // sent.
                                Msg.Set(DataElements.Field.Message, "Unknown message from terminal.");
                                ErrorMessage(this, new MessageReceivedArgs(Msg));
                                break;
                            }
                    }
                }
                else
                {
                    // On parse failure the handler gets the message as Parse left it, with
                    // ErrorDesc as its Message text.
                    Msg.Set(DataElements.Field.Message, ErrorDesc);
                    ErrorMessage(this, new MessageReceivedArgs(Msg));
                    Logger.Log(ErrorDesc);
                }
            }
            catch (Exception e)
            {
                // Exceptions from parsing, casting or any handler end here and are only logged, so
                // no exception leaves this override.
                Logger.Log("Connect2T.TerminalMessageReceived: " + e.ToString());
            }
        }

        private void CheckMaintenanceStatus(int MaintenanceStatus)
        {

            // Maps codes 0 to 7 to fixed texts. Any other value, including negatives, gets a
            // generic text with the number; for example, 9 gives Unsupported Maintenance Status:
            // 9.
            switch (MaintenanceStatus)
            {
                case 0:
                    _MaintenanceStatus = "Terminal blocked. The terminal is prevented from making transactions by the backend system. This has to be cleared by Belrirex technical support. Once cleared, a settlement will reactivate the terminal.";
                    break;

                case 1:
                    _MaintenanceStatus = "Parameter update available. New parameters are available and should be downloaded as soon as possible.";
                    break;

                case 2:
                    _MaintenanceStatus = "Parameter update required. New parameters are available and must be downloaded before further transactions can be processed.";
                    break;


                case 3:
                    _MaintenanceStatus = "Software update available. New software is available and should be downloaded as soon as possible.";
                    break;

                case 4:
                    _MaintenanceStatus = "Software update required. New software is available and must be downloaded before further transactions can be processed.";
                    break;


                case 5:
                    _MaintenanceStatus = "Software update available, but incompatible with current protocol version.";
                    break;

                case 6:
                    _MaintenanceStatus = "Software update required, but incompatible with current protocol version.";
                    break;

                case 7:
                    _MaintenanceStatus = "Settle all required.";
                    break;

                default:
                    {
                        _MaintenanceStatus = "Unsupported Maintenance Status: " + MaintenanceStatus.ToString();
                        break;
                    }

            }
        }

        private void SendErrorMessage(object state)
        {
            try
            {
                // The state must be an ECRMessage; anything else or null is only logged. A message
                // with no Message text raises no event at all.
                ECRMessage Msg = state as ECRMessage;
                if (Msg != null)
                {
                    if (Msg.Get(DataElements.Field.Message) != null)
                    {
                        // Only the text is copied into a fresh message, so the handler sees no
                        // request fields.
                        string temp = Msg.Get(DataElements.Field.Message).ToString();
                        ECRMessage NewMsg = new ECRMessage(GetProtocolVersion(), Logger);
                        NewMsg.Set(DataElements.Field.Message, temp);
                        ErrorMessage(this, new MessageReceivedArgs(NewMsg));
                    }

                }
                else
                {
                    Logger.Log("Connect2T.SendErrorMessage, message is null ");
                }
            }
            catch (Exception e)
            {
                // This runs on a thread-pool thread, where an unhandled exception would terminate
                // the process. Every exception, including one from the error handler, is therefore
                // caught and logged.
                Logger.Log("Connect2T.SendErrorMessage " + e.Message.ToString());
            }
        }

        /// <summary>
        /// Receives the remote endpoint of the client that connected in server mode.
        /// </summary>
        public delegate void ConnectedCallback(IPEndPoint remoteIPEndPoint);

        /// <summary>
        /// Signature shared by the response, error and network events; source is the Connection
        /// raising it.
        /// </summary>
        public delegate void ResponseCallback(object source, MessageReceivedArgs eventarg);
    }
}
