using System;
using System.Collections.Generic;
using System.Linq;

namespace Talnedor.Connect2T
{
    /// <summary>
    /// Register-side logon request. The constructor fixes the message type, so callers only fill in
    /// the optional fields below.
    /// </summary>
    public class LogonRequest : Transaction
    {
        /// <summary>
        /// Each request type sets _Type once in its constructor. Nothing in these classes changes
        /// it later, so the class chosen decides the message kind.
        /// </summary>
        public LogonRequest()
        {
            _Type = Transaction.Types.LogonRequest;
        }

        /// <summary>
        /// Like every property in these classes, this reads and writes a backing field declared on
        /// Transaction. The request classes add no storage of their own.
        /// </summary>
        public string MerchantLanguage
        {
            get
            {
                return _MerchantLanguage;
            }
            set
            {
                this._MerchantLanguage = value;
            }
        }

        /// <summary>
        /// A null string leaves the field unset on this object. No length or character checks are
        /// made here.
        /// </summary>
        public string ExternalReference
        {
            get
            {
                return _ExternalReference;
            }
            set
            {
                this._ExternalReference = value;
            }
        }

        /// <summary>
        /// Will be returned in corresponding response message.
        /// </summary>
        public string EchoData
        {
            get
            {
                return _EchoData;
            }
            set
            {
                this._EchoData = value;
            }
        }

        /// <summary>
        /// Special dialog data. Providing this value will enable items specific to the type of dialog chosen. 
        /// For example, supplying DialogPort = ‘A’ will enable notification of swiping an Autonomy card at the pump in a synchronous Petrol unit.
        /// Available for POS Test Application V5.4.x and above and for Terminal Plus after 2013-10-01.
        /// </summary>
        public char? EnableDialog
        {
            get
            {
                return _EnableDialog;
            }
            set
            {
                this._EnableDialog = value;
            }
        }

        /// <summary>
        /// Indicates if the request may result in a call over an external network device, such as a GSM unit. 
        /// Set to false if transaction is limited to the Internet.
        /// </summary>
        public bool? EnableExternalNetworking
        {
            get
            {
                return _EnableExternalNetworking;
            }
            set
            {
                this._EnableExternalNetworking = value;
            }
        }

        /// <summary>
        /// Hash-Message Authentication Code (HMAC or HMAC signature)
        /// Required if HMAC_Key is mandatory. Available after 2015-05-01.
        /// </summary>
        public string Key
        {
            get
            {
                return _Key;
            }
            set
            {
                this._Key = value;
            }
        }
    }

    /// <summary>
    /// Asks the terminal to print caller-supplied receipt text. The type is fixed in the
    /// constructor.
    /// </summary>
    public class PrintRequest : Transaction
    {
        public PrintRequest()
        {
            _Type = Transaction.Types.PrintRequest;
        }

        /// <summary>
        /// Will be returned in corresponding response message. 
        /// Available due to screen lack of space on the POS Test Application.
        /// </summary>
        public string EchoData
        {
            get
            {
                return _EchoData;
            }
            set
            {
                this._EchoData = value;
            }
        }

        /// <summary>
        /// Required, receipt data.
        /// </summary>
        public string ReceiptData
        {
            get
            {
                return _ReceiptData;
            }
            set
            {
                this._ReceiptData = value;
            }
        }
    }

    /// <summary>
    /// Asks the terminal to read a card and return the requested data elements.
    /// </summary>
    public class ReadCardRequest : Transaction
    {
        public ReadCardRequest()
        {
            _Type = Transaction.Types.ReadCardRequest;
        }

        /// <summary>
        /// Card data elements the ECR is requesting. Info below:
        /// PAN: Card number
        /// CardholderName: Displayed name on card
        /// ErrorCorrectedTrack1: Track 1 data in magnetic stripe. The data is error corrected between the multiple readings of the magnetic stripe. 
        /// Usually all 3 tracks are read through 3 parallel heads at once, then two readings are made and the data is error corrected.
        /// </summary>
        public List<string> CardDataRequest
        {
            get
            {
                return _CardDataRequest;
            }
            set
            {
                this._CardDataRequest = value;
            }
        }

