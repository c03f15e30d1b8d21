/*
 * Holds a response as public get/set properties, each reading and writing one backing field
 * inherited from Transaction, since none are declared here. Values are stored exactly as given: no
 * property validates, converts, copies or derives anything, so amounts such as TotalAmount are
 * never computed from the others. Nullable value types let a field hold null in place of a number,
 * character or flag. List properties hand out the stored list itself, so edits through a getter
 * change this object's state. GetMessageType is the only computed member.
 */
using Belrirex.Connect2T.Properties;
using System.Collections.Generic;


namespace Belrirex.Connect2T
{
  public class Response : Transaction
  {
    /// <summary>
    /// Read-only, with no setter; it calls ToString on the inherited MessageType on every read, so
    /// the text follows that member's current value.
    /// </summary>
    public string GetMessageType
    {
      get { return MessageType.ToString(); }
    }


    /// <summary>
    /// Kept as text; nothing here checks its length or format.
    /// </summary>
    public string CurrencyCode
    {
      set { _CurrencyCode = value; }
      get { return _CurrencyCode; }
    }

    /// <summary>
    /// Being int?, it can hold null, which reads back distinct from 0; this class does no
    /// arithmetic with it.
    /// </summary>
    public int? BaseAmount
    {
      set { _BaseAmount = value; }
      get { return _BaseAmount; }
    }

    /// <summary>
    /// Result, Status and TransactionResult write three different fields, so setting one leaves the
    /// other two unchanged.
    /// </summary>
    public int? Result
    {
      set { _Result = value; }
      get { return _Result; }
    }

    public int? Status
    {
      set { _Status = value; }
      get { return _Status; }
    }

    public int? TransactionResult
    {
      set { _TransactionResult = value; }
      get { return _TransactionResult; }
    }

    public string CardholderLanguage
    {
      set { _CardholderLanguage = value; }
      get { return _CardholderLanguage; }
    }

    public string CashierId
    {
      set { _CashierId = value; }
      get { return _CashierId; }
    }

    public string RegisterId
    {
      set { _RegisterId = value; }
      get { return _RegisterId; }
    }

    public int? TransactionType
    {
      set { _TransactionType = value; }
      get { return _TransactionType; }
    }

    public string CurrencySymbol
    {
      set { _CurrencySymbol = value; }
      get { return _CurrencySymbol; }
    }

    public int? VATAmount
    {
      set { _VATAmount = value; }
      get { return _VATAmount; }
    }

    public int? SurchargeAmount
    {
      set { _SurchargeAmount = value; }
      get { return _SurchargeAmount; }
    }

    public int? CashbackAmount
    {
      set { _CashbackAmount = value; }
      get { return _CashbackAmount; }
    }

    public int? ExtraAmount
    {
      set { _ExtraAmount = value; }
      get { return _ExtraAmount; }
    }

    /// <summary>
    /// Not derived from BaseAmount, VATAmount, SurchargeAmount, CashbackAmount or ExtraAmount; it
    /// returns only what was last assigned, so any total must be set explicitly.
    /// </summary>
    public int? TotalAmount
    {
      set { _TotalAmount = value; }
      get { return _TotalAmount; }
    }

    public string InternalReference
    {
      set { _InternalReference = value; }
      get { return _InternalReference; }
    }

    public string ExternalReference
    {
      set { _ExternalReference = value; }
      get { return _ExternalReference; }
    }

    public string BatchReference
    {
      set { _BatchReference = value; }
      get { return _BatchReference; }
    }

    public string TransactionReference
    {
      set { _TransactionReference = value; }
      get { return _TransactionReference; }
    }

    public string RetrievalReference
    {
      set { _RetrievalReference = value; }
      get { return _RetrievalReference; }
    }

    public string ReversalReference
    {
      set { _ReversalReference = value; }
      get { return _ReversalReference; }
    }

    public string SettleReference
    {
      set { _SettleReference = value; }
      get { return _SettleReference; }
    }

    /// <summary>
    /// The setter stores the caller's list reference and the getter returns it unchanged, so adding
    /// to the returned list alters this response; a null assignment is stored as null.
    /// </summary>
    public List<string> InternalReferenceList
    {
      set { _InternalReferenceList = value; }
      get { return _InternalReferenceList; }
    }

