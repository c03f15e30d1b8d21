using System.Linq;

namespace Belrirex.Connect2T
{
    /// <summary>
    /// Request a terminal to update its software.
    /// </summary>
    public class SoftwareUpdateRequest : Transaction
    {
        /// <summary>
        /// Request a terminal to update its software.
        /// </summary>
        public SoftwareUpdateRequest()
            : base()
		{
			// This type is what Connection.SendRequest writes into the outgoing message. The
			// matching response updates Connection.MaintenanceStatus.
			_Type = Types.SoftwareUpdateRequest;
        }

		/// <summary>
		/// Will be received in the EchoData field in the response message.
		/// </summary>
		public string EchoData
		{
			// Returned unchanged in the response's EchoData field, which is readable through
			// MessageReceivedArgs.GetData.
			set
			{
				_EchoData = value;
			}
			get
			{
				return _EchoData;
			}
		}

		/// <summary>
		/// Enable external networking during the whole transaction.
		/// </summary>
		public bool? EnableExternalNetworking
		{
			set
			{
				_EnableExternalNetworking = value;
			}
			get
			{
				return _EnableExternalNetworking;
			}
		}

		/// <summary>
		/// Enables or disables how the terminal shows responses from the underlying protocol.
		/// </summary>
		public char? EnableDialog
		{
			set
			{
				_EnableDialog = value;

			}
			get
			{
				return _EnableDialog;
			}

		}
	}
}