        /// <summary>
        /// Same meaning as EchoData on the other request types. The value is stored as given.
        /// </summary>
        public string EchoData
        {
            get
            {
                return _EchoData;
            }
            set
            {
                this._EchoData = value;
            }
        }

        /// <summary>
        /// Counted in tenths of a second on the other request types. For example, 300 gives 30
        /// seconds and 450 gives 45 seconds. No range is enforced here.
        /// </summary>
        public int? CardInsertionTimeout
        {
            get
            {
                return _CardInsertionTimeout;
            }
            set
            {
                this._CardInsertionTimeout = value;
            }
        }
    }

    /// <summary>
    /// Refund request. Its amount fields are in the lowest monetary unit, like those of
    /// SaleRequest.
    /// </summary>
    public class RefundRequest : Transaction
    {
        public RefundRequest()
        {
            _Type = Transaction.Types.RefundRequest;
        }

        /// <summary>
        /// Send “true” to indicate that the receipt needs to be printed
        /// </summary>
        public bool? PrintReceipt
        {
            get
            {
                return _PrintReceipt;
            }
            set
            {
                this._PrintReceipt = value;
            }
        }

        /// <summary>
        /// Stored as a free string. No format or length check is made.
        /// </summary>
        public string CurrencyCode
        {
            get
            {
                return _CurrencyCode;
            }
            set
            {
                this._CurrencyCode = value;
            }
        }

        public string CardholderLanguage
        {
            get
            {
                return _CardholderLanguage;
            }
            set
            {
                this._CardholderLanguage = value;
            }
        }

        public string MerchantLanguage
        {
            get
            {
                return _MerchantLanguage;
            }
            set
            {
                this._MerchantLanguage = value;
            }
        }

        /// <summary>
        /// The amount of money that is visible on the ECR for the customer. 
        /// Total amount to be refunded by the card will be 
        /// BaseAmount + VATAmount + ExtraAmount and will be printed on the customer and merchant receipt. 
        /// Entered in lowest monetary unit, meaning $10.99 is entered as 1099
        /// </summary>
        public int? BaseAmount
        {
            get
            {
                return _BaseAmount;
            }
            set
            {
                this._BaseAmount = value;
            }
        }

        /// <summary>
        /// Id of the cashier at the ECR
        /// </summary>
        public string CashierId
        {
            get
            {
                return _CashierId;
            }
            set
            {
                this._CashierId = value;
            }
        }

        /// <summary>
        /// Id of the POS Register
        /// </summary>
        public string RegisterId
        {
            get
            {
                return _RegisterId;
            }
            set
            {
                this._RegisterId = value;
            }
        }

        /// <summary>
        /// Externally generated reference for tracking purposes. 
        /// Will be propagated through the transaction flow and will be printed on the customer and the merchant receipt.
        /// </summary>
        public string ExternalReference
        {
            get
            {
                return _ExternalReference;
            }
            set
            {
                this._ExternalReference = value;
            }
        }

        /// <summary>
        /// Choose 'C' for online authorization, 'L' for low floor limit, 'X' for everything offline
        /// </summary>
        public char? AuthorizationOption
        {
            get
            {
                return _AuthorizationOption;
            }
            set
            {
                this._AuthorizationOption = value;
            }
        }

        /// <summary>
        /// Not required. You can send any custom data with this at your needs. Maximum length of the custom data object value is 40 characters
        /// When the transaction object is parsed into an response message this will be returned.
        /// </summary>
        public List<StringMap> CustomData
        {
            get
            {
                return _CustomData;
            }
            set
            {
                this._CustomData = value;
            }
        }

        /// <summary>
        /// Customer has 0.1 seconds times CardInsertionTimeout to insert the card before a timeout error is returned. 300 equals 30 seconds
        /// (Use same value on all transaction requests.)
        /// </summary>
        public int? CardInsertionTimeout
        {
            get
            {
                return _CardInsertionTimeout;
            }
            set
            {
                this._CardInsertionTimeout = value;
            }
        }

