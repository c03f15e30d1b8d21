using System;
using System.Collections.Generic;
using System.Threading;
using Talnedor.Connect2T.Connect2T;

namespace Talnedor.Connect2T
{
    /// <summary>
    /// Contains the methodes needed to send and receive messages to and from the Talnedor BasePoint.
    /// Two commmunication channels can be used, Serial and IP.
    /// </summary>
    public sealed class Connection : LinkLayerApp, IDisposable
    {
        /// <summary>
        /// Sent as-is to the web service's latest-version lookup in CheckCompatibility.
        /// </summary>
        private const string Token = "YOUR_SERVICE_TOKEN";

        /// <summary>
        /// One shared message buffer: SendRequest clears and refills it for every request, so two
        /// concurrent SendRequest calls would overwrite each other's fields.
        /// </summary>
        private ECRMessage Message;
        private NetworkEndPoint _NetworkEndpoint;
        
        /// <summary>
        /// Delegate responseCallback used for sending responses from the Talnedor base point to the POS system
        /// </summary>
        /// <param name="source">The sender of the message</param>
        /// <param name="eventarg">The message</param>
        public delegate void ResponseCallback(Object source, MessageReceivedArgs eventarg);
        
        /// <summary>
        /// These events are assigned straight from constructor arguments and invoked without a null
        /// check, so a null callback makes the matching dispatch throw; the catch blocks in the
        /// handlers log that throw.
        /// </summary>
        internal event ResponseCallback ResponseReceived;
        internal event ResponseCallback ErrorMessage;
        internal event ResponseCallback NetworkMessage;

        /// <summary>
        /// Setting the file path for the Connext2T log file
        /// </summary>
        public string LogPath
        {
            get { return _LogPath; }
            set { _LogPath = value; }
        }

        /// <summary>
        /// Setting the file path for the Connext2T error log file
        /// </summary>
        public string LogError
        {
            get { return _LogError; }
            set { _LogError = value; }
        }

        /// <summary>
        /// Setting the file name prefix for the Connext2T log
        /// </summary>
        public string LogPrefix
        {
            get { return _LogPrefix; }
            set { _LogPrefix = value; }
        }

        /// <summary>
        /// Stored in the base class next to the other log settings; this class only passes it
        /// through.
        /// </summary>
        public bool IsRelativeLogPath
        {
            get { return _IsRelativeLogPath; }
            set { _IsRelativeLogPath = value; }
        }

        string _MaintenanceStatus = String.Empty;
        private List<string> LatestProtocolVersions = new List<string>();
        /// <summary>
        /// Empty means "no key": SendRequest attaches the key field only when this differs from
        /// String.Empty.
        /// </summary>
        string _Key = String.Empty;
        /// <summary>
        /// Integration Key to be received from Talnedor AB
        /// </summary>
        public string IntegrationKey
        {
            get { return _Key; }
            // Values of 100 characters or more are silently ignored and the previous key stays; a
            // null value throws NullReferenceException on Length.
            set { if (value.Length < 100)_Key = value; }
        }

        /// <summary>
        /// Getting the current version of the Connect2T library
        /// </summary>
        public string CurrentLibVersion
        {
            // Compared with LatestLibVersion in CheckUpgrade; the two differ only after the web
            // service has reported another version.
            get { return "CONNECT2T_010400"; }
        }

        string _LatestLibVersion;
        /// <summary>
        /// Starts equal to CurrentLibVersion, so before any successful web-service call
        /// CheckUpgrade sees no library upgrade.
        /// </summary>
        public string LatestLibVersion { get => _LatestLibVersion; private set => _LatestLibVersion = value; }

        /// <summary>
        /// Upgrade information informing that an update must be done before communication with the BasePoint is possibel
        /// </summary>
        public string UpgradeInformation
        {
            // Computed on every read from whatever version lists have arrived so far, so it
            // changes after an information, initialize, software update or settle response.
            get { return CheckUpgrade(); }
        }

        /// <summary>
        /// Checks the status of the connection to the Talnedor BasePoint
        /// </summary>
        public bool ConnectionStatus
        {
            get { return this.Connection; }
        }

        public String MaintenanceStatus
        {
            get { return _MaintenanceStatus; }
        }


