using System;

namespace Talnedor.Connect2T
{
    /// <summary>
    /// Only the message type is required; the optional fields are left out when null.
    /// </summary>
    public class TransactionListRequest : Transaction
    {
        /// <summary>
        /// Constructor, just specifies the type of message, as this is the only mendatory parameter...
        /// </summary>
        public TransactionListRequest()
        {
            _Type = Transaction.Types.TransactionListRequest;
        }

        //////////// OPTIONAL FIELDS BELOW ////////////
        /// <summary>
        /// Optional freetext.
        /// </summary>
        public string EchoData
        {
            get { return _EchoData; }
            set { _EchoData = value; }
        }
        /// <summary>
        /// Optional. Specifies if print receipt shall be sent 
        /// </summary>
        public Nullable<bool> PrintReceipt
        {
            // Null omits the field, leaving the terminal's own default.
            get { return _PrintReceipt; }
            set { _PrintReceipt = value; }
        }
        /// <summary>
        /// Optional. Specifies if and how dialogs shall be managed. 
        /// 	A (Automatic): An automatic dialog response will be sent
        /// 	R (ResponseFlag): The Dialog fields specified below are valid, hence a dialog may be requested  
        /// </summary>
        public Nullable<char> EnableDialog
        {
            // Expected values are 'A' or 'R' as listed above; null omits the field.
            get { return _EnableDialog; }
            set { _EnableDialog = value; }
        }
    }
}
