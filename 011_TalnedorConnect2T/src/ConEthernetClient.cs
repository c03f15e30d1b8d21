/*
 * Carries the byte-level link to the terminal over TCP. Open (or InitConnection) connects and
 * wraps the result in one NetworkStream, and every later read, write and availability call goes
 * through that stream. The address, port and timeout given by the constructor or setters are read
 * only when a connection is made, so changes take effect on the next Open. Failures while
 * connecting, reading or polling are logged through LinkLayerApp and turned into false, while
 * write errors are rethrown to the caller. Close ends the stream and, through it, the socket.
 */
using System;
using System.Net;
using System.Net.Sockets;
using System.IO.Ports;

namespace Talnedor.Connect2T
{
    /// <summary>
    /// This class is the Ethernet Connection object, which connects to the PDQ
    /// </summary>
    internal class ConEthernetClient : IConnection
    {
        /// <summary>
        /// Set only by InitConnection(TcpClient); the Open path connects through its own Socket
        /// instead.
        /// </summary>
        private TcpClient _TcpClient;
        private LinkLayerApp _LinkLayerApp;
        /// <summary>
        /// The one stream all I/O methods use; it is null until a connect succeeds, and each I/O
        /// method relies on it being set.
        /// </summary>
        private NetworkStream ServerStream = null;

        private string _IP = string.Empty;
        /// <summary>
        /// IP address
        /// </summary>
        public string IP { set { _IP = value; } }
        
        private int _Port = 0;
        /// <summary>
        /// Port number
        /// </summary>
        public int Port { set { _Port = value; } }
        
        /// <summary>
        /// The default of 5000 ms bounds how long Open waits for the TCP handshake to finish.
        /// </summary>
        private int _ConnectionTimeout = 5000;
        /// <summary>
        /// Connection timeout in milliseconds
        /// </summary>
        public int ConnectionTimeout { set { _ConnectionTimeout = value; } }

        /// <summary>
        /// Connection object constructor
        /// </summary>
        /// <param name="linkLayerApp">Requester</param>
        /// <param name="IpAddress">Connection IP address</param>
        /// <param name="Port">Connection port number</param>
        public ConEthernetClient(LinkLayerApp linkLayerApp, string IpAddress, int Port)
        {
            _LinkLayerApp = linkLayerApp;
            _IP = IpAddress;
            _Port = Port;
        }

        /// <summary>
        /// Connect to the device
        /// </summary>
        /// <param name="tcpClient"></param>
        /// <returns>True if Connection established</returns>
        internal bool InitConnection(TcpClient tcpClient)
        {
            // The caller supplies the TcpClient; this path connects synchronously and does not
            // apply _ConnectionTimeout.
            _TcpClient = tcpClient;
            
            // Get a client stream for reading and writing.
            try
            {
                _TcpClient.Connect(_IP, _Port);
                ServerStream = _TcpClient.GetStream();
                return true;
            }
            catch (Exception exp)
            {
                _LinkLayerApp.Log("Failed to connect to peer: " + exp.Message.ToString() );
                return false;
            }
        }

        public bool InitConnection()
        {
            return Open();
        }
        public bool Open()
        {
            try
            {
                // Passing true makes the stream own the socket from Connect, so closing
                // ServerStream also closes that socket.
                ServerStream = new NetworkStream(Connect(this._ConnectionTimeout),true);
                if (ServerStream == null) return false;
                return true;
            }
            catch (Exception exp)
            {
                _LinkLayerApp.Log("Failed to connect to peer: " + exp.Message.ToString());
                return false;
            }
        }

        public void Close()
        {
            try
            {
                // Errors are swallowed, including when no connection was ever opened and
                // ServerStream is still null.
                ServerStream.Close();
            }
            catch (Exception)
            {
            }
        }

        public bool DataAvailable()
        {
            try
            {
                // Polls without blocking; a closed or never-opened stream ends in the catch and
                // reads as no data.
                return ServerStream.DataAvailable;
            }
            catch (Exception exp)
            {
                _LinkLayerApp.Log("Failed to connect to peer: " + exp.Message.ToString());
                return false;
            }
        }