        /// <summary>
        /// Stays null until a response carries the software compatibility field; CheckUpgrade
        /// treats null as "terminal lists unknown".
        /// </summary>
        private List<string> _TerminalHost2tVersions;
        /// <summary>
        /// Supported Protocol versions for the installed Terminal Software
        /// </summary>
        public List<string> SupportedProtocolVersions { get { return _TerminalHost2tVersions; } }


        /// <summary>
        /// Stays null until a response carries the target software compatibility field; settle
        /// responses can also replace it.
        /// </summary>
        private List<string> _TargetTerminalHost2tVersions;
        /// <summary>
        /// Protocol versions that the terminal software can be upgraded to
        /// </summary>
        public List<string> SupportedTargetProtocolVersions { get { return _TargetTerminalHost2tVersions; } }


        /// <summary>
        /// Constructor for Connext2T with ethernet as a communication channel
        /// </summary>
        /// <param name="IpAddress">IP address to Talnedor BasePoint</param>
        /// <param name="Port">Port number to Talnedor BasePoint</param>
        /// <param name="Response">Method to handle the messages from the application APplicationPoint and respond to the POS</param>
        /// <param name="Error">Method to handle the error messages from the application ApplicationPoint and respond to the POS</param>
        /// <param name="Network">Method to handle the network messages from the application ApplicationPoint and respond to the POS</param>
        public Connection(string IpAddress, int Port, ResponseCallback Response, ResponseCallback Error, ResponseCallback Network)
		{
            // Order matters: callbacks are wired before Init so responses arriving right after the
            // link opens can be dispatched, and Message must exist before SendRequest uses it.
            try
            {
                ResponseReceived = Response;
                ErrorMessage = Error;
                NetworkMessage = Network;

                // Default to "no newer library" until CheckCompatibility reports otherwise.
                LatestLibVersion = CurrentLibVersion;

                Init(IpAddress, Port);
				// The message is built for the protocol version in effect after Init; it is not
				// rebuilt later.
				Message = new ECRMessage(GetProtocolVersion());

                _NetworkEndpoint = new NetworkEndPoint(this, GetProtocolVersion());

                // The initial information request fills maintenance status and version lists; its
                // response also triggers the web-service compatibility check.
                SendRequest(new GetInformationRequest());
            }
            catch(Exception ex)
            {
                Log(ex.Message);
                // Stops the link before rethrowing so a failed constructor leaves no running
                // channel behind.
                Dispose();
                throw;
            }
        }

        /// <summary>
        /// Constructor for Connext2T with serial communication as a communication channel
        /// </summary>
        /// <param name="ComPort">The port of the serial communication</param>
        /// <param name="BaudRate">The connection speed of the serial communication</param>
        /// <param name="Response">Method to handle the messages from the application APplicationPoint and respond to the POS</param>
        /// <param name="Error">Method to handle the error messages from the application ApplicationPoint and respond to the POS</param>
        /// <param name="Network">Method to handle the network messages from the application ApplicationPoint and respond to the POS</param>
        public Connection(Int32 ComPort, Int32 BaudRate, ResponseCallback Response, ResponseCallback Error, ResponseCallback Network)
        {
            // Same sequence as the IP constructor, with the serial channel opened instead.
            try
            {
                ResponseReceived = Response;
                ErrorMessage = Error;
                NetworkMessage = Network;

                LatestLibVersion = CurrentLibVersion;

                Init(ComPort, BaudRate);
                Message = new ECRMessage(GetProtocolVersion());

                _NetworkEndpoint = new NetworkEndPoint(this, GetProtocolVersion());

                SendRequest(new GetInformationRequest());
            }
            catch (Exception ex)
            {
                Log(ex.Message);
                Dispose();
                throw;
            }
        }

