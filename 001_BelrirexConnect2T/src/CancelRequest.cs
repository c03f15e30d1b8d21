namespace Belrirex.Connect2T
{
	/// <summary>
	/// Cancel Request Transaction
	/// </summary>
	//*********************************************************************************************
	public class CancelRequest : Transaction
	//*********************************************************************************************
	{
		//*********************************************************************************************
		/// <summary>
		/// Create a new instance of a CancelRequest
		/// </summary>
		public CancelRequest()
		//*********************************************************************************************
		{
			// A cancel request carries no fields of its own; its type alone defines it.
			_Type = Transaction.Types.CancelRequest;
		}
	}
}
