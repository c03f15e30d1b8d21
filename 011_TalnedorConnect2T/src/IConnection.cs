namespace Talnedor.Connect2T
{
  /// <summary>
  /// Internal, so only this assembly can implement or use it; Open and ReadByte report success as a
  /// bool.
  /// </summary>
  internal interface IConnection
  {
    bool Open(); // opens a connection
    void Close(); // closes a connection
    bool DataAvailable(); // checks if any data is available
    void SendMessage(byte[] data); // sends a byte array over the connection
    bool ReadByte(ref byte data); // reads a byte from the connection and stores it in the referenced byte
    bool InitConnection(); //Initialize the connection if needs to be done repeatedly
  }
}
