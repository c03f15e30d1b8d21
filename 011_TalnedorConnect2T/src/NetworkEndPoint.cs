/*
 * Runs network jobs on one background worker thread. Callers queue an ECRMessage tagged with a
 * NetworkProcedure, and the worker polls the queue every 20 ms, handling messages in FIFO order.
 * Each job is a connect, disconnect, send or receive against the single ConEthernetClient held in
 * Conn. Each handled job builds a response carrying a Result code, types it as the matching
 * Transaction response and passes it to LinkLayerApp for the internet endpoint. Because one thread
 * runs every job, a slow receive holds back everything queued after it. A CONNECT has to run
 * before SEND or RECEIVE can succeed.
 */
using System;
using System.Collections.Generic;
using System.Text;
using System.Threading;

namespace Talnedor.Connect2T
{
    class NetworkEndPoint : IDisposable
    {
        /// <summary>
        /// _App serves both for logging and for delivering every response message.
        /// </summary>
        LinkLayerApp _App;
        string _ProtocolVersion;

        /// <summary>
        /// The worker's loop flag. Dispose clears it, and the worker stops once its current pass
        /// ends, leaving any still-queued messages unhandled.
        /// </summary>
        internal bool Operation = true;
        /// <summary>
        /// Created by each CONNECT and replaced by the next one. It is null until the first
        /// CONNECT, so a SEND or RECEIVE before that throws NullReferenceException, which their
        /// catch blocks report as ECR_COMMUNICATION_ERROR.
        /// </summary>
        private ConEthernetClient Conn;
        /// <summary>
        /// Shared between EnqueueMessage callers and the worker; enqueue and dequeue both lock on
        /// the queue object itself.
        /// </summary>
        private Queue<ECRMessage> MessageQueue;

        public NetworkEndPoint(LinkLayerApp App, string ProtocolVersion)
        {
            // Created before the thread starts, so the worker never sees a null queue. The worker
            // also starts before the constructor returns, so messages can be queued at once.
            MessageQueue = new Queue<ECRMessage>();
            try
            {
                _App = App;
                _ProtocolVersion = ProtocolVersion;

                // Start thread to handle communication with external networking endpoint
                Thread t = new Thread(NetworkCommunication);
                // A background thread does not keep the process alive, so the process can exit
                // while this loop is still running.
                t.IsBackground = true;
                t.Start();
            }
            catch (Exception ex)
            {
                _App.Log("NetworkEndPoint: " + ex.Message.ToString());
                throw;
            }
        }