        // check if upgrade is necessary, and what type of upgrade can be done
        private string CheckUpgrade()
        {
            //Check all possibilities
            //	none
            //	terminaSoftware
            //	libSoftware
            //	terminaSoftware && libSoftware


            string CurrentProtocolVersion = GetProtocolVersion();

            try
            {

                // Both terminal lists must have arrived; otherwise only the library version is
                // compared, in the else branch.
                if (_TargetTerminalHost2tVersions != null && _TerminalHost2tVersions != null)
                {
                    // LatestProtocolVersions is filled only by a successful web-service call, so
                    // zero here means no vendor data yet.
                    if (LatestProtocolVersions.Count > 0)
                    {
                        // With equal versions only the terminal side can offer an upgrade.
                        if (CurrentLibVersion == LatestLibVersion)
                        {
                            // nothing new about the library, but maybe the terminal software, check if connect2T supports new terminal software
                            if (CheckNewProtocolVersions())
                                return "Compatible terminal software upgrade can be performed.";
                            else
                                return "Terminal software upgrade is not compatible to current Connect2T version: " + CurrentLibVersion.ToString();
                        }
                        else if (CurrentLibVersion != LatestLibVersion)
                        {
                            //new library exists

                            // both terminal, and Connect2T upgrades can be performed
                            if (CheckNewProtocolVersions())
                                return "Compatible terminal software upgrade and Connect2T upgrade can be performed.";

                            // new library and new terminalsoftware exists, but not compatible with the other
                            else if (CheckCurrentProtocolVersions())
                                return "New Connect2T version: " + LatestLibVersion + " availible, only compatible to current terminalsoftware.";

                            else
                                return "New Connect2T version: " + LatestLibVersion + " availible, but is not compatible to new terminalsoftware.";
                        }
                    }
                    //nothing new about Connect2T, but maybe terminal software
                    if (_TargetTerminalHost2tVersions.Count > 0)
                    {
                        // Without vendor data, a target list that still contains the current
                        // protocol version is taken as compatible.
                        if (_TargetTerminalHost2tVersions.Contains(CurrentProtocolVersion))
                            return "New Terminal Software availible, compatible upgrade can be performed.";
                        else
                            return "New Terminal Software exists, but is not compatible.";
                    }
                }
                else if (CurrentLibVersion != LatestLibVersion)
                {
                    // Reached when terminal lists are missing but the library differs;
                    // CheckCurrentProtocolVersions then reads _TerminalHost2tVersions, which may
                    // be null, and the exception is caught below.
                    if (CheckCurrentProtocolVersions())
                        return "Current Connect2T version: " + CurrentLibVersion + " is different from latest supported version: " + LatestLibVersion + ", but compatible with current terminalsoftware.";

                    return "Current Connect2T version: " + CurrentLibVersion + " is different from latest supported version: " + LatestLibVersion + ", incompatible with current terminalsoftware.";

                }
                // Also returned when both terminal lists exist but are empty and no vendor data is
                // present.
                return "Latest compatible Connect2T version: " + LatestLibVersion + " is installed.";
            }
            catch (Exception ex)
            {
                // Any exception turns into a fixed text so the property getter itself never
                // throws.
                Log("Failed to check upgrade possibility, Error: " + ex.Message.ToString());
                return "Upgrade information does not exist";
            }
        }

        // check if any protocol version the terminal software can be upgraded to is supported by the latest library
        private bool CheckNewProtocolVersions()
        {
            // Returns true on the first target version the latest library supports; an empty list
            // yields false.
            if (_TargetTerminalHost2tVersions.Count > 0)
            {
                foreach (string version in _TargetTerminalHost2tVersions)
                {
                    if (LatestProtocolVersions.Contains(version))
                        return true;
                }
            }
            return false;
        }

        // check if any protocol version of the installed terminal software is supported by the latest library
        private bool CheckCurrentProtocolVersions()
        {
            // Returns true on the first installed version the latest library supports; an empty
            // list yields false.
            if (_TerminalHost2tVersions.Count > 0)
            {
                foreach (string version in _TerminalHost2tVersions)
                {
                    if (LatestProtocolVersions.Contains(version))
                        return true;
                }
            }
            return false;
        }