        /// <summary>
        /// Will be returned in corresponding response message.
        /// </summary>
        public string EchoData
        {
            get
            {
                return _EchoData;
            }
            set
            {
                this._EchoData = value;
            }
        }

        /// <summary>
        /// Merchant information to be printed on the customer and merchant receipt. 
        /// Can be either a Zebra XML script or a simple text string. Characters ‘!’ and ‘^’ are reserved for fonts and formatting and therefore not allowed.
        /// </summary>
        public string ReceiptData
        {
            get
            {
                return _ReceiptData;
            }
            set
            {
                this._ReceiptData = value;
            }
        }
        
        /// <summary>
        /// Character inserted in the MTI of the IPM refund message
        /// </summary>
        public char? EntryOption
        {
            get
            {
                return _EntryOption;
            }
            set
            {
                this._EntryOption = value;
            }
        }
        
        /// <summary>
        /// Bonus value, ’other amount’
        /// </summary>
        public int? Bonus
        {
            get
            {
                return _Bonus;
            }
            set
            {
                this._Bonus = value;
            }
        }
        
        /// <summary>
        /// Special dialog data. Providing this value will enable items specific to the type of dialog chosen. 
        /// For example, supplying DialogPort = ‘A’ will enable notification of swiping an Autonomy card at the pump in a synchronous Petrol unit.
        /// Available for POS Test Application V5.4.x and above and for Terminal Plus after 2013-10-01.
        /// </summary>
        public char? EnableDialog
        {
            get
            {
                return _EnableDialog;
            }
            set
            {
                this._EnableDialog = value;
            }
        }

        /// <summary>
        /// Indicates if the request may result in a call over an external network device, such as a GSM unit. 
        /// Set to false if transaction is limited to the Internet.
        /// </summary>
        public bool? EnableExternalNetworking
        {
            get
            {
                return _EnableExternalNetworking;
            }
            set
            {
                this._EnableExternalNetworking = value;
            }
        }

        /// <summary>
        /// Hash-Message Authentication Code (HMAC or HMAC signature)
        /// Required if HMAC_Key is mandatory. Available after 2015-05-01.
        /// </summary>
        public string Key
        {
            get
            {
                return _Key;
            }
            set
            {
                this._Key = value;
            }
        }
    }

    /// <summary>
    /// Release request for a transaction named by Token.
    /// </summary>
    public class ReleaseRequest : Transaction
    {
        public ReleaseRequest()
        {
            _Type = Transaction.Types.ReleaseRequest;
        }

        /// <summary>
        /// Send “true” to indicate that a receipt shall be printed.
        /// </summary>
        public bool? PrintReceipt
        {
            get
            {
                return _PrintReceipt;
            }
            set
            {
                this._PrintReceipt = value;
            }
        }

        public string CardholderLanguage
        {
            get
            {
                return _CardholderLanguage;
            }
            set
            {
                this._CardholderLanguage = value;
            }
        }

        public string MerchantLanguage
        {
            get
            {
                return _MerchantLanguage;
            }
            set
            {
                this._MerchantLanguage = value;
            }
        }

        /// <summary>
        /// Externally generated reference for tracking purposes. 
        /// Will be propagated through the transaction flow and will be printed on the customer and the merchant receipt.
        /// </summary>
        public string ExternalReference
        {
            get
            {
                return _ExternalReference;
            }
            set
            {
                this._ExternalReference = value;
            }
        }

        /// <summary>
        /// Reference string to identify the transaction
        /// </summary>
        public string Token
        {
            get
            {
                return _Token;
            }
            set
            {
                this._Token = value;
            }
        }

        /// <summary>
        /// Not required. You can send any custom data with this at your needs. 
        /// Maximum length of the custom data object value is 40 characters. 
        /// </summary>
        public List<StringMap> CustomData
        {
            get
            {
                return _CustomData;
            }
            set
            {
                this._CustomData = value;
            }
        }