        public bool ReadByte(ref byte data)
        {
            bool status=true;
            try
            {
                // ReadByte returns -1 at end of stream, which is reported as a failed read.
                int value = ServerStream.ReadByte();
                if (value < 0)
                {
                    _LinkLayerApp.Log("Unable to read data! Connection closed by peer.");
                    status = false;
                }
                else
                {
                    data = (byte)value;
                }
            }
            catch (TimeoutException exp)
            {
                // On every failure path the caller's data byte is left unchanged and only the
                // false result signals the failure.
                _LinkLayerApp.Log("Read timeout while reading data! " +exp.Message);
                status = false;
            }
            catch (Exception exp)
            {
                _LinkLayerApp.Log("Unable to read data! " + exp.Message);
                status = false;
            }
            return status;
        }

        public void SendMessage(byte[] Msg)
        {
            try
            {
                // Write the msg to the stream.
                ServerStream.Write(Msg, 0, Msg.Length);
            }
            catch (Exception)
            {
                throw;
            }
        }

        public void SendMessage(byte[] Msg, int Timeout)
        {
            try
            {
                // Write the msg to the stream.
                IAsyncResult test = ServerStream.BeginWrite(Msg, 0, Msg.Length,null,null);
                // Waits up to Timeout milliseconds; EndWrite then completes the write and rethrows
                // any error it raised.
                test.AsyncWaitHandle.WaitOne(Timeout);
                
                // Wait for finish
                ServerStream.EndWrite(test);
            }
            catch (Exception)
            {
                throw;
            }
        }
        public bool ReceiveMessage(out byte[] Message, int Timeout, int MaxLength)
        {
            try
            {
                // A read that runs past Timeout raises IOException, which is returned as false
                // with a null Message.
                ServerStream.ReadTimeout = Timeout;
                Byte[] bytes = new Byte[MaxLength];
                // Returns at most MaxLength bytes of whatever has arrived; a result of 0 means the
                // peer closed the connection, giving an empty Message and true.
                int length = ServerStream.Read(bytes, 0, bytes.Length);
                // Trims the buffer to the received length, e.g. MaxLength 1024 with 17 bytes
                // arrived gives a 17-byte Message.
                Message = new byte[length];
                for (int i = 0; i < length; i++)
                {
                    Message[i] = bytes[i];
                }
                return true;
            }
            catch (System.IO.IOException)
            {                
                Message = null;
                return false;
            }
            catch (Exception)
            {
                throw;
            }
        }


        
        private Socket Connect(int timeout)
        {
            Socket s = null;

            try
            {
                s = new Socket(AddressFamily.InterNetwork, SocketType.Stream, ProtocolType.Tcp);
                // Linger on with 1 second: when closed, the socket waits up to one second to send
                // any remaining data.
                s.SetSocketOption(SocketOptionLevel.Socket, SocketOptionName.Linger, new LingerOption(true, 1));
                // Binds to any local address and to a port chosen by the system (port 0).
                s.Bind(new IPEndPoint(IPAddress.Any, 0));

                // The callback ends the connect attempt and swallows its failure; whether it
                // worked is judged afterwards through Connected.
                s.BeginConnect(_IP, _Port,
                    delegate(IAsyncResult ar)
                    {
                        try
                        {
                            s.EndConnect(ar);
                        }
                        catch
                        {
                        }
                    },null ).AsyncWaitHandle.WaitOne(timeout, true);

                // Reached when the handshake failed or did not finish within the timeout; the
                // message names the target address and port.
                if (!s.Connected)
                    throw new Exception(_IP + ":" + _Port + " Connection timeout.");

                return s;
            }
            catch
            {
                // Closes the half-made socket before rethrowing, so a failed attempt does not
                // leave it open.
                try
                {
                    if (s != null) s.Close();
                }
                catch
                {
                }
                throw;
            }
        }
    }
}
