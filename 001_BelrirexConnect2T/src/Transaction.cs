/*
 * Abstract base that holds nullable request and result fields of a terminal message and copies the
 * set request fields into an ECRMessage. ValidateAndSet first rejects message types that are not
 * requests. It then checks each non-null field with a Validate method against the DataElement
 * rules for the message's protocol version, and on success stores the field with a type tag in the
 * message. Lists and maps are joined with the US separator by AddUS before they are stored. A
 * failed check puts an error text in the message's Message field instead of the value, and
 * processing goes on with the next field.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;

namespace Belrirex.Connect2T
{
	abstract public class Transaction : DataElements
	{
		/// <summary>
		/// The message type this transaction represents, read and written through MessageType.
		/// </summary>
		internal Types _Type;

		//Request/Response Types
		internal enum Types
		{
			/// <summary>
			/// Values pair up: each request is even and its response is the next odd number, which
			/// ValidateRequestType and ValidateResponseType rely on. The values 6, 7, 41, 46 to 49,
			/// 64 and 65 have no names, and CancelRequest 40 has no response member.
			/// </summary>
			SaleRequest=0,
			SaleResponse=1,
			RefundRequest=2,
			RefundResponse=3,
			ReversalRequest=4,
			ReversalResponse=5,
			AuthorizeRequest=8,
			AuthorizeResponse=9,
			IncrementRequest=10,
			IncrementResponse=11,
			FinalizeRequest=12,
			FinalizeResponse=13,
			ReleaseRequest=14,
			ReleaseResponse=15,
			LogonRequest=16,
			LogonResponse=17,
			SettleRequest=18,
			SettleResponse=19,
			GetTransactionRequest=20,
			GetTransactionResponse=21,
			TransactionListRequest=22,
			TransactionListResponse=23,
			InitializeRequest=24,
			InitializeResponse=25,
			SoftwareUpdateRequest=26,
			SoftwareUpdateResponse=27,
			GetInformationRequest=28,
			GetInformationResponse=29,
			//TCP
			ConnectRequest=30,
			ConnectResponse=31,
			SendRequest=32,
			SendResponse=33,
			ReceiveRequest=34,
			ReceiveResponse=35,
			DisconnectRequest=36,
			DisconnectResponse=37,
			//Misc
			DialogRequest=38,
			DialogResponse=39,
			CancelRequest=40,
			PrintRequest=42,
			PrintResponse=43,
			ReadCardRequest=44,
			ReadCardResponse=45,
			RestartRequest=50,
			RestartResponse=51,
			CashAdvanceRequest=52,
			CashAdvanceResponse=53,
			ReceiptRequest=54,
			ReceiptResponse=55,
			GetSalesLocationsRequest=56,
			GetSalesLocationsResponse=57,
			PreauthorizationRequest=58,
			PreauthorizationResponse=59,
			DecrementRequest=60,
			DecrementResponse=61,
			CompletionRequest=62,
			CompletionResponse=63,
			ReleasePreauthorizationRequest=66,
			ReleasePreauthorizationResponse=67,
			BonusRequest=68,
			BonusResponse=69
		};

		/// <summary>
		/// Bounds of the numeric type range accepted by ValidateRequestType and
		/// ValidateResponseType; they match the lowest and highest enum values, 0 and 69.
		/// </summary>
		internal const int FIRST_MESSAGE = 0;
		internal const int LAST_MESSAGE = 69;

		/// <summary>
		/// Request-side values: a null field, or an empty list, is left out of the message by
		/// ValidateAndSet.
		/// </summary>
		protected bool? _PrintReceipt;
		protected string _MerchantLanguage;
		protected string _OriginalInternalReference;
		protected string _OriginalExternalReference;
		protected int? _DialogId;
		protected string _DialogText;
		protected string _DialogResult;
		protected string _DialogTitle;
		protected int? _DialogType;
		protected char? _VerificationOption;
		protected char? _AuthorizationOption;
		protected char? _EnableDialog;
		protected int? _CardInsertionTimeout;
		protected bool? _EnableExternalNetworking;
		protected string _ProtocolVersion;
		protected string _ReceiptData;
		protected int? _ReceiptType;
		protected List<string> _CardDataRequest;
		protected char? _EntryOption;
		protected string _IntegrationKey;
		protected bool? _SendReceipt;
		protected bool? _ExtraSettleInformation;
		protected bool? _UseDcc;
		protected string _InvoiceReference;
		protected string _MobilePayReference;
		protected string _EchoData;
		protected string _Token;
		protected string _CardholderLanguage;
		protected string _CashierId;
		protected string _RegisterId;
		protected string _CurrencyCode;
		protected string _CurrencySymbol;
		protected int? _CurrencyExponent;
		protected int? _BaseAmount;
		protected string _MerchantId;
		protected int? _VATAmount;
		protected int? _CashbackAmount;
		protected int? _ExtraAmount;
		protected string _ExternalReference;
		protected List<StringMap> _CustomData;
		protected List<string> _TerminalInfoRequest;

		/// <summary>
		/// ValidateAndSet reads none of the fields from here on. Of the lists below, the
		/// constructor creates only InternalReferenceList, EMVData, EncryptedInformation,
		/// MerchantInformation and TerminalInfo; the others stay null until they are assigned.
		/// </summary>
		protected int? _Result;
		protected int? _Status;
		protected int? _TransactionResult;
		protected int? _TransactionType;
		protected int? _SurchargeAmount;
		protected int? _TotalAmount;
		protected string _InternalReference;
		protected string _BatchReference;
		protected string _TransactionReference;
		protected string _RetrievalReference;
		protected string _ReversalReference;
		protected string _SettleReference;
		protected List<string> _InternalReferenceList;
		protected string _Timestamp;
		protected char? _EntryMode;
		protected char? _VerificationMethod;
		protected char? _AuthorizationMethod;
		protected char? _AuthorizationResponder;
		protected char? _AccountType;
		protected string _FinancialInstitution;
		protected string _SPDHResponseCode;
		protected string _ApprovalCode;
		protected string _MaskedPAN;
		protected List<StringMap> _EMVData;
		protected List<string> _EncryptedInformation;
		protected List<StringMap> _MerchantInformation;
		protected int? _MaintenanceStatus;
		protected string _TerminalId;
		protected string _AcquirerId;
		protected string _ProductName;
		protected string _CardholderName;
		protected string _ISOResponseCode;
		protected string _ClosingReference;
		protected List<StringMap> _CardData;
		protected string _PreferredProtocolVersion;
		protected string _SoftwareVersion;
		protected List<string> _SoftwareCompatibility;
		protected string _TargetSoftwareVersion;
		protected List<string> _TargetSoftwareCompatibility;
		protected string _UnmaskedPAN;
		protected int? _DccAmount;
		protected string _DccCurrencyCode;
		protected int? _DccCurrencyExponent;
		protected string _DccCurrencySymbol;
		protected string _DccExchangeRate;
		protected string _DccMarginRate;
		protected string _DccMerchantDisclaimer;
		protected string _DccCardholderDisclaimer;
		protected string _BatchTimestamp;
		protected List<StringMap> _TerminalInfo;
		protected List<StringMap> _DialogOptions;
		protected int? _Balance;
		protected string _Uptime;
		protected int? _ErrorField;
		protected object _ErrorData;
		protected List<string> _CardTotals;
		protected List<string> _CashierTotals;
		protected string _InvoiceCustomerName;
		protected string _InvoiceCustomerAddress;
		protected string _InvoiceCustomerZipCode;
		protected string _InvoiceCustomerCity;
		protected string _InvoiceCustomerCountry;
		protected string _InvoiceSupplier;
		protected int? _InvoiceFeeAmount;
		protected string _InvoiceMaskedSSN;
		protected List<StringMap> _SalesLocations;
		protected string _SalesLocationID;
		protected bool? _DccEnabled;
		protected bool? _InvoiceEnabled;
		protected bool? _MultiUserEnabled;
		protected bool? _MobilePayEnabled;
		protected int? _TimeUntilReboot;
		protected string _CurrentAcquirerId;
		protected string _CardToken;
		protected string _Bin;

		/// <summary>
		/// Exposes _Type; ValidateAndSet reads the type from the ECRMessage, not from this
		/// property.
		/// </summary>
		internal Types MessageType
		{
			set{ _Type = value; }
			get{ return _Type; }
		}
		/// <summary>
		/// Creates the three request lists that ValidateAndSet reads through Count, so those checks
		/// cannot hit null on a new instance, plus five of the result lists.
		/// </summary>
		public Transaction()
		{
			_CardDataRequest = new List<string>();
			_CustomData = new List<StringMap>();
			_InternalReferenceList = new List<string>();
			_EMVData = new List<StringMap>();
			_EncryptedInformation = new List<string>();
			_MerchantInformation = new List<StringMap>();
			_TerminalInfoRequest = new List<string>();
			_TerminalInfo = new List<StringMap>();
		}
		/// <summary>
		/// Returns true when at least one field was validated and stored, or when the message
		/// carries no protocol version. It returns false at once, with an error text, for a type
		/// that is not a request. A failed field does not reset ResultSet, so a true result can
		/// still come with errors recorded in the message's Message field.
		/// </summary>
		internal bool ValidateAndSet(ECRMessage Message)
		{
			bool ResultSet = false;

			// Must come before any Validate call: every validator looks up its DataElement rules
			// with _ProtocolVersion, so the message's version replaces whatever was stored.
			_ProtocolVersion = Message.ProtocolVersion;
			if (!ValidateRequestType(Message.Type))
			{
				// The error text is passed as a plain string, not wrapped in ECRData like the
				// field values.
				Message.Set(Field.Message, "Unknown request message type!");
				return ResultSet;
			}

			// A receipt response always gets Result 0 before any other field is considered.
			if (Message.Type == Types.ReceiptResponse)
			{
				Message.Set(Field.Result, new ECRData(1, 0));
			}
			//Printing Settings
			if (_PrintReceipt != null)
			{
				// Boolean fields are stored with tag 3 and skip validation; this one also leaves
				// ResultSet unchanged, unlike the other booleans below.
				Message.Set(Field.PrintReceipt, new ECRData(3, _PrintReceipt));
			}
			//Common Data
			if (_CardholderLanguage != null)
			{
				// Each string field follows the same pattern: it is skipped when null, checked by
				// ValidateString, and stored with tag 2 on success; otherwise an error text goes
				// to Field.Message.
				if (ValidateString(_CardholderLanguage, Field.CardholderLanguage))
				{
					Message.Set(Field.CardholderLanguage, new ECRData(2, _CardholderLanguage));
					ResultSet = true;
				}
				else
					Message.Set(Field.Message, "Validation of CardholderLanguage failed!");
			}
			if (_MerchantId != null)
			{
				if (ValidateString(_MerchantId, Field.MerchantId))
				{
					Message.Set(Field.MerchantId, new ECRData(2, _MerchantId));
					ResultSet = true;
				}
				else
					Message.Set(Field.Message, "Validation of MerchantId failed!");
			}
			if (_MerchantLanguage != null)
			{
				if (ValidateString(_MerchantLanguage, Field.MerchantLanguage))
				{
					Message.Set(Field.MerchantLanguage, new ECRData(2, _MerchantLanguage));
					ResultSet = true;
				}
				else
					Message.Set(Field.Message, "Validation of MerchantLanguage failed!");
			}
			if (_CashierId != null)
			{
				if (ValidateString(_CashierId, Field.CashierId))
				{
					Message.Set(Field.CashierId, new ECRData(2, _CashierId));
					ResultSet = true;
				}
				else
					Message.Set(Field.Message, "Validation of CashierId failed!");
			}
			if (_RegisterId != null)
			{
				if (ValidateString(_RegisterId, Field.RegisterId))
				{
					Message.Set(Field.RegisterId, new ECRData(2, _RegisterId));
					ResultSet = true;
				}
				else
					Message.Set(Field.Message, "Validation of RegisterId failed!");
			}
			if (_CurrencyCode != null)
			{
				if (ValidateString(_CurrencyCode, Field.CurrencyCode))
				{
					Message.Set(Field.CurrencyCode, new ECRData(2, _CurrencyCode));
					ResultSet = true;
				}
				else
					Message.Set(Field.Message, "Validation of CurrencyCode failed!");
			}
			if (_BaseAmount != null)
			{
				// Integer fields use ValidateInt and tag 1.
				if (ValidateInt(_BaseAmount, Field.BaseAmount))
				{
					Message.Set(Field.BaseAmount, new ECRData(1, _BaseAmount));
					ResultSet = true;
				}
				else
					Message.Set(Field.Message, "Validation of BaseAmount failed!");
			}
			if (_VATAmount != null)
			{
				if (ValidateInt(_VATAmount, Field.VATAmount))
				{
					Message.Set(Field.VATAmount, new ECRData(1, _VATAmount));
					ResultSet = true;
				}
				else
					Message.Set(Field.Message, "Validation of VATAmount failed!");
			}
			if (_CashbackAmount != null)
			{
				if (ValidateInt(_CashbackAmount, Field.CashbackAmount))
				{
					Message.Set(Field.CashbackAmount, new ECRData(1, _CashbackAmount));
					ResultSet = true;
				}
				else
					Message.Set(Field.Message, "Validation of CashbackAmount failed!");
			}
			if (_ExtraAmount != null)
			{
				if (ValidateInt(_ExtraAmount, Field.ExtraAmount))
				{
					Message.Set(Field.ExtraAmount, new ECRData(1, _ExtraAmount));
					ResultSet = true;
				}
				else
					Message.Set(Field.Message, "Validation of ExtraAmount failed!");
			}
			if (_ExternalReference != null)
			{
				if (ValidateString(_ExternalReference, Field.ExternalReference))
				{
					Message.Set(Field.ExternalReference, new ECRData(2, _ExternalReference));
					ResultSet = true;
				}
				else
					Message.Set(Field.Message, "Validation of ExternalReference failed!");
			}
			if (_VerificationOption != null)
			{
				if (ValidateChar(_VerificationOption, Field.VerificationOption))
				{
					// Unlike the other char fields, which store the char? itself with tag 4, this
					// one stores its string form.
					Message.Set(Field.VerificationOption, new ECRData(4, _VerificationOption.ToString()));
					ResultSet = true;
				}
				else
					Message.Set(Field.Message, "Validation of VerificationOption failed!");
			}
			if (_AuthorizationOption != null)
			{
				if (ValidateChar(_AuthorizationOption, Field.AuthorizationOption))
				{
					Message.Set(Field.AuthorizationOption, new ECRData(4, _AuthorizationOption));
					ResultSet = true;
				}
				else
					Message.Set(Field.Message, "Validation of AuthorizationOption failed!");
			}
			if (_CustomData.Count != 0)
			{
				// Maps are checked pair by pair by ValidateStringMap and stored with tag 6 as one
				// US-separated string, so {a=1, b=2} becomes a US 1 US b US 2.
				if (ValidateStringMap(_CustomData, Field.CustomData))
				{
					Message.Set(Field.CustomData, new ECRData(6, AddUS(_CustomData)));
					ResultSet = true;
				}
				else
					Message.Set(Field.Message, "Validation of CustomData failed!");
			}
			if (_EnableDialog != null)
			{
				if (ValidateChar(_EnableDialog, Field.EnableDialog))
				{
					Message.Set(Field.EnableDialog, new ECRData(4, _EnableDialog));
					ResultSet = true;
				}
				else
					Message.Set(Field.Message, "Validation of EnableDialog failed!");
			}
			if (_CardInsertionTimeout != null)
			{
				if (ValidateInt(_CardInsertionTimeout, Field.CardInsertionTimeout))
				{
					Message.Set(Field.CardInsertionTimeout, new ECRData(1, _CardInsertionTimeout));
					ResultSet = true;
				}
				else
					Message.Set(Field.Message, "Validation of CardInsertionTimeout failed!");
			}
			if (_EchoData != null)
			{
				if (ValidateString(_EchoData, Field.EchoData))
				{
					Message.Set(Field.EchoData, new ECRData(2, _EchoData));
					ResultSet = true;
				}
				else
					Message.Set(Field.Message, "Validation of EchoData failed!");
			}
			if (_EnableExternalNetworking != null)
			{
				// This and the remaining booleans are stored without validation and count toward
				// ResultSet.
				Message.Set(Field.EnableExternalNetworking, new ECRData(3, _EnableExternalNetworking));
				ResultSet = true;
			}
			if (_EntryOption != null)
			{
				if (ValidateChar(_EntryOption, Field.EntryOption))
				{
					Message.Set(Field.EntryOption, new ECRData(4, _EntryOption));
					ResultSet = true;
				}
				else
					Message.Set(Field.Message, "Validation of EntryOption failed!");
			}
			if (_ReceiptData != null)
			{
				if (ValidateString(_ReceiptData, Field.ReceiptData))
				{
					Message.Set(Field.ReceiptData, new ECRData(2, _ReceiptData));
					ResultSet = true;
				}
				else
					Message.Set(Field.Message, "Validation of ReceiptData failed!");
			}
			if (_CardDataRequest.Count != 0)
			{
				if (ValidateStringList(_CardDataRequest, Field.CardDataRequest))
				{
					// String lists use tag 5 and are flattened by AddUS; the Count check above
					// keeps AddUS from receiving an empty list.
					Message.Set(Field.CardDataRequest, new ECRData(5, AddUS(_CardDataRequest)));
					ResultSet = true;
				}
				else
					Message.Set(Field.Message, "Validation of CardDataRequest failed!");
			}
			if (_IntegrationKey != null)
			{
				if (ValidateString(_IntegrationKey, Field.IntegrationKey))
				{
					Message.Set(Field.IntegrationKey, new ECRData(2, _IntegrationKey));
					ResultSet = true;
				}
				else
					Message.Set(Field.Message, "Validation of Key failed!");
			}
			// The version was copied from the message at the start, so here it is written back
			// after validation. When the message has no version, ResultSet becomes true even if no
			// field is set.
			if (_ProtocolVersion != null)
			{
				if (ValidateString(_ProtocolVersion, Field.ProtocolVersion))
				{
					Message.Set(Field.ProtocolVersion, new ECRData(2, _ProtocolVersion));
					ResultSet = true;
				}
				else
					Message.Set(Field.Message, "Validation of ProtocolVersion failed!");
			}
			else
				ResultSet = true;
			if (_OriginalInternalReference != null)
			{
				if (ValidateString(_OriginalInternalReference, Field.OriginalInternalReference))
				{
					Message.Set(Field.OriginalInternalReference, new ECRData(2, _OriginalInternalReference));
					ResultSet = true;
				}
				else
					Message.Set(Field.Message, "Validation of OriginalInternalReference failed!");
			}
			if (_OriginalExternalReference != null)
			{
				if (ValidateString(_OriginalExternalReference, Field.OriginalExternalReference))
				{
					Message.Set(Field.OriginalExternalReference, new ECRData(2, _OriginalExternalReference));
					ResultSet = true;
				}
				else
					Message.Set(Field.Message, "Validation of OriginalExternalReference failed!");
			}
			if (_Token != null)
			{
				if (ValidateString(_Token, Field.Token))
				{
					Message.Set(Field.Token, new ECRData(2, _Token));
					ResultSet = true;
				}
				else
					Message.Set(Field.Message, "Validation of Token failed!");
			}
			if (_TerminalInfoRequest.Count != 0)
			{
				if (ValidateStringList(_TerminalInfoRequest, Field.TerminalInfoRequest))
				{
					Message.Set(Field.TerminalInfoRequest, new ECRData(5, AddUS(_TerminalInfoRequest)));
					ResultSet = true;
				}
				else
					Message.Set(Field.Message, "Validation of TerminalInfoRequest failed!");
			}
			if (_PreferredProtocolVersion != null)
			{
				if (ValidateString(_PreferredProtocolVersion, Field.PreferredProtocolVersion))
				{
					Message.Set(Field.PreferredProtocolVersion, new ECRData(2, _PreferredProtocolVersion));
					ResultSet = true;
				}
				else
					Message.Set(Field.Message, "Validation of PreferredProtocolVersion failed!");
			}
			if (_DialogResult != null)
			{
				if (ValidateString(_DialogResult, Field.DialogResult))
				{
					Message.Set(Field.DialogResult, new ECRData(2, _DialogResult));
					ResultSet = true;
				}
				else
					Message.Set(Field.Message, "Validation of DialogResult failed!");
			}
			if (_ExtraSettleInformation != null)
			{
				Message.Set(Field.ExtraSettleInformation, new ECRData(3, _ExtraSettleInformation));
				ResultSet = true;
			}
			if (_UseDcc != null)
			{
				Message.Set(Field.UseDcc, new ECRData(3, _UseDcc));
				ResultSet = true;
			}
			if (_SendReceipt != null)
			{
				Message.Set(Field.SendReceipt, new ECRData(3, _SendReceipt));
				ResultSet = true; 
			}
			if (_InvoiceReference != null)
			{
				if (ValidateString(_InvoiceReference, Field.InvoiceReference))
				{
					Message.Set(Field.InvoiceReference, new ECRData(2, _InvoiceReference));
					ResultSet = true;
				}
				else
					Message.Set(Field.Message, "Validation of InvoiceReference failed!");
			}
			if (_SalesLocationID != null)
			{
				if (ValidateString(_SalesLocationID, Field.SalesLocationID))
				{
					Message.Set(Field.SalesLocationID, new ECRData(2, _SalesLocationID));
					ResultSet = true;
				}
				else
					Message.Set(Field.Message, "Validation of SalesLocationID failed!");
			}
			if (_MobilePayReference != null)
			{
				if (ValidateString(_MobilePayReference, Field.MobilePayReference))
				{
					Message.Set(Field.MobilePayReference, new ECRData(2, _MobilePayReference));
					ResultSet = true;
				}
				else
					Message.Set(Field.Message, "Validation of MobilePayReference failed!");
			}
			if (_CurrentAcquirerId != null)
			{
				if (ValidateString(_CurrentAcquirerId, Field.CurrentAcquirerId))
				{
					Message.Set(Field.CurrentAcquirerId, new ECRData(2, _CurrentAcquirerId));
					ResultSet = true;
				}
				else
					Message.Set(Field.Message, "Validation of CurrentAcquirerId failed!");
			}
			if (_CardToken != null)
			{
				if (ValidateString(_CardToken, Field.CardToken))
				{
					Message.Set(Field.CardToken, new ECRData(2, _CardToken));
					ResultSet = true;
				}
				else
					Message.Set(Field.Message, "Validation of CardToken failed!");
			}
			if (_Bin != null)
			{
				if (ValidateString(_Bin, Field.Bin))
				{
					Message.Set(Field.Bin, new ECRData(2, _Bin));
					ResultSet = true;
				}
				else
					Message.Set(Field.Message, "Validation of Bin failed!");
			}
			return ResultSet;
		}
		/// <summary>
		/// Returns false when the field has no DataElement for this protocol version (Id null); a
		/// null char passes. Otherwise a digit-only element requires a digit, and a non-empty
		/// AcceptableValues list must contain the char as a one-character string: 'A' passes
		/// against {"A","B"} and 'C' fails.
		/// </summary>
		internal bool ValidateChar(char? Char, Field Field)
		{
			DataElement _DataElement = GetDataElement((int) Field, _ProtocolVersion);
			if (_DataElement.Id == null)
				return false;
			if (Char != null)
			{
				if (Char.ToString().Length > 1)
					return false;
				if (_DataElement.IsDigitString && !char.IsDigit(Char.Value))
					return false;
				if (!_DataElement.AcceptableValues.Contains(Char.ToString()) && _DataElement.AcceptableValues.Count > 0)
					return false;
			}
			return true;
		}
		/// <summary>
		/// Gets its rules by constructing a DataElement directly. The range test applies only when
		/// MinValue or MaxValue is nonzero: with Min 1 and Max 100, 0 and 101 fail and 50 passes,
		/// while Min 0 and Max 0 accept any value. A non-empty AcceptableValues list must also
		/// contain the decimal text of the value.
		/// </summary>
		internal bool ValidateInt(int? Value, Field Field)
		{
			DataElement _DataElement = new DataElement((int) Field, _ProtocolVersion);
			if (_DataElement.Id == null)
				return false;
			if (Value != null)
			{
				if ((_DataElement.MinValue != 0 || _DataElement.MaxValue != 0) && (Value < _DataElement.MinValue || Value > _DataElement.MaxValue))
					return false;
				if (Value.ToString().Length > 12)
					return false;
				if (!_DataElement.AcceptableValues.Contains(Value.ToString()) && _DataElement.AcceptableValues.Count > 0)
					return false;
			}
			return true;
		}
		/// <summary>
		/// Rules are checked in order. Id must be non-null. For a digit-only element the text must
		/// parse as a long, and long.TryParse's default style lets a sign or surrounding spaces
		/// through. When MinValue or MaxValue is nonzero they bound the length: with 3 and 3, "ABC"
		/// passes and "AB" fails. A non-empty AcceptableValues list must contain the exact string.
		/// StrValue must be non-null when a length bound applies; ValidateAndSet only calls this
		/// for non-null fields.
		/// </summary>
		internal bool ValidateString(string StrValue, Field Field)
		{
			DataElement _DataElement = GetDataElement((int) Field, _ProtocolVersion);
			if (_DataElement.Id == null)
				return false;
			if (_DataElement.IsDigitString)
			{
				long tmp = 0;
				if (!long.TryParse(StrValue, out tmp))
					return false;
			}			
			if ((_DataElement.MinValue != 0 || _DataElement.MaxValue != 0) && 
				(StrValue.Length < _DataElement.MinValue || StrValue.Length > _DataElement.MaxValue))
				return false;
			if (!_DataElement.AcceptableValues.Contains(StrValue) && _DataElement.AcceptableValues.Count > 0)
				return false;

			return true;
		}
		/// <summary>
		/// Applies the length, digit and acceptable-value rules of ValidateString to each element
		/// and fails on the first element that breaks one; an empty list passes.
		/// </summary>
		internal bool ValidateStringList(List<string> StrList, Field Field)
		{
			DataElement _DataElement = GetDataElement((int) Field, _ProtocolVersion);
			if (_DataElement.Id == null)
				return false;
			foreach (string StrValue in StrList)
			{
				if ((_DataElement.MinValue != 0 || _DataElement.MaxValue != 0) && 
					(StrValue.Length < _DataElement.MinValue || StrValue.Length > _DataElement.MaxValue))
					return false;
				if (_DataElement.IsDigitString)
				{
					long tmp = 0;
					if (!long.TryParse(StrValue, out tmp))
						return false;
				}
				if (!_DataElement.AcceptableValues.Contains(StrValue) && _DataElement.AcceptableValues.Count > 0)
					return false;
			}
			return true;
		}
		/// <summary>
		/// For each pair, a digit-only element needs both key and value to parse as long, the
		/// length bounds apply to the value only, and a non-empty AcceptableValues list must
		/// contain the key. The value must be non-null when length bounds apply.
		/// </summary>
		internal bool ValidateStringMap(List<StringMap> StrMap, Field Field)
		{
			DataElement _DataElement = GetDataElement((int) Field, _ProtocolVersion);
			if (_DataElement.Id == null)
				return false;
			foreach (StringMap StrMapItem in StrMap)
			{
				if (_DataElement.IsDigitString)
				{
					long tmp = 0;
					if (!long.TryParse(StrMapItem.key, out tmp))
						return false;
					if (!long.TryParse(StrMapItem.value, out tmp))
						return false;
				}
				if ((_DataElement.MinValue != 0 || _DataElement.MaxValue != 0) &&
					(StrMapItem.value.Length < _DataElement.MinValue || StrMapItem.value.Length > _DataElement.MaxValue))
					return false;
				if(!_DataElement.AcceptableValues.Contains(StrMapItem.key) && _DataElement.AcceptableValues.Count>0)
					return false;
			}
			return true;
		}
		/// <summary>
		/// Accepts even types from 0 to 69, plus DialogResponse (39) and ReceiptResponse (55). So 0
		/// passes, 1 fails, 39 passes and 70 fails, and even values without a name, such as 6, also
		/// pass.
		/// </summary>
		internal bool ValidateRequestType(Types MsgType)
		{
			bool Res = false;

			if ((int) MsgType >= FIRST_MESSAGE && (int) MsgType <= LAST_MESSAGE)
			{
				if ((int) MsgType % 2 == 0)
					Res = true;
				else if (MsgType == Types.DialogResponse || MsgType == Types.ReceiptResponse)
					Res = true;
			}
			return Res;
		}
		/// <summary>
		/// Works on a raw int. Any odd value from 1 to 69 passes, even without an enum name (such
		/// as 41). Of the even values, only the Connect, Send, Receive, Disconnect, Dialog and
		/// Receipt requests (30, 32, 34, 36, 38, 54) pass, so 18 fails.
		/// </summary>
		internal static bool ValidateResponseType(int Type)
		{
			bool Res = false;

			if (Type >= FIRST_MESSAGE && Type <= LAST_MESSAGE)
			{
				if (Type % 2 != 0)
					Res = true;
				else if (Type == (int) Types.ConnectRequest ||
							Type == (int) Types.SendRequest ||
							Type == (int) Types.ReceiveRequest ||
							Type == (int) Types.DisconnectRequest ||
							Type == (int) Types.DialogRequest ||
							Type == (int) Types.ReceiptRequest)
					Res = true;
			}

			return Res;
		}
		/// <summary>
		/// Appends each item followed by US and then drops the last separator, so ["a","b"] becomes
		/// a US b. The list must not be empty, because Remove(-1, 1) would then throw
		/// ArgumentOutOfRangeException.
		/// </summary>
		private string AddUS(List<string> StrList)
		{
			StringBuilder Builder = new StringBuilder();
			foreach (string Item in StrList)
			{
				Builder.Append(Item);
				Builder.Append((char)US);
			}
			Builder.Remove(Builder.Length - 1, 1);
			return Builder.ToString();
		}
		/// <summary>
		/// Writes the key and value of each pair, each followed by US, then removes the trailing
		/// separator; it has the same non-empty precondition as the list overload.
		/// </summary>
		private string AddUS(List<StringMap> StringMapList)
		{
			StringBuilder Builder = new StringBuilder();
			foreach (StringMap Item in StringMapList)
			{
				Builder.Append(Item.key);
				Builder.Append((char)US);
				Builder.Append(Item.value);
				Builder.Append((char)US);
			}
			Builder.Remove(Builder.Length - 1, 1);
			return Builder.ToString();
		}
	}
}
