namespace Belrirex.Connect2T
{
	/// <summary>
	/// Bonus Request
	/// </summary>
	//*********************************************************************************************
	public class BonusRequest : Transaction
	//*********************************************************************************************
	{
		//*********************************************************************************************
		/// <summary>
		/// Create a new instance of a Bonus request
		/// </summary>
		public BonusRequest()
		//*********************************************************************************************
		{
			// _Type selects which message type this request is built as.
			_Type = Transaction.Types.BonusRequest;
		}

		/// <summary>
		/// Must be set to cardholder language requested (ISO 639-1).
		/// </summary>
		public string CardholderLanguage
		{
			get { return _CardholderLanguage; }
			set { _CardholderLanguage = value; }
		}

		/// <summary>
		/// Set to merchant language (ISO 639-1) or from terminal settings.
		/// </summary>
		public string MerchantLanguage
		{
			get { return _MerchantLanguage; }
			set { _MerchantLanguage = value; }
		}

		/// <summary>
		/// Transaction currency code to a three-character alpha ISO 4217 format.
		/// Set to merchant currency code if mot set!
		/// </summary>
		public string CurrencyCode
		{
			get { return _CurrencyCode; }
			set { _CurrencyCode = value; }
		}

		/// <summary>
		/// Primary transaction amount. The number of decimal point shall be defined by the NoOfDecimals configuration parameter.
		/// </summary>
		public int? BaseAmount
		{
			// BaseAmount is in minor units. For example, with NoOfDecimals = 2, a value of 1250
			// means 12.50.
			get { return _BaseAmount; }
			set { _BaseAmount = value; }
		}

		public char? EnableDialog
		{
			get { return _EnableDialog; }
			set { _EnableDialog = value; }
		}
		
		/// <summary>
		/// CardInsertionTimeout
		/// </summary>
		public int? CardInsertionTimeout
		{
			get { return _CardInsertionTimeout; }
			set { _CardInsertionTimeout = value; }
		}
		
		public string EchoData
		{
			get { return _EchoData; }
			set { _EchoData = value; }
		}

		/// <summary>
		/// If the config parameter 1546-DialogSupport = Yes and SalesLocationId is missing in the question data then the terminal will present a list of Sales Locations. 
		/// The list of sales locations is provided by back end system
		/// </summary>
		public string SalesLocationID
		{
			get { return _SalesLocationID; }
			set { _SalesLocationID = value; }
		}

		/// <summary>
		/// If present, disables or enables external networking.
		/// If not present terminal check its capabilities and config to determine if external transactions are possible.
		/// </summary>
		public bool? EnableExternalNetworking
		{
			get { return _EnableExternalNetworking; }
			set { _EnableExternalNetworking = value; }
		}
	}
}