        /// <summary>
        /// Special dialog data. Providing this value will enable items specific to the type of dialog chosen. 
        /// For example, supplying DialogPort = ‘A’ will enable notification of swiping an Autonomy card at the pump in a synchronous Petrol unit.
        /// Available for POS Test Application V5.4.x and above and for Terminal Plus after 2013-10-01.
        /// </summary>
        public char? EnableDialog
        {
            get
            {
                return _EnableDialog;
            }
            set
            {
                this._EnableDialog = value;
            }
        }

        /// <summary>
        /// Indicates if the request may result in a call over an external network device, such as a GSM unit. 
        /// Set to false if transaction is limited to the Internet.
        /// </summary>
        public bool? EnableExternalNetworking
        {
            get
            {
                return _EnableExternalNetworking;
            }
            set
            {
                this._EnableExternalNetworking = value;
            }
        }

        /// <summary>
        /// Merchant information to be printed on the customer and merchant receipt. 
        /// Can be either a Zebra XML script or a simple text string. 
        /// </summary>
        public string ReceiptData
        {
            get
            {
                return _ReceiptData;
            }
            set
            {
                this._ReceiptData = value;
            }
        }

        /// <summary>
        /// Will be returned in corresponding response message.
        /// </summary>
        public string EchoData
        {
            get
            {
                return _EchoData;
            }
            set
            {
                this._EchoData = value;
            }
        }

        /// <summary>
        /// Hash-Message Authentication Code (HMAC or HMAC signature)
        /// Required if HMAC_Key is mandatory. Available after 2015-05-01.
        /// </summary>
        public string Key
        {
            get
            {
                return _Key;
            }
            set
            {
                this._Key = value;
            }
        }
    }

    /// <summary>
    /// Reversal request. It refers back to an earlier transaction through the Original* references.
    /// </summary>
    public class ReversalRequest : Transaction
    {
        public ReversalRequest()
        {
            _Type = Transaction.Types.ReversalRequest;
        }

        /// <summary>
        /// Send “true” to indicate that a receipt shall be printed.
        /// </summary>
        public bool? PrintReceipt
        {
            get
            {
                return _PrintReceipt;
            }
            set
            {
                this._PrintReceipt = value;
            }
        }

        public string CardholderLanguage
        {
            get
            {
                return _CardholderLanguage;
            }
            set
            {
                this._CardholderLanguage = value;
            }
        }

        public string MerchantLanguage
        {
            get
            {
                return _MerchantLanguage;
            }
            set
            {
                this._MerchantLanguage = value;
            }
        }

        /// <summary>
        /// Externally generated reference for tracking purposes. 
        /// Will be propagated through the transaction flow and will be printed on the customer and the merchant receipt.
        /// </summary>
        public string ExternalReference
        {
            get
            {
                return _ExternalReference;
            }
            set
            {
                this._ExternalReference = value;
            }
        }

        /// <summary>
        /// Internally generated reference (from the Talnedor POS system) for tracking purposes. 
        /// Will be printed on the customer and the merchant receipt
        /// </summary>
        public string OriginalInternalReference
        {
            get
            {
                return _OriginalInternalReference;
            }
            set
            {
                this._OriginalInternalReference = value;
            }
        }

         /// <summary>
        /// Externally generated reference for tracking purposes. 
        /// Will be propagated through the transaction flow and will be printed on the customer and the merchant receipt.
        /// If the external reference is not sent in the token parameter this parameter MUST be set. If this is set the OriginalInternalReference variable will not be used.
        /// </summary>
        public string OriginalExternalReference
        {
            get
            {
                return _OriginalExternalReference;
            }
            set
            {
                this._OriginalExternalReference = value;
            }
        }

        /// <summary>
        /// Merchant information to be printed on the customer and merchant receipt. 
        /// Can be either a Zebra XML script or a simple text string. 
        /// </summary>
        public string ReceiptData
        {
            get
            {
                return _ReceiptData;
            }
            set
            {
                this._ReceiptData = value;
            }
        }

