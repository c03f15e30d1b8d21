using System;

namespace Talnedor.Connect2T
{
    /// <summary>
    /// Only the message type is required; every other field is optional and left null when unset.
    /// </summary>
    public class SoftwareUpdateRequest : Transaction
    {
        /// <summary>
        /// Constructor, just specifies the type of message, as this is the only out parameter...
        /// </summary>
        public SoftwareUpdateRequest()
        {
            // The type decides how the request is encoded and which response type it expects.
            _Type = Transaction.Types.SoftwareUpdateRequest;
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
        /// Optional. Specifies if external networking shall be enabled during the software update.
        /// </summary>
        public Nullable<bool> EnableExternalNetworking
        {
            // Null means the field is left out of the request.
            get { return _EnableExternalNetworking; }
            set { _EnableExternalNetworking = value; }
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