        /// <summary>
        /// Compare the newest version of the Connect2T lib to the latest installed version
        /// </summary>
        private void CheckCompatibility()
        {
            try
            {
                // The service proxy is disposed after each call; the call runs on the thread
                // handling the terminal message, so a slow service delays further dispatch.
                using (Connect2TAPI webService = new Connect2TAPI())
                {
                    Connect2T.LatestVersion LatestVersion = webService.GetLatestVersion(Token);
                    // Overwritten on every successful call, so LatestLibVersion always reflects
                    // the latest reply.
                    LatestLibVersion = LatestVersion.Connect2TVersion;
                    DateTime ReleaseDate = LatestVersion.ReleaseDate;
                    var ProtocolVersions = LatestVersion.ProtocolVersions;
                    // Versions are appended and never cleared, so repeated responses add
                    // duplicates; Contains checks are unaffected.
                    foreach (string version in ProtocolVersions)
                        LatestProtocolVersions.Add(version);
                }
            }
            catch (Exception ex)
            {

                // On failure LatestLibVersion and LatestProtocolVersions keep their previous
                // values.
                Log("Failed to check version compatibility, Error: " + ex.Message.ToString());
            }
        }

        private ECRMessage CopyErrorText(ECRMessage Msg)
        {
            ECRMessage Copy = new ECRMessage(GetProtocolVersion());
            var text = Msg.Get(DataElements.Field.Message);
            if (text != null)
                Copy.Set(DataElements.Field.Message, text.ToString());
            return Copy;
        }

        private void SendMessage(ECRMessage Msg)
        {
            try
            {
                // A set Message field marks a validation error text rather than a payload, so such
                // messages go to the error callback instead of the terminal.
                if (Msg.Get(DataElements.Field.Message) == null)
                {
                    SendMessage(Msg.Build(), DataElements.TargetEndpoints.EndpointLocal);
                }
                else
                {
                    // Error callbacks run on the thread pool so the caller does not re-enter its
                    // own handler synchronously.
                    ThreadPool.QueueUserWorkItem(new WaitCallback(SendErrorMessage), CopyErrorText(Msg));
                }
            }
            catch (Exception ex)
            {
                Log("Connect2T.SendMessage " + ex.Message.ToString());
                throw;
            }
        }



        /// <summary>
        /// Send transaction messages to the Talnedor BasePoint for requested transaction
        /// </summary>
        /// <param name="Parameters">transaction object containing information neded for a certain request (Sale, Refund, etc)</param>
        public void SendRequest(Transaction Parameters)
        {
            try
            {
                // Clear first so fields from the previous request do not leak into this one.
                Message.Clear();
                Message.Type = Parameters.MessageType;
                // ValidateAndSet copies the request's fields into Message; on false it is expected
                // to have put an error text in the Message field for SendErrorMessage.
                if (Parameters.ValidateAndSet(Message))
                {
                    // attach key if set
                    if (_Key != String.Empty)
                        Message.Replace(DataElements.Field.Key, new ECRData(2, _Key));

                    SendMessage(Message);
                }
                else
                {
                    // Without a Message field SendErrorMessage raises nothing, so a failed
                    // validation with no text is silent.
                    ThreadPool.QueueUserWorkItem(new WaitCallback(SendErrorMessage), CopyErrorText(Message));
                }
            }
            catch (Exception ex) // E.g. index out of bounds.
            {
                Log("Connect2T.SendRequest: " + ex.Message.ToString());
                throw;
            }
        }


        /// <summary>
        /// Successful delivery needs no action; only failures are reported.
        /// </summary>
        internal override void MessageDelivered(object state)
        {
            try
            {
                // Silent
            }
            catch (Exception ex)
            {

                Log("Connect2T.MessageDelivered: " + ex.ToString());
            }

        }

        internal override void MessageNotDelivered(object state)
        {
            try
            {
                // A fresh message carries the error text so the shared request buffer is not
                // altered.
                ECRMessage Msg = new ECRMessage(GetProtocolVersion());
                Msg.Set(DataElements.Field.Message, "Failed to send message");
                ErrorMessage(this, new MessageReceivedArgs(Msg));
                Log("Failed to send message");
            }
            catch (Exception ex)
            {
                Log("Connect2T.MessageNotDelivered: " + ex.ToString());
            }
        }

        internal override void ConnectionLost(object state)
        {
            try
            {
                // Reported through the error callback; the link is not restarted here.
                ECRMessage Msg = new ECRMessage(GetProtocolVersion());
                Msg.Set(DataElements.Field.Message, "Network Connection Failure");
                ErrorMessage(this, new MessageReceivedArgs(Msg));
                Log("Network Connection Failure");
            }
            catch (Exception ex)
            {
                Log("Connect2T.ConnectionLost: " + ex.ToString());
            }
        }