        /// <summary>
        /// Special dialog data. Providing this value will enable items specific to the type of dialog chosen. 
        /// For example, supplying DialogPort = ‘A’ will enable notification of swiping an Autonomy card at the pump in a synchronous Petrol unit.
        /// Available for POS Test Application V5.4.x and above and for Terminal Plus after 2013-10-01.
        /// </summary>
        public char? EnableDialog
        {
            get
            {
                return _EnableDialog;
            }
            set
            {
                this._EnableDialog = value;
            }
        }

        /// <summary>
        /// Indicates if the request may result in a call over an external network device, such as a GSM unit. 
        /// Set to false if transaction is limited to the Internet.
        /// </summary>
        public bool? EnableExternalNetworking
        {
            get
            {
                return _EnableExternalNetworking;
            }
            set
            {
                this._EnableExternalNetworking = value;
            }
        }

        /// <summary>
        /// Not required. You can send any custom data with this at your needs. 
        /// Maximum length of the custom data object value is 40 characters.
        /// </summary>
        public List<StringMap> CustomData
        {
            get
            {
                return _CustomData;
            }
            set
            {
                this._CustomData = value;
            }
        }

        /// <summary>
        /// Will be returned in corresponding response message.
        /// </summary>
        public string EchoData
        {
            get
            {
                return _EchoData;
            }
            set
            {
                this._EchoData = value;
            }
        }

        /// <summary>
        /// Hash-Message Authentication Code (HMAC or HMAC signature)
        /// Required if HMAC_Key is mandatory. Available after 2015-05-01.
        /// </summary>
        public string Key
        {
            get
            {
                return _Key;
            }
            set
            {
                this._Key = value;
            }
        }
    }

    /// <summary>
    /// Sale request. It carries the most fields, including the separate amount parts that add up to
    /// the charged total.
    /// </summary>
    public class SaleRequest : Transaction
    {
        public SaleRequest()
        {
            _Type = Transaction.Types.SaleRequest;
        }

        /// <summary>
        /// Send “true” to indicate that a receipt shall be printed.
        /// </summary>
        public bool? PrintReceipt
        {
            get
            {
                return _PrintReceipt;
            }
            set
            {
                this._PrintReceipt = value;
            }
        }

        public string CurrencyCode
        {
            get
            {
                return _CurrencyCode;
            }
            set
            {
                this._CurrencyCode = value;
            }
        }

        public string CardholderLanguage
        {
            get
            {
                return _CardholderLanguage;
            }
            set
            {
                this._CardholderLanguage = value;
            }
        }

        public string MerchantLanguage
        {
            get
            {
                return _MerchantLanguage;
            }
            set
            {
                this._MerchantLanguage = value;
            }
        }

        /// <summary>
        /// Only SaleRequest exposes MerchantId among these request types.
        /// </summary>
        public string MerchantId
        {
            get
            {
                return _MerchantId;
            }
            set
            {
                this._MerchantId = value;
            }
        }

        /// <summary>
        /// The amount of money that is visible on the ECR for the customer. 
        /// Total amount to be deducted by the card will be BaseAmount + VATAmount + ExtraAmount and will be printed on the customer and merchant receipt. 
        /// Entered in lowest monetary unit, meaning $10.99 is entered as 1099. 
        /// </summary>
        public int? BaseAmount
        {
            get
            {
                return _BaseAmount;
            }
            set
            {
                this._BaseAmount = value;
            }
        }

        /// <summary>
        /// C.a. 10% of the total purchase sum. 
        /// Note that this is not a surcharge on the BaseAmount. 
        /// This variable is for VAT sum for a separate invoice.
        /// </summary>
        public int? VATAmount
        {
            get
            {
                return _VATAmount;
            }
            set
            {
                this._VATAmount = value;
            }
        }

        /// <summary>
        /// Id of the cashier at the ECR
        /// </summary>
        public string CashierId
        {
            get
            {
                return _CashierId;
            }
            set
            {
                this._CashierId = value;
            }
        }

        /// <summary>
        /// Id of the POS Register
        /// </summary>
        public string RegisterId
        {
            get
            {
                return _RegisterId;
            }
            set
            {
                this._RegisterId = value;
            }
        }

