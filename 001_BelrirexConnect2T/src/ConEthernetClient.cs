using System.Net;
using System.Net.Sockets;
using System;

namespace Belrirex.Connect2T
{
    /// <summary>
    /// Class for handling ethernet connections
    /// </summary>
    internal class ConEthernetClient : IConnection
    {
        /// <summary>
        /// Stream for reading and writing the configured socket 
        /// </summary>
        NetworkStream ServerStream;
        
        /// <summary>
        /// Port to open
        /// </summary>
        private int _Port;

        /// <summary>
        /// Ip address to host to open
        /// </summary>
        private string _IP = string.Empty;

        /// <summary>
        /// Init the Ip address
        /// </summary>
        public string IP
        {
            set { _IP = value; }
        }

        /// <summary>
        /// Init the Port
        /// </summary>
        public int Port
        {
            set { _Port = value; }
        }

        /// <summary>
        /// Connection timeout
        /// </summary>
        private int _ConnectionTimeout = 5000;

        /// <summary>
        /// Connection timeout
        /// </summary>
        public int ConnectionTimeout
        {
            set { _ConnectionTimeout = value; }
        }

        private LinkLayerApp _LinkLayerApp;

        /// <summary>
        /// Constructor for class
        /// </summary>
        /// <param name="linkLayerApp">LinkLayerApp object</param>
        /// <param name="IpAddress">Ip address to open</param>
        /// <param name="Port">Port to open</param>
        public ConEthernetClient(LinkLayerApp linkLayerApp, String IpAddress, int Port)
        {
            _LinkLayerApp = linkLayerApp;
            _IP = IpAddress;
            _Port = Port;
        }

        /// <summary>
        /// Initializes the hardware
        /// </summary>
        /// <returns>True if connection is successfull</returns>
        public bool InitConnection()
        {
            return Open();
        }

        /// <summary>
        /// Opens a connection
        /// </summary>
        /// <returns>True if connection opens successfully</returns>
        public bool Open()
        {
            try
            {
                // Passing true makes the stream own the socket, so closing the stream also closes
                // the socket.
                ServerStream = new System.Net.Sockets.NetworkStream(Connect(_ConnectionTimeout), true);
                if (ServerStream == null)
                    return false;

                return true;
            }
            catch (System.Exception ex)
            {
                _LinkLayerApp.Logger.Log("Failed to connect to peer: " + ex.Message.ToString());
                return false;
            }
        }

        /// <summary>
        /// Closes the connection
        /// </summary>
        public void Close()
        {
            try
            {
                if(ServerStream != null)
                    ServerStream.Close();
            }
            catch (System.Exception)
            {
            }
        }

        /// <summary>
        /// Checks if bytes are availible
        /// </summary>
        /// <returns>True if bytes are availible</returns>
        public Boolean DataAvailable()
        {
            try
            {
                // If Open never succeeded, ServerStream is null; the exception is caught here and
                // reported as no data.
                return ServerStream.DataAvailable;
            }
            catch (System.Exception ex)
            {
                _LinkLayerApp.Logger.Log("Failed to connect to peer: " + ex.Message.ToString());
                return false;
            }
        }

        /// <summary>
        /// Reads one byte from the hardware
        /// </summary>
        /// <param name="data">Data read</param>
        /// <returns>True if successfull</returns>
        public bool ReadByte(ref byte data)
        {
            bool returnValue = true;
            try
            {
                // ReadByte returns -1 at end of stream, which is reported as a failure.
                int value = ServerStream.ReadByte();
                if (value < 0)
                    return false;
                data = (byte)value;
            }
            catch (System.TimeoutException te)
            {
                _LinkLayerApp.Logger.Log("Read timeout while reading data! " + te.Message);
                returnValue = false;
            }
            catch (System.Exception e)
            {
                _LinkLayerApp.Logger.Log("Unable to read data! " + e.Message);
                returnValue = false;
            }
            return returnValue;
        }

        /// <summary>
        /// Sends a message
        /// </summary>
        /// /// <param name="Msg">Message to send</param>
        /// Message
        public void SendMessage(Byte[] Msg)
        {
            try
            {
                ServerStream.Write(Msg, 0, Msg.Length);
            }
            catch (System.Exception)
            {
                throw;
            }
        }

        /// <summary>
        /// Sends a message using async
        /// </summary>
        /// <param name="Msg">Message to send</param>
        /// <param name="Timeout">Timeout</param>
        public void SendMessage(Byte[] Msg, int Timeout)
        {
            try
            {
                var result = ServerStream.BeginWrite(Msg, 0, Msg.Length, null, null);
                // The wait result is ignored, so after a timeout EndWrite still blocks until the
                // write finishes or fails.
                result.AsyncWaitHandle.WaitOne(Timeout);
                ServerStream.EndWrite(result);
            }
            catch (System.Exception)
            {
                throw;
            }
        }

        /// <summary>
        /// Reads the bytes that are available
        /// </summary>
        /// <param name="Message">Bytes read</param>
        /// <param name="Timeout">Timeout</param>
        /// <param name="MaxLength">MaxLength of response</param>
        /// <returns>True if successfull</returns>
        public Boolean ReceiveMessage(out Byte[] Message, int Timeout, int MaxLength)
        {
            try
            {
                ServerStream.ReadTimeout = Timeout;
                Byte[] tempbuffer = new Byte[MaxLength];
                // A single Read returns whatever has arrived, up to MaxLength, which may be only
                // part of a message; an IOException, which includes a read timeout, gives false
                // with Message set to null.
                int noBytesRead = ServerStream.Read(tempbuffer, 0, tempbuffer.Length); //Reads all the queued bytes
                Message = new Byte[noBytesRead];
                for (int counter = 0; counter < noBytesRead; counter++)
                    Message[counter] = tempbuffer[counter];

                return true;
            }
            catch (System.IO.IOException)
            {
                Message = null;
                return false;
            }
            catch (System.Exception)
            {
                throw;
            }
        }

        /// <summary>
        /// Connect to an ethernet pointof sale device
        /// </summary>
        /// <param name="timeout">Timeout</param>
        /// <returns>Socket object</returns>
        private Socket Connect(int timeout)
        {

            Socket mSocket = null;
            try
            {
                mSocket = new Socket(AddressFamily.InterNetwork, SocketType.Stream, ProtocolType.Tcp);
                // With linger on for 1 second, closing waits up to one second to send unsent data
                // before the socket is reset.
                mSocket.SetSocketOption(SocketOptionLevel.Socket, SocketOptionName.Linger, new LingerOption(true, 1));

                mSocket.Bind(new IPEndPoint(IPAddress.Any, 0));

                // The connect is asynchronous so the wait below can limit it to the timeout;
                // errors from EndConnect are ignored and show up only as Connected being false.
                mSocket.BeginConnect(_IP, _Port, ar =>
                {
                    try
                    {
                        mSocket.EndConnect(ar);
                    }
                    catch
                    {
                    }
                }, null).AsyncWaitHandle.WaitOne(timeout, true);

                if (!mSocket.Connected)
                {
                    throw new Exception(_IP + ":" + _Port + " Connection timeout.");
                }

                return mSocket;
            }
            catch
            {
                // A socket that failed to connect is closed before the exception goes back to
                // Open, which logs it and returns false.
                try
                {
                    if (mSocket != null) mSocket.Close();
                }
                catch
                {
                }
                throw;
            }
        }
    }
}