    /// <summary>
    /// Stored as a string with no date parsing, so its format is whatever the caller assigned.
    /// </summary>
    public string Timestamp
    {
      set { _Timestamp = value; }
      get { return _Timestamp; }
    }

    /// <summary>
    /// A single nullable char, so null can be stored as a state separate from every character
    /// value.
    /// </summary>
    public char? EntryMode
    {
      set { _EntryMode = value; }
      get { return _EntryMode; }
    }

    public char? VerificationMethod
    {
      set { _VerificationMethod = value; }
      get { return _VerificationMethod; }
    }

    public char? AuthorizationMethod
    {
      set { _AuthorizationMethod = value; }
      get { return _AuthorizationMethod; }
    }

    public char? AuthorizationResponder
    {
      set { _AuthorizationResponder = value; }
      get { return _AuthorizationResponder; }
    }

    public char? AccountType
    {
      set { _AccountType = value; }
      get { return _AccountType; }
    }

    public string FinancialInstitution
    {
      set { _FinancialInstitution = value; }
      get { return _FinancialInstitution; }
    }
    public string SPDHResponseCode
    {
      set { _SPDHResponseCode = value; }
      get { return _SPDHResponseCode; }
    }

    public string ApprovalCode
    {
      set { _ApprovalCode = value; }
      get { return _ApprovalCode; }
    }

    /// <summary>
    /// Returned exactly as assigned; this property applies no masking, and UnmaskedPAN writes a
    /// separate field.
    /// </summary>
    public string MaskedPAN
    {
      set { _MaskedPAN = value; }
      get { return _MaskedPAN; }
    }

    /// <summary>
    /// Follows the same shared-reference rule as InternalReferenceList, as does every
    /// List&lt;StringMap&gt; property here.
    /// </summary>
    public List<StringMap> EMVData
    {
      set { _EMVData = value; }
      get { return _EMVData; }
    }

    public List<string> EncryptedInformation
    {
      set { _EncryptedInformation = value; }
      get { return _EncryptedInformation; }
    }

    public List<StringMap> MerchantInformation
    {
      set { _MerchantInformation = value; }
      get { return _MerchantInformation; }
    }

    public int? MaintenanceStatus
    {
      set { _MaintenanceStatus = value; }
      get { return _MaintenanceStatus; }
    }

    public List<StringMap> CustomData
    {
      set { _CustomData = value; }
      get { return _CustomData; }
    }

    /// <summary>
    /// TransactionListRequest exposes an EchoData property over the same inherited field name.
    /// </summary>
    public string EchoData
    {
      set { _EchoData = value; }
      get { return _EchoData; }
    }

    public string TerminalId
    {
      set { _TerminalId = value; }
      get { return _TerminalId; }
    }

    public string AcquirerId
    {
      set { _AcquirerId = value; }
      get { return _AcquirerId; }
    }

    public string MerchantId
    {
      set { _MerchantId = value; }
      get { return _MerchantId; }
    }

    public string Token
    {
      set { _Token = value; }
      get { return _Token; }
    }

    public string ProductName
    {
      set { _ProductName = value; }
      get { return _ProductName; }
    }

    public string CardholderName
    {
      set { _CardholderName = value; }
      get { return _CardholderName; }
    }

    public string ISOResponseCode
    {
      set { _ISOResponseCode = value; }
      get { return _ISOResponseCode; }
    }

    public string ClosingReference
    {
      set { _ClosingReference = value; }
      get { return _ClosingReference; }
    }
    /// <summary>
    /// ProtocolVersion and PreferredProtocolVersion are stored separately; these accessors do no
    /// comparison between them.
    /// </summary>
    public string ProtocolVersion
    {
      set { _ProtocolVersion = value; }
      get { return _ProtocolVersion; }
    }

    public string PreferredProtocolVersion
    {
      set { _PreferredProtocolVersion = value; }
      get { return _PreferredProtocolVersion; }
    }

    /// <summary>
    /// The public name is Key but the backing field is _IntegrationKey, so search for that field
    /// name when tracing where the value is used.
    /// </summary>
    public string Key
    {
      set { _IntegrationKey = value; }
      get { return _IntegrationKey; }
    }

