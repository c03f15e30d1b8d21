/*
 * Holds an initialize request. Besides the message type, it carries only echo data, the dialog
 * option and the external-networking flag.
 */
namespace Talnedor.Connect2T
{
    public class InitializeRequest : Transaction
    {
        public InitializeRequest()
        {
            _Type = Types.InitializeRequest;
        }

        public string EchoData
        {
            get { return _EchoData; }
            set { _EchoData = value; }
        }

        public char? EnableDialog
        {
            get { return _EnableDialog; }
            set { _EnableDialog = value; }
        }

        /// <summary>
        /// ValidateAndSet sends this flag as TYPE_LOGIC without validation. A non-null value by
        /// itself makes ValidateAndSet return true.
        /// </summary>
        public bool? EnableExternalNetworking
        {
            get { return _EnableExternalNetworking; }
            set { _EnableExternalNetworking = value; }
        }
    }
}
