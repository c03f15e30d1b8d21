/*
 * Runs outbound network connections on behalf of the ECR link. Callers enqueue messages tagged
 * with a network procedure, and a background thread polls the queue every 20 ms and handles one
 * message at a time, in order. CONNECT opens a ConEthernetClient to a "host:port" string, SEND and
 * RECEIVE use that client with a timeout, and DISCONNECT closes it. Each procedure answers with a
 * response of the matching type that carries a Result field, built with the output sequence number
 * of the internet endpoint and sent through the link layer. The thread runs until Operation is
 * cleared, which Dispose does after disconnecting.
 */
using System.Collections.Generic;
using System.Threading;

namespace Belrirex.Connect2T
{
	//*************************************************************************************************
	/// <summary>
	/// Create a class to handle a connection to a external server.
	/// The connection thread shall run parallel with the main thread and
	/// shall be in control of setup, close and supervision of the connection.
	/// </summary>
	//*************************************************************************************************
	internal class NetworkEndPoint : System.IDisposable
	{
		private LinkLayerApp _App;
		/// <summary>
		/// Null until the first CONNECT and replaced by each later one. A SEND with a positive
		/// timeout, or a RECEIVE, issued before any CONNECT fails inside Send or Receive and is
		/// answered with result 300.
		/// </summary>
		private ConEthernetClient Conn;
		/// <summary>
		/// Shared between callers of EnqueueMessage and the supervision thread; every enqueue and
		/// dequeue takes a lock on it.
		/// </summary>
		private Queue<ECRMessage> MessageQueue;
		private string _ProtocolVersion;
		/// <summary>
		/// Loop flag for the supervision thread, read on each pass.
		/// </summary>
		internal bool Operation = true;

		/// <summary>
		/// Net work end point
		/// </summary>
		/// <param name="App">Link layer application</param>
		/// <param name="ProtocolVersion">Protocol version</param>
		//*************************************************************************************************
		public NetworkEndPoint(LinkLayerApp App, string ProtocolVersion)
		//*************************************************************************************************
		{
			try
			{
				MessageQueue = new Queue<ECRMessage>();

				_App = App;
				_ProtocolVersion = ProtocolVersion;

				//Start thread
				Thread NetworkSupervision = new Thread(new ParameterizedThreadStart(NetworkCommunication))
				{
					Name = "NetworkStateThread",
					IsBackground = true
				};
				NetworkSupervision.Start();
			}
			catch (System.Exception Ex)
			{
				_App.Logger.Log("NetworkEndPoint: " + Ex.Message.ToString());
				throw;
			}
		}

