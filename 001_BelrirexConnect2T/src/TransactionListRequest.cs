/*
 * Builds a transaction-list request: the constructor sets the inherited _Type to
 * Types.TransactionListRequest, and each property stores its value verbatim in an inherited field.
 */
namespace Belrirex.Connect2T
{
  public class TransactionListRequest : Transaction
  {
    public TransactionListRequest()
    {
      _Type = Types.TransactionListRequest;
    }

    public string EchoData
    {
      set { _EchoData = value; }
      get { return _EchoData; }
    }

    public bool? PrintReceipt
    {
      set { _PrintReceipt = value; }
      get { return _PrintReceipt; }
    }

    /// <summary>
    /// Typed char?, not bool, so it holds one character or null.
    /// </summary>
    public char? EnableDialog
    {
      set { _EnableDialog = value; }
      get { return _EnableDialog; }
    }

    public bool? SendReceipt
    {
      set { _SendReceipt = value; }
      get { return _SendReceipt; }
    }

    public string SalesLocationID
    {
      set { _SalesLocationID = value; }
      get { return _SalesLocationID; }
    }
  }
}
