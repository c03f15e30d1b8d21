namespace Belrirex.Connect2T
{
	/// <summary>
	/// Receipt Response Transaction
	/// </summary>
	//*********************************************************************************************
	public class ReceiptResponse : Transaction
	//*********************************************************************************************
	{
		//*********************************************************************************************
		/// <summary>
		/// Create a new instance of a Receipt Response
		/// </summary>
		public ReceiptResponse()
		//*********************************************************************************************
		{
			// This response is sent from the register side and carries only a result value.
			_Type = Transaction.Types.ReceiptResponse;
		}

		public int? Result
		{
			get { return _Result; }
			set { _Result = value; }
		}
	}
}
