/*
 * Two connection roles; Client is the default value, zero.
 */
namespace Belrirex.Connect2T
{

  public enum TcpConnectionMode
  {
    Client,
    Server
  }
}