        private void NetworkCommunication(object obj)
        {
            // Each pass either sleeps 20 ms on an empty queue or handles exactly one message, then
            // checks Operation again.
            while (Operation == true)
            {
                try
                {
                    if (MessageQueue.Count > 0)
                    {
                        ECRMessage Message = Dequeue();
                        // The procedure stamped by EnqueueMessage selects the job; a value with no
                        // case here is dequeued and dropped with no response.
                        switch ((DataElements.NetworkProcedure)Message.Get(DataElements.Field.NetworkProcedure))
                        {
                            case DataElements.NetworkProcedure.CONNECT:
                                try
                                {
                                    // Host is expected as "address:port"; for example,
                                    // "terminal:4000" gives the address "terminal" and port 4000.
                                    // Text without a colon makes hostfields[1] throw, and a
                                    // non-numeric port throws explicitly; both end in the catch
                                    // below as an ECR_JOBFAILED ConnectResponse.
                                    string[] hostfields = ((string)Message.Get(DataElements.Field.Host)).Split(':');
                                    int port;
                                    int timeout = (int)Message.Get(DataElements.Field.Timeout);
                                    if (int.TryParse(hostfields[1], out port))
                                        Connect(hostfields[0], port, timeout);
                                    else
                                        throw new Exception("Unable to parse ipaddress and port in connect message");
                                }
                                catch (Exception ex)
                                {
                                    // Connect catches its own errors, so this path mainly reports
                                    // a request whose Host or Timeout could not be read.
                                    _App.Log("NetworkEndPoint.NetworkCommunication CONNECT: " + ex.Message.ToString());
                                    ECRMessage ResponseMessage = new ECRMessage(_ProtocolVersion);
                                    ResponseMessage.Set(DataElements.Field.Result,
                                       new ECRData((int)ECRData.Encoding.iso8859_1, (int)Transaction.Result.ECR_JOBFAILED));
                                    Send(Transaction.Types.ConnectResponse, ResponseMessage);
                                }
                                break;

                            case DataElements.NetworkProcedure.DISCONNECT:
                                try
                                {
                                    Disconnect();
                                }
                                catch (Exception ex)
                                {
                                    _App.Log("NetworkEndPoint.NetworkCommunication DISCONNECT: " + ex.Message.ToString());
                                    ECRMessage ResponseMessage = new ECRMessage(_ProtocolVersion);
                                    ResponseMessage.Set(DataElements.Field.Result,
                                       new ECRData((int)ECRData.Encoding.iso8859_1, (int)Transaction.Result.ECR_TIMEOUT));
                                    Send(Transaction.Types.DisconnectResponse, ResponseMessage);
                                }
                                break;

                            case DataElements.NetworkProcedure.SEND:
                                try
                                {
                                    int timeout = (int)Message.Get(DataElements.Field.Timeout);
                                    // The values from Get are cast directly, so a missing or
                                    // differently typed Timeout or Data lands in the catch below
                                    // as ECR_JOBFAILED before any bytes are sent.
                                    byte[] OutData = (byte[])Message.Get(DataElements.Field.Data);
                                    Send(OutData, timeout);
                                }
                                catch (Exception ex)
                                {
                                    _App.Log("NetworkEndPoint.NetworkCommunication SEND: " + ex.Message.ToString());
                                    ECRMessage ResponseMessage = new ECRMessage(_ProtocolVersion);
                                    ResponseMessage.Set(DataElements.Field.Result,
                                       new ECRData((int)ECRData.Encoding.iso8859_1, (int)Transaction.Result.ECR_JOBFAILED));
                                    Send(Transaction.Types.SendResponse, ResponseMessage);
                                }
                                break;

                            case DataElements.NetworkProcedure.RECEIVE:
                                try
                                {
                                    int timeout = (int)Message.Get(DataElements.Field.Timeout);
                                    int maxlength = (int)Message.Get(DataElements.Field.MaxLength);
                                    Receive(timeout, maxlength);
                                }
                                catch (Exception ex)
                                {
                                    _App.Log("NetworkEndPoint.NetworkCommunication RECEIVE: " + ex.Message.ToString());
                                    ECRMessage ResponseMessage = new ECRMessage(_ProtocolVersion);
                                    ResponseMessage.Set(DataElements.Field.Result,
                                       new ECRData((int)ECRData.Encoding.iso8859_1, (int)Transaction.Result.ECR_JOBFAILED));
                                    Send(Transaction.Types.ReceiveResponse, ResponseMessage);
                                }
                                break;
                        }
                    }
                    else
                        System.Threading.Thread.Sleep(20);
                }
                catch (Exception ex)
                {
                    // Only failures outside the per-case handlers land here, such as Dequeue, the
                    // NetworkProcedure cast or a send thrown from an inner catch. Rethrowing ends
                    // the worker thread, and with it all further processing of the queue.
                    _App.Log("NetworkEndPoint.NetworkCommunication: " + ex.Message.ToString());
                    throw;
                }
            }
        }
        /// <summary>
        /// Maps the receive outcome to a Result code. Received bytes give OK plus the bytes as
        /// binary Data. An empty buffer or a false return gives ECR_RECEIVE_ERROR. An exception
        /// gives ECR_COMMUNICATION_ERROR.
        /// </summary>
        private void Receive(int TimeOut, int MaxLength)
        {
            byte[] receivedData;
            ECRMessage ReceiveResponseMessage;
            try
            {
                ReceiveResponseMessage = new ECRMessage(_ProtocolVersion);

                if (Conn.ReceiveMessage(out receivedData, TimeOut, MaxLength))
                {
                    // A true return with zero bytes still counts as an error, so an OK response
                    // always carries non-empty Data.
                    if (receivedData.Length > 0)
                    {
                        ReceiveResponseMessage.Set(DataElements.Field.Result, new ECRData((int)ECRData.Encoding.iso8859_1, (int)Transaction.Result.OK));
                        ReceiveResponseMessage.Set(DataElements.Field.Data, new ECRData((int)ECRData.Encoding.binary, receivedData));
                    }
                    else
                    {
                        ReceiveResponseMessage.Set(DataElements.Field.Result,
                           new ECRData((int)ECRData.Encoding.iso8859_1, (int)Transaction.Result.ECR_RECEIVE_ERROR));
                    }
                }
                else
                {
                    ReceiveResponseMessage.Set(DataElements.Field.Result,
                       new ECRData((int)ECRData.Encoding.iso8859_1, (int)Transaction.Result.ECR_RECEIVE_ERROR));
                }

                Send(Transaction.Types.ReceiveResponse, ReceiveResponseMessage);
            }

            catch (Exception ex)
            {
                _App.Log("NetworkEndPoint.Receive: " + ex.Message.ToString());
                ReceiveResponseMessage = new ECRMessage(_ProtocolVersion);
                // something went wrong
                ReceiveResponseMessage.Set(DataElements.Field.Result,
                   new ECRData((int)ECRData.Encoding.iso8859_1, (int)Transaction.Result.ECR_COMMUNICATION_ERROR));
                Send(Transaction.Types.ReceiveResponse, ReceiveResponseMessage);
            }
        }
        /// <summary>
        /// Only this method checks the timeout: zero or a negative value skips the send and answers
        /// ECR_WRONG_MESSAGE_FORMAT, while Receive passes its timeout on unchecked. OK is set only
        /// after SendMessage returns, so a throw there becomes ECR_COMMUNICATION_ERROR instead.
        /// </summary>
        private void Send(byte[] Data, int Timeout)
        {
            ECRMessage ResponseMessage;
            try
            {
                ResponseMessage = new ECRMessage(_ProtocolVersion);
                if (Timeout > 0)
                {
                    Conn.SendMessage(Data, Timeout);
                    ResponseMessage.Set(DataElements.Field.Result, new ECRData((int)ECRData.Encoding.iso8859_1, (int)Transaction.Result.OK));

                }
                else
                {
                    _App.Log("NetworkEndPoint.Send: Bad Timeout value");
                    ResponseMessage.Set(DataElements.Field.Result,
                       new ECRData((int)ECRData.Encoding.iso8859_1, (int)Transaction.Result.ECR_WRONG_MESSAGE_FORMAT));
                }
                Send(Transaction.Types.SendResponse, ResponseMessage);
            }
            catch (Exception ex)
            {
                _App.Log("NetworkEndPoint.Send: " + ex.Message.ToString());
                ResponseMessage = new ECRMessage(_ProtocolVersion);
                ResponseMessage.Set(DataElements.Field.Result,
                   new ECRData((int)ECRData.Encoding.iso8859_1, (int)Transaction.Result.ECR_COMMUNICATION_ERROR));
                Send(Transaction.Types.SendResponse, ResponseMessage);
            }
        }
        /// <summary>
        /// Each CONNECT builds a new client and stores it in Conn, so later SEND and RECEIVE jobs
        /// use the most recent one. A false return from InitConnection maps to ECR_CONNECTION_ERROR
        /// and true to OK, while an exception maps to ECR_COMMUNICATION_ERROR.
        /// </summary>
        private void Connect(string IpAddress, int Port, int TimeOut)
        {
            int ConnectError;
            ECRMessage ConnectResponseMessage;
            try
            {
                Conn = new ConEthernetClient(_App, IpAddress, Port);

                Conn.ConnectionTimeout = TimeOut;
                ConnectError = (Conn.InitConnection() == false ? (int)Transaction.Result.ECR_CONNECTION_ERROR : (int)Transaction.Result.OK);
                ConnectResponseMessage = new ECRMessage(_ProtocolVersion);

                ConnectResponseMessage.Set(DataElements.Field.Result, new ECRData((int)ECRData.Encoding.iso8859_1, (int)ConnectError));
                Send(Transaction.Types.ConnectResponse, ConnectResponseMessage);
            }
            catch (Exception ex)
            {
                _App.Log("NetworkEndPoint.Connect: " + ex.Message.ToString());
                ConnectResponseMessage = new ECRMessage(_ProtocolVersion);
                ConnectResponseMessage.Set(DataElements.Field.Result,
                   new ECRData((int)ECRData.Encoding.iso8859_1, (int)Transaction.Result.ECR_COMMUNICATION_ERROR));
                Send(Transaction.Types.ConnectResponse, ConnectResponseMessage);
            }
        }
        /// <summary>
        /// Reports OK even when Conn is null because no CONNECT has run. Conn still refers to the
        /// closed client afterwards, so a later SEND or RECEIVE reaches that closed object instead
        /// of a null reference.
        /// </summary>
        private void Disconnect()
        {
            ECRMessage DisconnectResponseMessage;
            try
            {
                if (Conn != null)
                    Conn.Close();

                DisconnectResponseMessage = new ECRMessage(_ProtocolVersion);
                DisconnectResponseMessage.Set(DataElements.Field.Result, new ECRData((int)ECRData.Encoding.iso8859_1, (int)Transaction.Result.OK));
                Send(Transaction.Types.DisconnectResponse, DisconnectResponseMessage);
            }
            catch (Exception ex)
            {
                _App.Log("NetworkEndPoint.Disconnect: " + ex.Message.ToString());
                DisconnectResponseMessage = new ECRMessage(_ProtocolVersion);
                DisconnectResponseMessage.Set(DataElements.Field.Result,
                   new ECRData((int)ECRData.Encoding.iso8859_1, (int)Transaction.Result.ECR_COMMUNICATION_ERROR));
                Send(Transaction.Types.DisconnectResponse, DisconnectResponseMessage);
            }
        }
        /// <summary>
        /// Stamps the response type just before delivery; exceptions pass up unchanged to the
        /// caller.
        /// </summary>
        private void Send(Transaction.Types MessageType, ECRMessage ResponseMessage)
        {
            try
            {
                ResponseMessage.Type = MessageType;
                SendMessage(ResponseMessage);
            }
            catch (Exception)
            {
                throw;
            }
        }
        private void SendMessage(ECRMessage Msg)
        {
            // A message whose Message field is set is not delivered at all; any other message goes
            // to the internet endpoint as the bytes returned by Build().
            if (Msg.Get(DataElements.Field.Message) == null)
            {
                _App.SendMessage(Msg.Build(), DataElements.TargetEndpoints.EndpointInternet);
            }
        }
        public void Dispose()
        {
            // Disconnect runs first, so Dispose itself sends a DisconnectResponse; clearing
            // Operation afterwards lets the worker exit after its current pass.
            Disconnect();
            Operation = false;
        }
        internal void EnqueueMessage(DataElements.NetworkProcedure Procedure, ECRMessage Message)
        {
            // Writes the procedure into the caller's own object. If the same message is queued
            // twice with different procedures, both queue entries share the later procedure.
            Message.Set(DataElements.Field.NetworkProcedure, Procedure);

            lock (MessageQueue)
            {
                MessageQueue.Enqueue(Message);
            }
        }
        private ECRMessage Dequeue()
        {
            // The worker calls this only after seeing Count > 0. It is the queue's sole consumer,
            // so the queue cannot have been emptied in between.
            lock (MessageQueue)
            {
                return MessageQueue.Dequeue();
            }
        }
    }
}
