using System.Collections.Generic;

namespace Belrirex.Connect2T
{
	/// <summary>
	/// Increment Request Transaction
	/// </summary>
	//*********************************************************************************************
	public class IncrementRequest : Transaction
	//*********************************************************************************************
	{
		//*********************************************************************************************
		/// <summary>
		/// Create a new instance of a Increment Request
		/// </summary>
		public IncrementRequest()
		//*********************************************************************************************
		{
			// _Type selects which message type this request is built as.
			_Type = Transaction.Types.IncrementRequest;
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
		/// Transaction currency code to a three-character alpha ISO 4217 format.
		/// Set to merchant currency code if missing.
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

		/// <summary>
		/// Transaction reference. Used to update shopping card in Web Account Management applications.
		/// </summary>
		public string ExternalReference 
		{
			get { return _ExternalReference; }
			set { _ExternalReference = value; }
		}

		/// <summary>
		/// In transaction request - card issuer specific data.
		/// </summary>
		public List<StringMap> CustomData
		{
			get { return _CustomData; }
			set { _CustomData = value; }
		}

        /// <summary>
        /// 'N' Never present Transaction Options dialog.
        /// 'A' Automatically create the Transaction Options dialog.
        /// 'M' (Manually) Only present Transaction Options if requested by terminal.
        /// 'Y' Present dialog - giving cashier the chance to select dialog.
        /// 'F' Show last dialog.
        /// </summary>
        public char? EnableDialog
		{
			get { return _EnableDialog; }
			set { _EnableDialog = value; }
		}
		
		/// <summary>
		/// Free string or FALSE.
		/// </summary>
		public string EchoData
		{
			get { return _EchoData; }
			set { _EchoData = value; }
		}

	    /// <summary>
	    /// Merchant Identification
	    /// </summary>
	    public string MerchantId
	    {
	        get { return _MerchantId; }
	        set { _MerchantId = value; }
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

        /// <summary>
        /// This element is used to signal that a transaction is a two step transaction.
        /// Different tokens have different lifetimes.
        /// If token id is empty it is supposed to be set up by the PWi before passing the command to the terminal.
        /// </summary>
        public string Token
        {
            // Token links this request to the earlier step of a two-step transaction.
            get { return _Token; }
            set { _Token = value; }
        }

        public bool? SendReceipt
        {
            get { return _SendReceipt; }
            set { _SendReceipt = value; }
        }
    }
}