        /// <summary>
        /// The amount of money which was requested by the customer. Not visible on the ECR display.
        /// Total amount to be deducted from the card will be BaseAmount + VATAmount + ExtraAmount and will be printed on the customer and merchant receipt. 
        /// Entered in lowest monetary unit, meaning $10.99 is entered as 1099
        /// </summary>
        public int? ExtraAmount
        {
            get
            {
                return _ExtraAmount;
            }
            set
            {
                this._ExtraAmount = value;
            }
        }

        /// <summary>
        /// Requested cashback amount. Not visible on the POS. Is not added to the sale amount but will be transferred in the IPM.
        /// </summary>
        public int? CashbackAmount
        {
            get
            {
                return _CashbackAmount;
            }
            set
            {
                this._CashbackAmount = value;
            }
        }

        /// <summary>
        /// Externally generated reference for tracking purposes. 
        /// Will be propagated through the transaction flow and will be printed on the customer and the merchant receipt.
        /// </summary>
        public string ExternalReference
        {
            get
            {
                return _ExternalReference;
            }
            set
            {
                this._ExternalReference = value;
            }
        }

        /// <summary>
        /// Consumer verification option. Choose from Signature only ('S'), PIN only ('P') or Both ('B'). To override the use of PIN (mandatory on most new cards)
        /// </summary>
        public char? VerificationOption
        {
            get
            {
                return _VerificationOption;
            }
            set
            {
                this._VerificationOption = value;
            }
        }

        /// <summary>
        /// Choose 'C' for online authorization, 'L' for low floor limit, 'X' for everything offline
        /// </summary>
        public char? AuthorizationOption
        {
            get
            {
                return _AuthorizationOption;
            }
            set
            {
                this._AuthorizationOption = value;
            }
        }

        /// <summary>
        /// If the merchant is not onboarded this must be set to true. All onboarded merchants must receive an onboarding notice to start processing transactions.
        /// </summary>
        public bool? Onboard
        {
            get
            {
                return _Onboard;
            }
            set
            {
                this._Onboard = value;
            }
        }

        /// <summary>
        /// Not required. You can send any custom data with this at your needs. Maximum length of the custom data object value is 40 characters
        /// When the transaction object is parsed into an response message this will be returned.
        /// </summary>
        public List<StringMap> CustomData
        {
            get
            {
                return _CustomData;
            }
            set
            {
                this._CustomData = value;
            }
        }

        /// <summary>
        /// Customer has 0.1 seconds times CardInsertionTimeout to insert the card before a timeout error is returned. 300 equals 30 seconds
        /// (Use same value on all transaction requests.)
        /// </summary>
        public int? CardInsertionTimeout
        {
            get
            {
                return _CardInsertionTimeout;
            }
            set
            {
                this._CardInsertionTimeout = value;
            }
        }

        /// <summary>
        /// Will be returned in corresponding response message.
        /// </summary>
        public string EchoData
        {
            get
            {
                return _EchoData;
            }
            set
            {
                this._EchoData = value;
            }
        }

        /// <summary>
        /// Merchant information to be printed on the customer and merchant receipt. 
        /// Can be either a Zebra XML script or a simple text string. Characters ‘!’ and ‘^’ are reserved for fonts and formatting and therefore not allowed.
        /// </summary>
        public string ReceiptData
        {
            get
            {
                return _ReceiptData;
            }
            set
            {
                this._ReceiptData = value;
            }
        }

        /// <summary>
        /// Character inserted in the MTI of the IPM refund message
        /// </summary>
        public char? EntryOption
        {
            get
            {
                return _EntryOption;
            }
            set
            {
                this._EntryOption = value;
            }
        }

        /// <summary>
        /// Bonus value, ’other amount’
        /// </summary>
        public int? Bonus
        {
            get
            {
                return _Bonus;
            }
            set
            {
                this._Bonus = value;
            }
        }