        internal override void TerminalMessageReceived(object state)
        {
            try
            {
                // A non-byte[] state gives null here, which Parse receives as-is.
                byte[] ReceivedMessage = state as byte[];
                ECRMessage ECRMsg = new ECRMessage(GetProtocolVersion());
                string ErrStr = "";
                if (ECRMsg.Parse(ReceivedMessage, out ErrStr))
                {
                    switch (ECRMsg.Type)
                    {
                        case Transaction.Types.SaleResponse:
                        case Transaction.Types.RefundResponse:
                        case Transaction.Types.ReversalResponse:
                        case Transaction.Types.CFTResponse:
                        case Transaction.Types.AuthorizeResponse:
                        case Transaction.Types.IncrementResponse:
                        case Transaction.Types.FinalizeResponse:
                        case Transaction.Types.ReleaseResponse:
                        case Transaction.Types.LogonResponse:
                        case Transaction.Types.GetTransactionResponse:
                        case Transaction.Types.TransactionListResponse:
                        // A dialog request from the terminal is passed to the POS like a response
                        // so it can answer it.
                        case Transaction.Types.DialogRequest:
                        case Transaction.Types.PrintResponse:
                        case Transaction.Types.ReadCardResponse:
                        {
                            ResponseReceived(this, new MessageReceivedArgs(ECRMsg));
                            break;
                        }

                        case Transaction.Types.InitializeResponse:
                        case Transaction.Types.SoftwareUpdateResponse:
                        case Transaction.Types.GetInformationResponse:
                        {
                            // A missing maintenance field clears the previous status text rather
                            // than keeping it.
                            if (ECRMsg.Get(DataElements.Field.MaintenanceStatus) != null)
                            {
                                // The field value is cast to int, which assumes Parse stored it as
                                // a boxed int; any other type throws and is logged below.
                                CheckMaintenanceStatus((int)ECRMsg.Get(DataElements.Field.MaintenanceStatus));
                            }
                            else
                            {
                                _MaintenanceStatus = String.Empty;
                            }
                            if (ECRMsg.Get(DataElements.Field.SoftwareCompatibility) != null)
                            {
                                // A value that is not a List<string> becomes null through "as",
                                // which CheckUpgrade then treats as unknown.
                                _TerminalHost2tVersions = ECRMsg.Get(DataElements.Field.SoftwareCompatibility) as List<string>;
                            }
                            if (ECRMsg.Get(DataElements.Field.TargetSoftwareCompatibility) != null)
                            {
                                _TargetTerminalHost2tVersions = ECRMsg.Get(DataElements.Field.TargetSoftwareCompatibility) as List<string>;
                            }

                            // The POS is notified before the web-service call so a slow or failing
                            // service does not delay the response.
                            ResponseReceived(this, new MessageReceivedArgs(ECRMsg));
                            CheckCompatibility();
                            break;
                        }

                        case Transaction.Types.SettleResponse:
                        {
                            // Settle responses update only the target list; the installed list and
                            // maintenance status are left unchanged.
                            if (ECRMsg.Get(DataElements.Field.TargetSoftwareCompatibility) != null)
                            {
                                _TargetTerminalHost2tVersions = ECRMsg.Get(DataElements.Field.TargetSoftwareCompatibility) as List<string>;
                            }
                            ResponseReceived(this, new MessageReceivedArgs(ECRMsg));
                            CheckCompatibility();
                            break;
                        }
                        //Network messages
                        case Transaction.Types.ConnectRequest:
                        {
                            // The POS sees the network request first, then the endpoint queues the
                            // matching procedure.
                            NetworkMessage(this, new MessageReceivedArgs(ECRMsg));
                            _NetworkEndpoint.EnqueueMessage(DataElements.NetworkProcedure.CONNECT, ECRMsg);
                            break;
                        }
                        case Transaction.Types.SendRequest:
                        {
                            NetworkMessage(this, new MessageReceivedArgs(ECRMsg));
                            _NetworkEndpoint.EnqueueMessage(DataElements.NetworkProcedure.SEND, ECRMsg);
                            break;
                        }
                        case Transaction.Types.ReceiveRequest:
                        {
                            NetworkMessage(this, new MessageReceivedArgs(ECRMsg));
                            _NetworkEndpoint.EnqueueMessage(DataElements.NetworkProcedure.RECEIVE, ECRMsg);
                            break;
                        }
                        case Transaction.Types.DisconnectRequest:
                        {
                            NetworkMessage(this, new MessageReceivedArgs(ECRMsg));
                            _NetworkEndpoint.EnqueueMessage(DataElements.NetworkProcedure.DISCONNECT, ECRMsg);
                            break;
                        }
                        default:
                        {
                            // The parsed message is returned with an added text so the POS can
                            // still inspect its fields.
                            ECRMsg.Set(DataElements.Field.Message, "Unknown message from terminal.");
                            ErrorMessage(this, new MessageReceivedArgs(ECRMsg));
                            break;
                        }
                    }
                }
                else
                {
                    // ErrStr holds Parse's failure text; the partly filled message is sent with
                    // it.
                    ECRMsg.Set(DataElements.Field.Message, ErrStr);
                    ErrorMessage(this, new MessageReceivedArgs(ECRMsg));
                    Log(ErrStr);
                }
            }
            catch (Exception ex)
            {
                // Exceptions, including those thrown by POS callbacks, stop here so the link's
                // receive path keeps running.
                Log("Connect2T.TerminalMessageReceived: " + ex.ToString());

            }
        }

