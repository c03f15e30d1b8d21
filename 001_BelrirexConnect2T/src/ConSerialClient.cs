/*
 * Talks to a device over a serial port named "COM" plus the stored number, at 8 data bits, no
 * parity and one stop bit, with a 1200 ms write timeout, logging through the LinkLayerApp's
 * logger. InitConnection must run first because it creates the port that Open, SendMessage and
 * ReadByte use. Writes and single-byte reads share one mutex so they do not interleave across
 * threads.
 */
using System;
using System.IO.Ports;
using System.Threading;

namespace Belrirex.Connect2T
{
	class ConSerialClient : IConnection
	{
		private SerialPort _SerialPort;
		private byte _ComPort;
		private int _Baudrate;
		private Mutex _Lock = new Mutex();
		private LinkLayerApp _LinkLayerApp;

		public ConSerialClient(LinkLayerApp linkLayerApp, byte ComPort, int Baudrate)
		{
			_ComPort = ComPort;
			_Baudrate = Baudrate;
			_LinkLayerApp = linkLayerApp;
		}
		public bool InitConnection()
		{
			_SerialPort = new SerialPort("COM" + this._ComPort, _Baudrate, Parity.None, 8, StopBits.One);
			_SerialPort.WriteTimeout = 1200;
			return this.Open();
		}
		public void Close()
		{
			if (_SerialPort == null)
			{
				return;
			}
			_LinkLayerApp.Logger.Log("Comport closed.");
			if (_SerialPort.IsOpen)
				_SerialPort.Close();
		}
		public bool Open()
		{
			try
			{
				if (_SerialPort.IsOpen)
					_SerialPort.Close();
				_SerialPort.Open();
			}
			catch (Exception e)
			{
				_LinkLayerApp.Logger.Log("Couldn't open comport: COM : " + _ComPort);
				_LinkLayerApp.Logger.Log("Exception: " + e.Message);
				return false;
			}
			_LinkLayerApp.Logger.Log("Serial COM port opened");
			return true;
		}
		public bool DataAvailable()
		{
			try
			{
				if (_SerialPort != null)
				{
					if (_SerialPort.BytesToRead > 0)
						return true;
				}
			}
			catch (Exception e)
			{
				// A failure reading BytesToRead is treated as a lost port: a reopen is attempted,
				// its errors are swallowed, and no data is reported.
				try { Open(); }
				catch { }
				_LinkLayerApp.Logger.Log("Unable to get available bytes! " + e.Message);
				return false;
			}
			return false;
		}
		public void SendMessage(byte[] data)
		{
			_Lock.WaitOne();
			try
			{
				_SerialPort.Write(data, 0, data.Length);
			}
			finally { _Lock.ReleaseMutex(); }
		}
		public bool ReadByte(ref byte dataByte)
		{
			_Lock.WaitOne();
			bool Result = true;
			try
			{
				byte[] ReadBuffer = new byte[1];
				// Read returns the number of bytes copied; zero yields false and leaves dataByte
				// unchanged.
				if (_SerialPort.Read(ReadBuffer, 0, 1) == 0)
					Result = false;
				else
					dataByte = ReadBuffer[0];
			}
			finally { _Lock.ReleaseMutex(); }
			return Result;
		}
	}
}
