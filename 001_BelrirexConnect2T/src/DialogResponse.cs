namespace Belrirex.Connect2T
{
	/// <summary>
	/// Dialog Response
	/// </summary>
	//*********************************************************************************************
	public class DialogResponse : Transaction
	//*********************************************************************************************
	{
		//*********************************************************************************************
		/// <summary>
		/// Create a new instance of a Dialog Response
		/// </summary>
		public DialogResponse()
		//*********************************************************************************************
		{
			// _Type selects which message type this response is built as.
			_Type = Transaction.Types.DialogResponse;
		}

		public int? Result
		{
			get { return _Result; }
			set { _Result = value; }
		}

		/// <summary>
		/// Transaction result data as a JSON string
		/// </summary>
		public string DialogResult
		{
			// DialogResult holds a JSON string rather than typed fields.
			get { return _DialogResult; }
			set { _DialogResult = value; }
		}

		public string EchoData
		{
			get { return _EchoData; }
			set { _EchoData = value; }
		}
	}
}