        /// <summary>
        /// Maps the terminal's 0 to 6 codes to text; any other value keeps the number in the text.
        /// </summary>
        private void CheckMaintenanceStatus(int MaintenanceStatus)
        {
            switch (MaintenanceStatus)
            {
                case 0:
                {
                    _MaintenanceStatus = "Terminal blocked. The terminal is prevented from making transactions by the backend system. This has to be cleared by Talnedor technical support. Once cleared, a settlement will reactivate the terminal.";
                    break;
                }
                case 1:
                {
                    _MaintenanceStatus = "Parameter update available. New parameters are available and should be downloaded as soon as possible.";
                    break;
                }
                case 2:
                {
                    _MaintenanceStatus = "Parameter update required. New parameters are available and must be downloaded before further transactions can be processed.";
                    break;
                }
                case 3:
                {
                    _MaintenanceStatus = "Software update available. New software is available and should be downloaded as soon as possible.";
                    break;
                }
                case 4:
                {
                    _MaintenanceStatus = "Software update required. New software is available and must be downloaded before further transactions can be processed.";
                    break;
                }
                case 5:
                {
                    _MaintenanceStatus = "Software update available, but incompatible with current protocol version.";
                    break;
                }
                case 6:
                {
                    _MaintenanceStatus = "Software update required, but incompatible with current protocol version.";
                    break;
                }
                default:
                {
                    _MaintenanceStatus = "Unsupported Maintenance Status: " + MaintenanceStatus.ToString();
                    break;
                }
            }
        }

        /// <summary>
        /// Runs on the thread pool; only the Message text is copied into a new message, so other
        /// fields of the failed request are not passed on.
        /// </summary>
        private void SendErrorMessage(Object state)
        {
            try
            {
                ECRMessage ECRmsg = state as ECRMessage;
                if (ECRmsg != null)
                {
                    string msg;
                    var message = ECRmsg.Get(DataElements.Field.Message);
                    // No Message field means nothing is reported and nothing is logged.
                    if (message != null)
                    {
                        msg = ECRmsg.Get(DataElements.Field.Message).ToString();
                        ECRMessage ErrMsg = new ECRMessage(GetProtocolVersion());
                        ErrMsg.Set(DataElements.Field.Message, msg);
                        ErrorMessage(this, new MessageReceivedArgs(ErrMsg));
                    }
                }
                else
                {
                    Log("Connect2T.SendErrorMessage, message is null ");
                }
            }
            catch (Exception ex)
            {
                Log("Connect2T.SendErrorMessage " + ex.Message.ToString());
            }
        }

        /// <summary>
        /// Exceptions from Stop are swallowed so Dispose can run from the constructors' catch
        /// blocks without hiding the original exception.
        /// </summary>
        public void Dispose()
        {
            try
            {
                Stop();
            }
            catch { }
        }
    }
}