    public List<StringMap> CardData
    {
      set { _CardData = value; }
      get { return _CardData; }
    }

    /// <summary>
    /// Not checked against SoftwareCompatibility or TargetSoftwareVersion; each version field is a
    /// plain stored string.
    /// </summary>
    public string SoftwareVersion
    {
      set { _SoftwareVersion = value; }
      get { return _SoftwareVersion; }
    }

    public List<string> SoftwareCompatibility
    {
      set { _SoftwareCompatibility = value; }
      get { return _SoftwareCompatibility; }
    }

    public string TargetSoftwareVersion
    {
      set { _TargetSoftwareVersion = value; }
      get { return _TargetSoftwareVersion; }
    }

    public List<string> TargetSoftwareCompatibility
    {
      set { _TargetSoftwareCompatibility = value; }
      get { return _TargetSoftwareCompatibility; }
    }

    /// <summary>
    /// Independent of MaskedPAN; neither property derives its value from the other.
    /// </summary>
    public string UnmaskedPAN
    {
      set { _UnmaskedPAN = value; }
      get { return _UnmaskedPAN; }
    }

    /// <summary>
    /// DialogId, DialogType, DialogText, DialogTitle and DialogOptions are separate fields that
    /// nothing here keeps consistent with one another.
    /// </summary>
    public int? DialogId
    {
      set { _DialogId = value; }
      get { return _DialogId; }
    }

    public int? DialogType
    {
      set { _DialogType = value; }
      get { return _DialogType; }
    }

    public string DialogText
    {
      set { _DialogText = value; }
      get { return _DialogText; }
    }

    public string DialogTitle
    {
      set { _DialogTitle = value; }
      get { return _DialogTitle; }
    }

    public List<StringMap> DialogOptions
    {
      set { _DialogOptions = value; }
      get { return _DialogOptions; }
    }

    public List<StringMap> TerminalInfo
    {
      set { _TerminalInfo = value; }
      get { return _TerminalInfo; }
    }

    public int? Balance
    {
      set { _Balance = value; }
      get { return _Balance; }
    }

    public string Uptime
    {
      set { _Uptime = value; }
      get { return _Uptime; }
    }

    /// <summary>
    /// ErrorField and ErrorData are set independently of each other.
    /// </summary>
    public int? ErrorField
    {
      set { _ErrorField = value; }
      get { return _ErrorField; }
    }

    /// <summary>
    /// Typed object, so a value of any type can be stored, and callers must check or cast its
    /// runtime type before use.
    /// </summary>
    public object ErrorData
    {
      set {  _ErrorData = value; }
      get { return _ErrorData; }
    }

    public List<string> CardTotals
    {
      set { _CardTotals = value; }
      get { return _CardTotals; }
    }

    public List<string> CashierTotals
    {
      set { _CashierTotals = value; }
      get { return _CashierTotals; }
    }

    /// <summary>
    /// Independent of BaseAmount and TotalAmount; no conversion with DccExchangeRate happens in
    /// these accessors.
    /// </summary>
    public int? DccAmount
    {
      set { _DccAmount = value; }
      get { return _DccAmount; }
    }

    public string DccCurrencyCode
    {
      set { _DccCurrencyCode = value; }
      get { return _DccCurrencyCode; }
    }

    /// <summary>
    /// Stored separately from CurrencyExponent, so setting one leaves the other as it was.
    /// </summary>
    public int? DccCurrencyExponent
    {
      set { _DccCurrencyExponent = value; }
      get { return _DccCurrencyExponent; }
    }

    public string DccCurrencySymbol
    {
      set { _DccCurrencySymbol = value; }
      get { return _DccCurrencySymbol; }
    }

    /// <summary>
    /// Held as text, not as a number, so any code computing with the rate must parse it first.
    /// </summary>
    public string DccExchangeRate
    {
      set { _DccExchangeRate = value; }
      get { return _DccExchangeRate; }
    }

    public string DccMarginRate
    {
      set { _DccMarginRate = value; }
      get { return _DccMarginRate; }
    }