		//*************************************************************************************************
		/// <summary>
		/// Thread to hanlde network communication
		/// </summary>
		private void NetworkCommunication(object obj)
		//*************************************************************************************************
		{
			while (Operation)
			{
				try
				{
					// Dequeue is only called from this thread, so a nonzero count means the
					// dequeue has an item to return.
					if (MessageQueue.Count > 0)
					{
						ECRMessage RecvMsg = Dequeue();
						// A procedure value that matches no case is dropped without any response.
						switch ((DataElements.NetworkProcedure)RecvMsg.Get(DataElements.Field.NetworkProcedure))
						{
							case DataElements.NetworkProcedure.CONNECT:
								{
									try
									{
										string[] IPParam = ((string)RecvMsg.Get(DataElements.Field.Host)).Split(':');
										int Timeout = (int)RecvMsg.Get(DataElements.Field.Timeout);
										int Port;

										if (int.TryParse(IPParam[1], out Port))
										{
											Connect(IPParam[0], Port, Timeout);
										}
										else
										{
											throw new System.Exception("Unable to parse ipaddress and port in connect message");
										}
									}
									catch (System.Exception Ex)
									{
										_App.Logger.Log("NetworkEndPoint.NetworkCommunication CONNECT: " + Ex.Message.ToString());
										// Only failures that happen before Connect land here;
										// Connect sends its own responses.
										ECRMessage Msg = new ECRMessage(_ProtocolVersion, _App.Logger);
										Msg.Set(DataElements.Field.Result, new ECRData(1, 105));
										Send(Transaction.Types.ConnectResponse, Msg);
									}
									break;
								}

							case DataElements.NetworkProcedure.DISCONNECT:
								{
									try
									{
										// Disconnect sends its own result; this catch only sees
										// exceptions that escape it, such as a failure while
										// sending that response.
										Disconnect();
									}
									catch (System.Exception Ex)
									{
										_App.Logger.Log("NetworkEndPoint.NetworkCommunication DISCONNECT: " + Ex.Message.ToString());
										ECRMessage Msg = new ECRMessage(_ProtocolVersion, _App.Logger);
										Msg.Set(DataElements.Field.Result, new ECRData(1, 100));
										Send(Transaction.Types.DisconnectResponse, Msg);
									}
									break;
								}

							case DataElements.NetworkProcedure.SEND:
								{
									try
									{
										// Missing or wrongly typed Timeout or Data fields make
										// these casts throw, which is answered with result 105.
										int TimeOut = (int)RecvMsg.Get(DataElements.Field.Timeout);
										byte[] Data = (byte[])RecvMsg.Get(DataElements.Field.Data);
										Send(Data, TimeOut);
									}
									catch (System.Exception Ex)
									{
										_App.Logger.Log("NetworkEndPoint.NetworkCommunication SEND: " + Ex.Message.ToString());
										ECRMessage Msg = new ECRMessage(_ProtocolVersion, _App.Logger);
										Msg.Set(DataElements.Field.Result, new ECRData(1, 105));
										Send(Transaction.Types.SendResponse, Msg);
									}
									break;
								}

							case DataElements.NetworkProcedure.RECEIVE:
								{
									try
									{
										// The same applies here to Timeout and MaxLength: a failed
										// cast is answered with result 105 before any read is
										// attempted.
										int TimeOut = (int)RecvMsg.Get(DataElements.Field.Timeout);
										int MaxLength = (int)RecvMsg.Get(DataElements.Field.MaxLength);

										Receive(TimeOut, MaxLength);
									}
									catch (System.Exception Ex)
									{
										_App.Logger.Log("NetworkEndPoint.NetworkCommunication RECEIVE: " + Ex.Message.ToString());
										ECRMessage Msg = new ECRMessage(_ProtocolVersion, _App.Logger);
										Msg.Set(DataElements.Field.Result, new ECRData(1, 105));
										Send(Transaction.Types.ReceiveResponse, Msg);
									}
									break;
								}
						}
					}
					else
					{
						System.Threading.Thread.Sleep(20);
					}
				}
				catch (System.Exception Ex)
				{
					_App.Logger.Log("NetworkEndPoint.NetworkCommunication: " + Ex.Message.ToString());
					throw;
				}
			}
		}

		//*************************************************************************************************
		/// <summary>
		/// Receive data from the external connection
		/// </summary>
		private void Receive(int TimeOut, int MaxLength)
		//*************************************************************************************************
		{
			try
			{
				//Blocking call
				byte[] Data;

				ECRMessage ResponseMsg = new ECRMessage(_ProtocolVersion, _App.Logger);

				// Blocks in ReceiveMessage for up to TimeOut. Non-empty data gives result 0 with
				// the bytes attached; empty data or a false return gives 301; an exception gives
				// 300.
				if (Conn.ReceiveMessage(out Data, TimeOut, MaxLength))
				{
					if (Data.Length > 0)
					{
						ResponseMsg.Set(DataElements.Field.Result, new ECRData(1, 0));
						// The received bytes are tagged with the ByteArray element type so the
						// message builder encodes them as raw data.
						ResponseMsg.Set(DataElements.Field.Data, new ECRData((byte)DataElements.Types.ByteArray, Data));
						Send(Transaction.Types.ReceiveResponse, ResponseMsg);
						return;
					}
					else
					{
						ResponseMsg.Set(DataElements.Field.Result, new ECRData(1, 301));
						Send(Transaction.Types.ReceiveResponse, ResponseMsg);
						return;
					}
				}
				else
				{
					ResponseMsg.Set(DataElements.Field.Result, new ECRData(1, 301));
					Send(Transaction.Types.ReceiveResponse, ResponseMsg);
					return;
				}
			}
			catch (System.Exception Ex)
			{
				_App.Logger.Log("NetworkEndPoint.Receive: " + Ex.Message.ToString());
				ECRMessage Msg = new ECRMessage(_ProtocolVersion, _App.Logger);
				Msg.Set(DataElements.Field.Result, new ECRData(1, 300));
				Send(Transaction.Types.ReceiveResponse, Msg);
			}
		}

