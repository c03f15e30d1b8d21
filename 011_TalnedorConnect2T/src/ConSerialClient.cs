/*
 * Carries bytes over a serial port named "COM" plus the port number, using no parity, 8 data bits
 * and one stop bit. InitConnection must run first, because it creates the port that Open,
 * SendMessage and ReadByte use. Close and DataAvailable check for a missing port, but SendMessage
 * and ReadByte do not. Open failures are logged through the LinkLayerApp and reported as false
 * instead of being thrown. A mutex makes writes and single-byte reads take turns across threads.
 */
using System;
using System.IO.Ports;

namespace Talnedor.Connect2T
{
    class ConSerialClient : IConnection
    {
        private byte _ComPort;
        private int _Baudrate;
        private LinkLayerApp _LinkLayerApp;
        private SerialPort _SerialPort = null;
        private System.Threading.Mutex _Lock = new System.Threading.Mutex();

        public ConSerialClient(LinkLayerApp linkLayerApp, byte ComPort, int Baudrate)
        {
            _ComPort = ComPort;
            _Baudrate = Baudrate;
            _LinkLayerApp = linkLayerApp;
        }

        public bool InitConnection()
        {
            // A port number of 3 gives the name "COM3".
            _SerialPort = new SerialPort("COM" + _ComPort, _Baudrate, System.IO.Ports.Parity.None, 8, StopBits.One);
            return this.Open();
        }

        public void Close()
        {
            if (_SerialPort != null)
            {
                _LinkLayerApp.Log("Comport closed.");

                if(_SerialPort.IsOpen)
                    _SerialPort.Close();
            }
        }

        public bool Open()
        {
            try
            {
                // SerialPort.Open throws if the port is already open, so an open port is closed
                // first; calling Open again then resets the port.
                if (_SerialPort.IsOpen)
                    _SerialPort.Close();

                _SerialPort.Open();
            }
            catch (Exception ex)
            {
                _LinkLayerApp.Log("Couldn't open comport: COM : " + _ComPort);
                _LinkLayerApp.Log("Exception: " + ex.Message);
                return false;
            }

            _LinkLayerApp.Log("Serial COM port opened");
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
                    else
                        return false;
                }
                else
                    return false;
            }
            catch (Exception ex)
            {
                // If BytesToRead fails, the port is reopened. Any error from that reopen is
                // swallowed, and the call reports no data.
                try
                {
                    Open();
                }
                catch {}
                _LinkLayerApp.Log("Unable to get available bytes! " + ex.Message);
                return false;
            }
        }

        public void SendMessage(byte[] data)
        {
            // WaitOne blocks until no other thread holds the mutex. The finally block always
            // releases it, even when Write throws.
            _Lock.WaitOne();
            try
            {
                _SerialPort.Write(data, 0, data.Length);
            }
            finally
            {
                _Lock.ReleaseMutex();
            }
        }

        public bool ReadByte(ref byte dataByte)
        {
            _Lock.WaitOne();
            byte[] b;
            int length = 1;
            int offset = 0;
            bool blnMessageRead = true;

            b = new byte[length];

            try
            {
                // Read blocks until at least one byte arrives or the port's ReadTimeout passes, in
                // which case a TimeoutException goes to the caller after the mutex is released.
                // When the result is false, dataByte keeps its old value.
                if (_SerialPort.Read(b, offset, length) == 0)
                    blnMessageRead = false;
                else
                    dataByte = b[0];
            }
            finally
            {
                _Lock.ReleaseMutex();
            }
            return blnMessageRead;
        }
    }
}