        /// <summary>
        /// Special dialog data. Providing this value will enable items specific to the type of dialog chosen. 
        /// For example, supplying DialogPort = ‘A’ will enable notification of swiping an Autonomy card at the pump in a synchronous Petrol unit.
        /// Available for POS Test Application V5.4.x and above and for Terminal Plus after 2013-10-01.
        /// </summary>
        public char? EnableDialog
        {
            get
            {
                return _EnableDialog;
            }
            set
            {
                this._EnableDialog = value;
            }
        }
        
        /// <summary>
        /// Indicates if the request may result in a call over an external network device, such as a GSM unit. 
        /// Set to false if transaction is limited to the Internet.
        /// </summary>
        public bool? EnableExternalNetworking
        {
            get
            {
                return _EnableExternalNetworking;
            }
            set
            {
                this._EnableExternalNetworking = value;
            }
        }

        /// <summary>
        /// Hash-Message Authentication Code (HMAC or HMAC signature)
        /// Required if HMAC_Key is mandatory. Available after 2015-05-01.
        /// </summary>
        public string Key
        {
            get
            {
                return _Key;
            }
            set
            {
                this._Key = value;
            }
        }
    }

    /// <summary>
    /// Settlement request. It has no amount fields.
    /// </summary>
    public class SettleRequest : Transaction
    {
        public SettleRequest()
        {
            _Type = Transaction.Types.SettleRequest;
        }

        /// <summary>
        /// Send “true” to indicate that a receipt shall be printed.
        /// </summary>
        public bool? PrintReceipt
        {
            get
            {
                return _PrintReceipt;
            }
            set
            {
                this._PrintReceipt = value;
            }
        }

        public string MerchantLanguage
        {
            get
            {
                return _MerchantLanguage;
            }
            set
            {
                this._MerchantLanguage = value;
            }
        }

        /// <summary>
        /// Externally generated reference for tracking purposes. 
        /// Will be propagated through the transaction flow and will be printed on the customer and the merchant receipt.
        /// </summary>
        public string ExternalReference
        {
            get
            {
                return _ExternalReference;
            }
            set
            {
                this._ExternalReference = value;
            }
        }

        /// <summary>
        /// Special dialog data. Providing this value will enable items specific to the type of dialog chosen. 
        /// For example, supplying DialogPort = ‘A’ will enable notification of swiping an Autonomy card at the pump in a synchronous Petrol unit.
        /// Available for POS Test Application V5.4.x and above and for Terminal Plus after 2013-10-01.
        /// </summary>
        public char? EnableDialog
        {
            get
            {
                return _EnableDialog;
            }
            set
            {
                this._EnableDialog = value;
            }
        }

        /// <summary>
        /// Will be returned in corresponding response message.
        /// </summary>
        public string EchoData
        {
            get
            {
                return _EchoData;
            }
            set
            {
                this._EchoData = value;
            }
        }

        /// <summary>
        /// Merchant information to be printed on the customer and merchant receipt. 
        /// Can be either a Zebra XML script or a simple text string. Characters ‘!’ and ‘^’ are reserved for fonts and formatting and therefore not allowed.
        /// </summary>
        public string ReceiptData
        {
            get
            {
                return _ReceiptData;
            }
            set
            {
                this._ReceiptData = value;
            }
        }

        /// <summary>
        /// Indicates if the request may result in a call over an external network device, such as a GSM unit. 
        /// Set to false if transaction is limited to the Internet.
        /// </summary>
        public bool? EnableExternalNetworking
        {
            get
            {
                return _EnableExternalNetworking;
            }
            set
            {
                this._EnableExternalNetworking = value;
            }
        }

        /// <summary>
        /// Hash-Message Authentication Code (HMAC or HMAC signature)
        /// Required if HMAC_Key is mandatory. Available after 2015-05-01.
        /// </summary>
        public string Key
        {
            get
            {
                return _Key;
            }
            set
            {
                this._Key = value;
            }
        }
    }

    /// <summary>
    /// Key and value pair for CustomData. Both are public fields and may be null.
    /// </summary>
    public class StringMap
    {
        public String key;

        public String value;
    }
}
