namespace Belrirex.Connect2T
{
	/// <summary>
	/// Restart Request Transaction - Request the terminal to do a complete reboot.
	/// </summary>
	//*********************************************************************************************
	public class RestartRequest : Transaction
	//*********************************************************************************************
	{
		//*********************************************************************************************
		/// <summary>
		/// Create a new instance of a RestartRequest
		/// </summary>
		public RestartRequest()
		//*********************************************************************************************
		{
			// A restart request carries no fields of its own; its type alone asks for the reboot.
			_Type = Transaction.Types.RestartRequest;
		}
	}
}
