/*
 * Accepts one incoming TCP connection on a local endpoint and passes bytes through a
 * ConEthernetStream. Open starts the listener with a backlog of 1, polls for up to the accept
 * timeout (25 seconds by default) and attaches the first accepted socket to the stream. After
 * that, each ReadByte first checks for a newly pending client; if one is waiting, the old stream
 * is closed and replaced, so the most recent client is always the one in use. Every accepted
 * connection raises Connected with the remote address and port.
 */
using System;
using System.Net;
using System.Net.Sockets;
using System.Threading;

namespace Belrirex.Connect2T
{
	/// <summary>
	/// TCP Ethernet connection as a server
	/// </summary>
	internal class ConEthernetServer : IConnection
	{
		private readonly C2TLog _Logger;
		/// <summary>
		/// Passed to TcpListener.Start, so at most one connection waits in the queue between
		/// accepts.
		/// </summary>
		private readonly int _BacklogLength = 1;

		private readonly TcpListener _Listener;
		private readonly TimeSpan _AcceptTimeout;
		private readonly ConEthernetStream _Stream;

		internal event Connection.ConnectedCallback Connected;

		/// <summary>
		/// Creates a new instance
		/// </summary>
		/// <param name="Endpoint">Endpoint to listen to</param>
		/// <param name="AcceptTimeout">Timeout for the connection setup</param>
		public ConEthernetServer(C2TLog Logger, IPEndPoint Endpoint, TimeSpan? AcceptTimeout, Connection.ConnectedCallback ConnectedCallback)
		{
			_Logger = Logger;
			_Listener = new TcpListener(Endpoint);
			// Set before Start so the listener can bind to an address that a recently closed
			// socket still holds.
			_Listener.Server.SetSocketOption(SocketOptionLevel.Socket, SocketOptionName.ReuseAddress, true);

			_Stream = new ConEthernetStream(Logger);

			// A null timeout falls back to 25 seconds.
			_AcceptTimeout = (AcceptTimeout != null) ? AcceptTimeout.Value : TimeSpan.FromSeconds(25);

			Connected = ConnectedCallback;
		}

		public bool InitConnection()
		{
			return Open();
		}

		/// <summary>
		/// Listen to connections and waits (with timeout) for a single incoming connection - which is then the stream used.
		/// </summary>
		public bool Open()
		{
			// Start runs on every Open; Close stops the listener again.
			_Listener.Start(_BacklogLength);
			_Logger.Log("Listening for connections to " + _Listener.LocalEndpoint.ToString());

			var socket = WaitAcceptConnection(_AcceptTimeout);
			if (socket != null)
			{
				_Logger.Log("Connection accepted from " + socket.RemoteEndPoint.ToString());
				_Stream.Open(socket);
				return true;
			}
			else
			{
				return false;
			}
		}

		public void Close()
		{
			_Listener.Stop();
			_Stream.Close();
		}

		public bool DataAvailable()
		{
			return _Stream.DataAvailable();
		}

		public void SendMessage(byte[] Msg)
		{
			_Stream.SendMessage(Msg);
		}

		public bool ReadByte(ref byte Data)
		{
			//Check new connection
			var socket = CheckAcceptConnection();
			if (socket != null)
			{
				_Logger.Log("New connection accepted from " + socket.RemoteEndPoint.ToString());
				_Stream.Close();
				_Stream.Open(socket);
			}

			return _Stream.ReadByte(out Data);
		}

		private Socket WaitAcceptConnection(TimeSpan Timeout)
		{
			try
			{
				// Polls in 100 ms steps, so 25 seconds gives at most 250 checks; 150 ms gives two
				// sleeps (150, then 50) before the loop ends. Any exception, such as from a
				// stopped listener, is swallowed and reported as null.
				while (Timeout.TotalMilliseconds > 0)
				{
					if (_Listener.Pending())
					{
						var Result = _Listener.AcceptSocket();
						var ep = (IPEndPoint)Result.RemoteEndPoint;
						Connected?.Invoke(new IPEndPoint(ep.Address, ep.Port));
						return Result;
					}

					Thread.Sleep(100);
					Timeout -= TimeSpan.FromMilliseconds(100);
				}
			}
			catch { }

			return null;
		}

		private Socket CheckAcceptConnection()
		{
			try
			{
				// Pending does not block, so ReadByte only pays for an accept when a client is
				// actually waiting.
				if (_Listener.Pending())
				{
					var Result = _Listener.AcceptSocket();
					var ep = (IPEndPoint)Result.RemoteEndPoint;
					Connected?.Invoke(new IPEndPoint(ep.Address, ep.Port));
					return Result;
				}
			}
			catch { }
			
			return null;
		}
	}
}
