using System.Collections.Generic;

namespace Belrirex.Connect2T
{
	/// <summary>
	/// Authorize Request Transaction
	/// </summary>
	//*********************************************************************************************
	public class AuthorizeRequest : Transaction
	//*********************************************************************************************
	{
		//*********************************************************************************************
		/// <summary>
		/// Create a new instance of a Authorize Request
		/// </summary>
		public AuthorizeRequest()
		//*********************************************************************************************
		{
			// _Type selects which message type this request is built as.
			_Type = Transaction.Types.AuthorizeRequest;
		}

		/// <summary>
		/// This element is used to signal that a two step transaction is wanted.
		/// Token value is returned in the Authoriza/BonusRequestResponse.
		/// </summary>
		public string Token
		{
			// Setting Token marks the request as the first step of a two-step transaction.
			get { return _Token; }
			set { _Token = value; }
		}

		/// <summary>
		/// Configuration parameter 192-ReceiptGeneration value take precedence.
		/// A merchant copy of receipt will be printed if yes.
		/// </summary>
		public bool? PrintReceipt
		{
			get { return _PrintReceipt; }
			set { _PrintReceipt = value; }
		}

		/// <summary>
		/// Transaction currency code to a three-character alpha ISO 4217 format.
		/// Set to merchant currency code if missing.
		/// </summary>
		public string CurrencyCode
		{
			get { return _CurrencyCode; }
			set { _CurrencyCode = value; }
		}

		/// <summary>
		/// Must be set to cardholder language requested (ISO 639-1) or from ECR settings.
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
		/// Optional,
		/// Merchant Id used during connect(). 
		/// </summary>
		public string MerchantId
		{
			get { return _MerchantId; }
			set { _MerchantId = value; }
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

		/// <summary>
		/// Cashier that processes transaction.
		/// </summary>
		public string CashierId
		{
			get { return _CashierId; }
			set { _CashierId = value; }
		}

		/// <summary>
		/// POS or cash register identification.
		/// </summary>
		public string RegisterId
		{
			get { return _RegisterId; }
			set { _RegisterId = value; }
		}

		/// <summary>
		/// Transaction reference. Used to update shopping card in Web Account Management applications.
		/// </summary>
		public string ExternalReference
		{
			get { return _ExternalReference; }
			set { _ExternalReference = value; }
		}

		/// <summary>
		/// N = No verification, U = PIN and/or signature, P = PIN, S = signature
		/// </summary>
		public char? VerificationOption
		{
			// VerificationOption takes one of the letters N, U, P or S.
			get { return _VerificationOption; }
			set { _VerificationOption = value; }
		}

		/// <summary>
		/// In transaction request - card issuer specific data.
		/// </summary>
		public List<StringMap> CustomData
		{
			get { return _CustomData; }
			set { _CustomData = value; }
		}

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

		public string ReceiptData
		{
			get { return _ReceiptData; }
			set { _ReceiptData = value; }
		}
		public char? EntryOption
		{
			get { return _EntryOption; }
			set { _EntryOption = value; }
		}

		public char? EnableDialog
		{
			get { return _EnableDialog; }
			set { _EnableDialog = value; }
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

		public bool? SendReceipt
		{
			get { return _SendReceipt; }
			set { _SendReceipt = value; }
		}

		/// <summary>
		/// If the config parameter 1546-DialogSupport = Yes and SalesLocationId is missing in the question data then the terminal will present a list of Sales Locations.
		/// The list of sales locations is provided by back end system.
		/// </summary>
		public string SalesLocationID
		{
			get { return _SalesLocationID; }
			set { _SalesLocationID = value; }
		}
	}
}
