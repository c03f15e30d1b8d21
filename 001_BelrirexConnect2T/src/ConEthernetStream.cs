/*
 * Holds one NetworkStream at a time over an accepted socket. Reads and availability checks log
 * failures and return false, while writes let exceptions reach the caller.
 */
using System;
using System.Net.Sockets;

namespace Belrirex.Connect2T
{
	/// <summary>
	/// Simple Wrapper around the message stream
	/// </summary>
	internal class ConEthernetStream
	{
		private NetworkStream _Stream;
		private readonly C2TLog _Logger;

		public ConEthernetStream(C2TLog Logger)
		{
			_Logger = Logger;
		}

		public void Open(Socket Socket)
		{
			// ownsSocket is true, so disposing the stream also closes the socket. Open does not
			// close an earlier stream, which is why ConEthernetServer calls Close first.
			_Stream = new NetworkStream(Socket, true);
		}

		public void Close()
		{
			try
			{
				_Stream?.Dispose();
				_Stream = null;
			}
			catch (Exception ex)
			{
				_Logger.Log("Error while closing stream (ignoring): " + ex.Message);
			}
		}

		public bool DataAvailable()
		{
			try
			{
				return _Stream.DataAvailable;
			}
			catch (Exception ex)
			{
				_Logger.Log("Unable to read data! " + ex.Message);
			}

			return false;
		}

		public bool ReadByte(out byte Data)
		{
			try
			{
				var Res = _Stream.ReadByte();
				// NetworkStream.ReadByte returns -1 at end of stream, which falls through to the
				// logged "End of stream" and a false result with Data 0.
				if (Res >= 0)
				{
					Data = (byte)Res;
					return true;
				}
				_Logger.Log("End of stream!");
			}
			catch (TimeoutException ex)
			{
				_Logger.Log("Read timeout while reading data! " + ex.Message);
			}
			catch (Exception ex)
			{
				_Logger.Log("Unable to read data! " + ex.Message);
			}

			Data = 0;
			return false;
		}

		public void SendMessage(byte[] Msg)
		{
			try
			{
				_Stream.Write(Msg, 0, Msg.Length);
			}
			catch (Exception)
			{
				throw;
			}
		}
	}
}