    public string DccMerchantDisclaimer
    {
      set { _DccMerchantDisclaimer = value; }
      get { return _DccMerchantDisclaimer; }
    }

    public string DccCardholderDisclaimer
    {
      set { _DccCardholderDisclaimer = value; }
      get { return _DccCardholderDisclaimer; }
    }

    public string ReceiptData
    {
      set { _ReceiptData = value; }
      get { return _ReceiptData; }
    }

    public int? ReceiptType
    {
      set { _ReceiptType = value; }
      get { return _ReceiptType; }
    }

    public int? CurrencyExponent
    {
      set { _CurrencyExponent = value; }
      get { return _CurrencyExponent; }
    }

    /// <summary>
    /// Like Timestamp, stored as an unparsed string.
    /// </summary>
    public string BatchTimestamp
    {
      set { _BatchTimestamp = value; }
      get { return _BatchTimestamp; }
    }

    public string InvoiceCustomerName
    {
        set { _InvoiceCustomerName = value; }
        get { return _InvoiceCustomerName; }
    }
    public string InvoiceCustomerAddress
    {
        set { _InvoiceCustomerAddress = value; }
        get { return _InvoiceCustomerAddress; }
    }
    public string InvoiceCustomerZipCode
    {
        set { _InvoiceCustomerZipCode = value; }
        get { return _InvoiceCustomerZipCode; }
    }
    public string InvoiceCustomerCity
    {
        set { _InvoiceCustomerCity = value; }
        get { return _InvoiceCustomerCity; }
    }
    public string InvoiceCustomerCountry
    {
        set { _InvoiceCustomerCountry = value; }
        get { return _InvoiceCustomerCountry; }
    }
    public string InvoiceSupplier
    {
        set { _InvoiceSupplier = value; }
        get { return _InvoiceSupplier; }
    }
    /// <summary>
    /// The only int? in the invoice group; the other invoice properties are strings stored
    /// verbatim.
    /// </summary>
    public int? InvoiceFeeAmount
    {
        set { _InvoiceFeeAmount = value; }
        get { return _InvoiceFeeAmount; }
    }
    /// <summary>
    /// Returned as assigned; this property does no masking of its own.
    /// </summary>
    public string InvoiceMaskedSSN
    {
        set { _InvoiceMaskedSSN = value; }
        get { return _InvoiceMaskedSSN; }
    }

    public List<StringMap> SalesLocations
    {
      set { _SalesLocations = value; }
      get { return _SalesLocations; }
    }

    /// <summary>
    /// Being bool?, each of these flags has three states, true, false and null, so a check such as
    /// DccEnabled == true treats null as not enabled.
    /// </summary>
    public bool? DccEnabled
    {
      set { _DccEnabled = value; }
      get { return _DccEnabled; }
    }

    public bool? InvoiceEnabled
    {
      set { _InvoiceEnabled = value; }
      get { return _InvoiceEnabled; }
    }

    public bool? MultiUserEnabled
    {
      set { _MultiUserEnabled = value; }
      get { return _MultiUserEnabled; }
    }
    public bool? MobilePayEnabled
    {
      set { _MobilePayEnabled = value; }
      get { return _MobilePayEnabled; }
    }

    /// <summary>
    /// Writes _SalesLocationID, the same inherited field name that TransactionListRequest's
    /// SalesLocationID uses.
    /// </summary>
    public string SalesLocationID
    {
      set { _SalesLocationID = value; }
      get { return _SalesLocationID; }
    }

    /// <summary>
    /// A plain number with no unit conversion here.
    /// </summary>
    public int? TimeUntilReboot
    {
      set { _TimeUntilReboot = value; }
      get { return _TimeUntilReboot; }
    }

    public string CurrentAcquirerId
    {
      set { _CurrentAcquirerId = value; }
      get { return _CurrentAcquirerId; }
    }

    /// <summary>
    /// Stored apart from Token; the two properties never share a value.
    /// </summary>
    public string CardToken
    {
      set { _CardToken = value; }
      get { return _CardToken; }
    }

    /// <summary>
    /// Like every property above, a pass-through with no validation.
    /// </summary>
    public string Bin
    {
      set { _Bin = value; }
      get { return _Bin; }
    }
  }
}