		//*************************************************************************************************
		/// <summary>
		/// Send data over network
		/// </summary>
		/// <param name="Data"></param>
		private void Send(byte[] Data, int Timeout)
		//*************************************************************************************************
		{
			try
			{
				ECRMessage Response = new ECRMessage(_ProtocolVersion, _App.Logger);
				// Only a positive timeout reaches the connection; 0 or a negative value is
				// answered with result 207 without sending anything.
				if (Timeout > 0)
				{
					Conn.SendMessage(Data, Timeout);
					Response.Set(DataElements.Field.Result, new ECRData(1, 0));
				}
				else
				{
					_App.Logger.Log("NetworkEndPoint.Send: Bad Timeout value");
					Response.Set(DataElements.Field.Result, new ECRData(1, 207));
				}
				Send(Transaction.Types.SendResponse, Response);
			}
			catch (System.Exception Ex)
			{
				_App.Logger.Log("NetworkEndPoint.Send: " + Ex.Message.ToString());
				ECRMessage Msg = new ECRMessage(_ProtocolVersion, _App.Logger);
				Msg.Set(DataElements.Field.Result, new ECRData(1, 300));
				Send(Transaction.Types.SendResponse, Msg);
			}
		}

		//*************************************************************************************************
		/// <summary>
		/// Connect to the external server
		/// </summary>
		private void Connect(string IpAddress, int Port, int TimeOut)
		//*************************************************************************************************
		{
			try
			{
				// Each CONNECT builds a new client and sets its timeout before InitConnection.
				// Result 0 means connected, 301 means InitConnection returned false, and 300 means
				// it threw.
				Conn = new ConEthernetClient(_App, IpAddress, Port);
				Conn.ConnectionTimeout = TimeOut;
				int Res = Conn.InitConnection() ? 0 : 301;
				ECRMessage Msg = new ECRMessage(_ProtocolVersion, _App.Logger);
				Msg.Set(DataElements.Field.Result, new ECRData(1, Res));
				Send(Transaction.Types.ConnectResponse, Msg);
			}
			catch (System.Exception Ex)
			{
				_App.Logger.Log("NetworkEndPoint.Connect: " + Ex.Message.ToString());
				ECRMessage Msg = new ECRMessage(_ProtocolVersion, _App.Logger);
				Msg.Set(DataElements.Field.Result, new ECRData(1, 300));
				Send(Transaction.Types.ConnectResponse, Msg);
			}
		}

		//*************************************************************************************************
		/// <summary>
		/// Close external connection
		/// </summary>
		private void Disconnect()
		//*************************************************************************************************
		{
			try
			{
				// The null check lets a DISCONNECT before any CONNECT still answer with result 0.
				if (Conn != null)
				{
					Conn.Close();
				}
				ECRMessage Msg = new ECRMessage(_ProtocolVersion, _App.Logger);
				Msg.Set(DataElements.Field.Result, new ECRData(1, 0));
				Send(Transaction.Types.DisconnectResponse, Msg);
			}
			catch (System.Exception Ex)
			{
				_App.Logger.Log("NetworkEndPoint.Disconnect: " + Ex.Message.ToString());
				ECRMessage Msg = new ECRMessage(_ProtocolVersion, _App.Logger);
				Msg.Set(DataElements.Field.Result, new ECRData(1, 300));
				Send(Transaction.Types.DisconnectResponse, Msg);
			}
		}

		//*************************************************************************************************
		/// <summary>
		/// Send message to ECR
		/// </summary>
		private void Send(Transaction.Types MessageType, ECRMessage ResponseMessage)
		//*************************************************************************************************
		{
			try
			{
				// Every response in this class goes through here; the type is set on the message
				// before it is built.
				ResponseMessage.Type = MessageType;
				SendMessage(ResponseMessage);
			}
			catch (System.Exception)
			{
				throw;
			}
		}

		//*************************************************************************************************
		private void SendMessage(ECRMessage Msg)
		//*************************************************************************************************
		{
			// A message that already holds a Message field is skipped silently, with nothing sent.
			if (Msg.Get(DataElements.Field.Message) == null)
			{
				// Builds the frame with the internet endpoint's current output sequence number and
				// sends it to that same endpoint.
				_App.SendMessage(Msg.Build(_App.GetSequenceNumbers(DataElements.TargetEndpoints.EndpointInternet).OutputSeqNr),
					DataElements.TargetEndpoints.EndpointInternet);
			}
		}

		public void Dispose()
		{
			// Runs before the flag is cleared, so disposal sends a DisconnectResponse; the loop
			// then stops after its current pass.
			Disconnect();
			Operation = false;
		}

		internal void EnqueueMessage(DataElements.NetworkProcedure Procedure, ECRMessage Message)
		{
			// The procedure is stamped onto the caller's message before queueing, so the thread
			// can switch on it; this write happens outside the lock.
			Message.Set(DataElements.Field.NetworkProcedure, Procedure);
			lock (MessageQueue)
			{
				MessageQueue.Enqueue(Message);
			}
		}

		private ECRMessage Dequeue()
		{
			lock (MessageQueue)
			{
				return MessageQueue.Dequeue();
			}
		}
	}
}
