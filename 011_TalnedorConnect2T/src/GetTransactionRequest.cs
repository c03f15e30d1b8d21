/*
 * Asks for an earlier transaction to be looked up. That transaction is identified by its original
 * internal or external reference, both validated as strings. Print, dialog, receipt, echo and key
 * options pass through the same validation before ValidateAndSet writes them into the message.
 */
namespace Talnedor.Connect2T
{
    public class GetTransactionRequest : Transaction
    {
        public GetTransactionRequest()
        {
            _Type = Types.GetTransactionRequest;      
        }

        public bool? PrintReceipt
        {
            get { return _PrintReceipt; }
            set { _PrintReceipt = value; } 
        }

        /// <summary>
        /// Sent as OriginalInternalReference only when non-null and accepted by ValidateString for
        /// the current protocol version.
        /// </summary>
        public string OriginalInternalReference 
        {
            get { return _OriginalInternalReference; }
            set { _OriginalInternalReference = value; }
        }

        public string OriginalExternalReference 
        {
            get { return _OriginalExternalReference; }
            set { _OriginalExternalReference = value; }
        }

        public char? EnableDialog
        {
            get{ return _EnableDialog; }
            set { _EnableDialog = value; }        
        }

        public string ReceiptData
        {
            get { return _ReceiptData; }
            set { _ReceiptData = value; }
        }

        public string EchoData
        {
            get { return _EchoData; }
            set { _EchoData = value; }
        }

        public string Key
        {
            get { return _Key; }
            set { _Key = value; }
        }
    }
}
