/*
 * Defines the request messages of one protocol as classes that all derive from Transaction. Each
 * class's constructor stamps the instance with its own Transaction.Types value, and its public
 * properties give read/write access to a chosen subset of underscore fields that the classes
 * inherit rather than declare. No property validates, converts or copies anything: a getter
 * returns the inherited field and a setter overwrites it, so whatever a caller assigns is stored
 * as given. The XmlArrayItemAttribute markers shape list members when the object graph is written
 * or read by System.Xml.Serialization.XmlSerializer, so the properties double as the XML element
 * layout.
 */
namespace Belrirex.Connect2T
{
    using System.Xml.Serialization;
    using System.Collections.Generic;

    #pragma warning disable 1591 //Ignore missing xml comments

    /// <summary>
    /// Request type carrying amounts, languages, a token and receipt options. Only the constructor
    /// sets state; every other member is a plain accessor over an inherited field.
    /// </summary>
    public class FinalizeRequest : Transaction
    {

        /// <summary>
        /// Runs after the Transaction constructor, so the type tag set here replaces whatever the
        /// base left in _Type. An instance created by XmlSerializer, which needs this public
        /// parameterless constructor, gets the same tag.
        /// </summary>
        public FinalizeRequest()
        {
            _Type = Transaction.Types.FinalizeRequest;
        }

        /// <summary>
        /// The null state is distinct from false: leaving it unset keeps the field null, which lets
        /// a consumer tell "not specified" apart from an explicit no. The same pattern holds for
        /// every bool?, int? and char? property in these classes.
        /// </summary>
        public bool? PrintReceipt
        {
            get
            {
                return _PrintReceipt;
            }
            set
            {
                _PrintReceipt = value;
            }
        }

        /// <summary>
        /// Stored verbatim with no check of format or length; an empty string and null are both
        /// accepted and remain different values.
        /// </summary>
        public string CardholderLanguage
        {
            get
            {
                return _CardholderLanguage;
            }
            set
            {
                _CardholderLanguage = value;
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
                _MerchantLanguage = value;
            }
        }

        /// <summary>
        /// Plain int storage, so the value can be negative or zero and is limited to the int range;
        /// no relationship with VATAmount or ExtraAmount is enforced here, so any sum or
        /// cross-check has to happen elsewhere.
        /// </summary>
        public int? BaseAmount
        {
            get
            {
                return _BaseAmount;
            }
            set
            {
                _BaseAmount = value;
            }
        }

        /// <summary>
        /// Independent of BaseAmount in this class; setting one never changes the other.
        /// </summary>
        public int? VATAmount
        {
            get
            {
                return _VATAmount;
            }
            set
            {
                _VATAmount = value;
            }
        }

        public int? ExtraAmount
        {
            get
            {
                return _ExtraAmount;
            }
            set
            {
                _ExtraAmount = value;
            }
        }

        public string ExternalReference
        {
            get
            {
                return _ExternalReference;
            }
            set
            {
                _ExternalReference = value;
            }
        }

        /// <summary>
        /// When serialized, the list becomes an element named CustomData whose children are each
        /// named DataItem; with IsNullable set to false, a null entry is not written as a nil
        /// element. The getter hands back the stored list itself, so items added by a caller change
        /// the request directly.
        /// </summary>
        [XmlArrayItemAttribute("DataItem", IsNullable = false)]
        public List<StringMap> CustomData
        {
            get
            {
                return _CustomData;
            }
            set
            {
                _CustomData = value;
            }
        }

        /// <summary>
        /// Free-form string kept unchanged; this class never reads or builds it.
        /// </summary>
        public string ReceiptData
        {
            get
            {
                return _ReceiptData;
            }
            set
            {
                _ReceiptData = value;
            }
        }

        /// <summary>
        /// Kept as an opaque string; nothing here inspects or formats it.
        /// </summary>
        public string Token
        {
            get
            {
                return _Token;
            }
            set
            {
                _Token = value;
            }
        }

        /// <summary>
        /// XmlSerializer writes a char as its numeric code rather than as the character itself, so
        /// the XML carries a number for this property; a null value means no option was chosen.
        /// </summary>
        public char? EnableDialog
        {
            get
            {
                return _EnableDialog;
            }
            set
            {
                _EnableDialog = value;
            }
        }

        /// <summary>
        /// Shares the inherited field with the same property in the other request classes, so the
        /// name on the wire is identical across message types.
        /// </summary>
        public string MerchantId
        {
            get
            {
                return _MerchantId;
            }
            set
            {
                _MerchantId = value;
            }
        }

        /// <summary>
        /// Three-state flag: true, false, or null when the caller leaves it unset.
        /// </summary>
        public bool? EnableExternalNetworking
        {
            get
            {
                return _EnableExternalNetworking;
            }
            set
            {
                _EnableExternalNetworking = value;
            }
        }

        /// <summary>
        /// Stored as given; no request class in this namespace reads it back internally.
        /// </summary>
        public string EchoData
        {
            get
            {
                return _EchoData;
            }
            set
            {
                _EchoData = value;
            }
        }

        public bool? SendReceipt
        {
            get
            {
                return _SendReceipt;
            }
            set
            {
                _SendReceipt = value;
            }
        }

        /// <summary>
        /// Plain pass-through over the inherited field; no format is imposed.
        /// </summary>
        public string SalesLocationID
        {
            get
            {
                return _SalesLocationID;
            }
            set
            {
                _SalesLocationID = value;
            }
        }
    }

    /// <summary>
    /// Request type for terminal and merchant details. Unlike the other classes, its constructor
    /// also fills a list of requested terminal fields in addition to setting the type tag.
    /// </summary>
    public class GetInformationRequest : Transaction
    {

        /// <summary>
        /// The three Add calls rely on _TerminalInfoRequest already holding a list when this body
        /// runs, which can only be the work of the Transaction constructor; if it were null,
        /// construction would throw a NullReferenceException.
        /// </summary>
        public GetInformationRequest()
        {
            _Type = Transaction.Types.GetInformationRequest;
            // No public property in this class exposes this list, so these three names cannot be
            // replaced through this class's own surface and are present in every instance built by
            // this constructor.
            _TerminalInfoRequest.Add("terminalId");
            _TerminalInfoRequest.Add("orgNumber");
            _TerminalInfoRequest.Add("merchantId");
        }


        public string EchoData
        {
            get
            {
                return _EchoData;
            }
            set
            {
                _EchoData = value;
            }
        }

        public string SalesLocationID
        {
            get
            {
                return _SalesLocationID;
            }
            set
            {
                _SalesLocationID = value;
            }
        }

        /// <summary>
        /// Same DataItem layout as CustomData elsewhere, with key/value entries of type StringMap;
        /// assigning replaces the whole list reference rather than merging entries.
        /// </summary>
        [XmlArrayItemAttribute("DataItem", IsNullable = false)]
        public List<StringMap> MerchantInformation
        {
            get
            {
                return _MerchantInformation;
            }
            set
            {
                _MerchantInformation = value;
            }
        }

        /// <summary>
        /// Held as text, not as a DateTime, so no parsing or time-zone handling happens here and
        /// any string, including an empty one, is accepted.
        /// </summary>
        public string Timestamp
        {
            get
            {
                return _Timestamp;
            }
            set
            {
                _Timestamp = value;
            }
        }
    }

    /// <summary>
    /// Request type that looks up an earlier transaction through one of two reference strings.
    /// Neither reference is required by the code, and both can be set at once.
    /// </summary>
    public class GetTransactionRequest : Transaction
    {

        public GetTransactionRequest()
        {
            _Type = Transaction.Types.GetTransactionRequest;
        }

        public bool? PrintReceipt
        {
            get
            {
                return _PrintReceipt;
            }
            set
            {
                _PrintReceipt = value;
            }
        }

        /// <summary>
        /// Nothing here checks that this or OriginalExternalReference is filled in; a request with
        /// both left null is still constructed normally.
        /// </summary>
        public string OriginalInternalReference
        {
            get
            {
                return _OriginalInternalReference;
            }
            set
            {
                _OriginalInternalReference = value;
            }
        }

        public string OriginalExternalReference
        {
            get
            {
                return _OriginalExternalReference;
            }
            set
            {
                _OriginalExternalReference = value;
            }
        }

        public char? EnableDialog
        {
            get
            {
                return _EnableDialog;
            }
            set
            {
                _EnableDialog = value;
            }
        }

        /// <summary>
        /// Stored unchanged; no link to PrintReceipt or SendReceipt is enforced in this class.
        /// </summary>
        public string ReceiptData
        {
            get
            {
                return _ReceiptData;
            }
            set
            {
                _ReceiptData = value;
            }
        }

        public string EchoData
        {
            get
            {
                return _EchoData;
            }
            set
            {
                _EchoData = value;
            }
        }

        public bool? SendReceipt
        {
            get
            {
                return _SendReceipt;
            }
            set
            {
                _SendReceipt = value;
            }
        }

        public string SalesLocationID
        {
            get
            {
                return _SalesLocationID;
            }
            set
            {
                _SalesLocationID = value;
            }
        }
    }

    /// <summary>
    /// Smallest request with options: besides the type tag it exposes only echo data, the dialog
    /// option and the networking flag.
    /// </summary>
    public class InitializeRequest : Transaction
    {

        public InitializeRequest()
        {
            _Type = Transaction.Types.InitializeRequest;
        }

        public string EchoData
        {
            get
            {
                return _EchoData;
            }
            set
            {
                _EchoData = value;
            }
        }

        /// <summary>
        /// Same char encoding as the EnableDialog properties on the other request types, since all
        /// of them share one inherited field.
        /// </summary>
        public char? EnableDialog
        {
            get
            {
                return _EnableDialog;
            }
            set
            {
                _EnableDialog = value;
            }
        }

        public bool? EnableExternalNetworking
        {
            get
            {
                return _EnableExternalNetworking;
            }
            set
            {
                _EnableExternalNetworking = value;
            }
        }
    }

    /// <summary>
    /// Request type with the merchant language, an external reference and session options. It has
    /// no amounts and no cardholder language.
    /// </summary>
    public class LogonRequest : Transaction
    {
        public LogonRequest()
        {
            _Type = Transaction.Types.LogonRequest;
        }

        public string MerchantLanguage
        {
            get
            {
                return _MerchantLanguage;
            }
            set
            {
                _MerchantLanguage = value;
            }
        }

        /// <summary>
        /// Free text with no uniqueness or length check; two requests may carry the same value.
        /// </summary>
        public string ExternalReference
        {
            get
            {
                return _ExternalReference;
            }
            set
            {
                _ExternalReference = value;
            }
        }

        public string EchoData
        {
            get
            {
                return _EchoData;
            }
            set
            {
                _EchoData = value;
            }
        }

        public char? EnableDialog
        {
            get
            {
                return _EnableDialog;
            }
            set
            {
                _EnableDialog = value;
            }
        }

        public bool? EnableExternalNetworking
        {
            get
            {
                return _EnableExternalNetworking;
            }
            set
            {
                _EnableExternalNetworking = value;
            }
        }

        public string SalesLocationID
        {
            get
            {
                return _SalesLocationID;
            }
            set
            {
                _SalesLocationID = value;
            }
        }
    }

    /// <summary>
    /// Request type with only echo data and receipt data, so any other inherited field keeps
    /// whatever value the Transaction base gave it.
    /// </summary>
    public class PrintRequest : Transaction
    {
        public PrintRequest()
        {
            _Type = Transaction.Types.PrintRequest;
        }

        public string EchoData
        {
            get
            {
                return _EchoData;
            }
            set
            {
                _EchoData = value;
            }
        }

        /// <summary>
        /// The only payload this request exposes; it is stored as the caller supplies it, with no
        /// encoding applied here.
        /// </summary>
        public string ReceiptData
        {
            get
            {
                return _ReceiptData;
            }
            set
            {
                _ReceiptData = value;
            }
        }
    }

    /// <summary>
    /// Request type that asks for card data, naming the wanted items as plain strings along with a
    /// timeout value.
    /// </summary>
    public class ReadCardRequest : Transaction
    {

        public ReadCardRequest()
        {
            _Type = Transaction.Types.ReadCardRequest;
        }
        /// <summary>
        /// Unlike the StringMap lists, the entries here are bare strings, each written as its own
        /// DataItem element; null entries are not emitted as nil elements because IsNullable is
        /// false.
        /// </summary>
        [XmlArrayItemAttribute("DataItem", IsNullable = false)]
        public List<string> CardDataRequest
        {
            get
            {
                return _CardDataRequest;
            }
            set
            {
                _CardDataRequest = value;
            }
        }

        public string EchoData
        {
            get
            {
                return _EchoData;
            }
            set
            {
                _EchoData = value;
            }
        }

        /// <summary>
        /// Nullable int with no range check, so zero or negative values are stored unchanged; no
        /// unit is attached in this code.
        /// </summary>
        public int? CardInsertionTimeout
        {
            get
            {
                return _CardInsertionTimeout;
            }
            set
            {
                _CardInsertionTimeout = value;
            }
        }
    }

    /// <summary>
    /// Refund request type with the largest surface in this namespace apart from SaleRequest:
    /// amounts, currency, cashier and register IDs, custom data and several options.
    /// </summary>
    public class RefundRequest : Transaction
    {
        public RefundRequest()
        {
            _Type = Transaction.Types.RefundRequest;
        }

        public bool? PrintReceipt
        {
            get
            {
                return _PrintReceipt;
            }
            set
            {
                _PrintReceipt = value;
            }
        }

        /// <summary>
        /// Text rather than a number, so a code with leading zeros keeps them; the content is not
        /// validated.
        /// </summary>
        public string CurrencyCode
        {
            get
            {
                return _CurrencyCode;
            }
            set
            {
                _CurrencyCode = value;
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
                _CardholderLanguage = value;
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
                _MerchantLanguage = value;
            }
        }

        /// <summary>
        /// Unlike SaleRequest and FinalizeRequest, this class exposes only a base amount, with no
        /// VAT, extra or cashback figures.
        /// </summary>
        public int? BaseAmount
        {
            get
            {
                return _BaseAmount;
            }
            set
            {
                _BaseAmount = value;
            }
        }

        /// <summary>
        /// Cashier and register identifiers are independent strings; neither is required by this
        /// class.
        /// </summary>
        public string CashierId
        {
            get
            {
                return _CashierId;
            }
            set
            {
                _CashierId = value;
            }
        }

        public string RegisterId
        {
            get
            {
                return _RegisterId;
            }
            set
            {
                _RegisterId = value;
            }
        }

        public string ExternalReference
        {
            get
            {
                return _ExternalReference;
            }
            set
            {
                _ExternalReference = value;
            }
        }

        [XmlArrayItemAttribute("DataItem", IsNullable = false)]
        public List<StringMap> CustomData
        {
            get
            {
                return _CustomData;
            }
            set
            {
                _CustomData = value;
            }
        }

        public int? CardInsertionTimeout
        {
            get
            {
                return _CardInsertionTimeout;
            }
            set
            {
                _CardInsertionTimeout = value;
            }
        }

        public string EchoData
        {
            get
            {
                return _EchoData;
            }
            set
            {
                _EchoData = value;
            }
        }

        public string ReceiptData
        {
            get
            {
                return _ReceiptData;
            }
            set
            {
                _ReceiptData = value;
            }
        }

        /// <summary>
        /// char option with the same numeric XML encoding as EnableDialog; null leaves the option
        /// unset.
        /// </summary>
        public char? EntryOption
        {
            get
            {
                return _EntryOption;
            }
            set
            {
                _EntryOption = value;
            }
        }

        public char? EnableDialog
        {
            get
            {
                return _EnableDialog;
            }
            set
            {
                _EnableDialog = value;
            }
        }

        public string MerchantId
        {
            get
            {
                return _MerchantId;
            }
            set
            {
                _MerchantId = value;
            }
        }

        public bool? EnableExternalNetworking
        {
            get
            {
                return _EnableExternalNetworking;
            }
            set
            {
                _EnableExternalNetworking = value;
            }
        }

        /// <summary>
        /// Exists only on this request type among the ones here, yet it is backed by a field
        /// inherited from Transaction like all the others.
        /// </summary>
        public bool? UseDcc
        {
            get
            {
                return _UseDcc;
            }
            set
            {
                _UseDcc = value;
            }
        }

        public bool? SendReceipt
        {
            get
            {
                return _SendReceipt;
            }
            set
            {
                _SendReceipt = value;
            }
        }

        /// <summary>
        /// Separate from ExternalReference; the two are stored in different fields and never
        /// compared here.
        /// </summary>
        public string InvoiceReference
        {
            get
            {
                return _InvoiceReference;
            }
            set
            {
                _InvoiceReference = value;
            }
        }

        public string SalesLocationID
        {
            get
            {
                return _SalesLocationID;
            }
            set
            {
                _SalesLocationID = value;
            }
        }

        /// <summary>
        /// Plain string with no format check; it has no counterpart property on any other request
        /// class here.
        /// </summary>
        public string MobilePayReference
        {
            get
            {
                return _MobilePayReference;
            }
            set
            {
                _MobilePayReference = value;
            }
        }
    }

    /// <summary>
    /// Release request type: it reuses Token, custom data and receipt options, but carries no
    /// amounts.
    /// </summary>
    public class ReleaseRequest : Transaction
    {
        public ReleaseRequest()
        {
            _Type = Transaction.Types.ReleaseRequest;
        }

        public bool? PrintReceipt
        {
            get
            {
                return _PrintReceipt;
            }
            set
            {
                _PrintReceipt = value;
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
                _CardholderLanguage = value;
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
                _MerchantLanguage = value;
            }
        }

        public string ExternalReference
        {
            get
            {
                return _ExternalReference;
            }
            set
            {
                _ExternalReference = value;
            }
        }

        /// <summary>
        /// The same inherited field as FinalizeRequest.Token, so a value can be copied between the
        /// two request types without conversion.
        /// </summary>
        public string Token
        {
            get
            {
                return _Token;
            }
            set
            {
                _Token = value;
            }
        }

        /// <summary>
        /// Same layout as the other CustomData lists: a CustomData element that holds DataItem
        /// children.
        /// </summary>
        [XmlArrayItemAttribute("DataItem", IsNullable = false)]
        public List<StringMap> CustomData
        {
            get
            {
                return _CustomData;
            }
            set
            {
                _CustomData = value;
            }
        }

        public char? EnableDialog
        {
            get
            {
                return _EnableDialog;
            }
            set
            {
                _EnableDialog = value;
            }
        }

        public string MerchantId
        {
            get
            {
                return _MerchantId;
            }
            set
            {
                _MerchantId = value;
            }
        }

        /// <summary>
        /// Null, true and false are stored as three separate states.
        /// </summary>
        public bool? EnableExternalNetworking
        {
            get
            {
                return _EnableExternalNetworking;
            }
            set
            {
                _EnableExternalNetworking = value;
            }
        }

        public string ReceiptData
        {
            get
            {
                return _ReceiptData;
            }
            set
            {
                _ReceiptData = value;
            }
        }

        public string EchoData
        {
            get
            {
                return _EchoData;
            }
            set
            {
                _EchoData = value;
            }
        }

        public bool? SendReceipt
        {
            get
            {
                return _SendReceipt;
            }
            set
            {
                _SendReceipt = value;
            }
        }

        public string SalesLocationID
        {
            get
            {
                return _SalesLocationID;
            }
            set
            {
                _SalesLocationID = value;
            }
        }
    }

    /// <summary>
    /// Reversal request type that names the transaction to undo through original internal and
    /// external references, alongside its own ExternalReference.
    /// </summary>
    public class ReversalRequest : Transaction
    {
        public ReversalRequest()
        {
            _Type = Transaction.Types.ReversalRequest;
        }
        public bool? PrintReceipt
        {
            get
            {
                return _PrintReceipt;
            }
            set
            {
                _PrintReceipt = value;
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
                _CardholderLanguage = value;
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
                _MerchantLanguage = value;
            }
        }

        public string ExternalReference
        {
            get
            {
                return _ExternalReference;
            }
            set
            {
                _ExternalReference = value;
            }
        }

        /// <summary>
        /// Kept apart from ExternalReference: this one identifies the earlier transaction, while
        /// ExternalReference is this request's own value.
        /// </summary>
        public string OriginalInternalReference
        {
            get
            {
                return _OriginalInternalReference;
            }
            set
            {
                _OriginalInternalReference = value;
            }
        }

        public string OriginalExternalReference
        {
            get
            {
                return _OriginalExternalReference;
            }
            set
            {
                _OriginalExternalReference = value;
            }
        }

        /// <summary>
        /// Stored as given; PrintReceipt and SendReceipt are separate flags and are not derived
        /// from it.
        /// </summary>
        public string ReceiptData
        {
            get
            {
                return _ReceiptData;
            }
            set
            {
                _ReceiptData = value;
            }
        }

        public char? EnableDialog
        {
            get
            {
                return _EnableDialog;
            }
            set
            {
                _EnableDialog = value;
            }
        }

        public string MerchantId
        {
            get
            {
                return _MerchantId;
            }
            set
            {
                _MerchantId = value;
            }
        }

        public bool? EnableExternalNetworking
        {
            get
            {
                return _EnableExternalNetworking;
            }
            set
            {
                _EnableExternalNetworking = value;
            }
        }

        /// <summary>
        /// The getter returns the live list, so changes made through it affect this instance
        /// directly.
        /// </summary>
        [XmlArrayItemAttribute("DataItem", IsNullable = false)]
        public List<StringMap> CustomData
        {
            get
            {
                return _CustomData;
            }
            set
            {
                _CustomData = value;
            }
        }

        public string EchoData
        {
            get
            {
                return _EchoData;
            }
            set
            {
                _EchoData = value;
            }
        }

        public bool? SendReceipt
        {
            get
            {
                return _SendReceipt;
            }
            set
            {
                _SendReceipt = value;
            }
        }

        public string SalesLocationID
        {
            get
            {
                return _SalesLocationID;
            }
            set
            {
                _SalesLocationID = value;
            }
        }
    }

    /// <summary>
    /// Sale request type exposing every amount field seen in this namespace, plus verification,
    /// authorization and entry options.
    /// </summary>
    public class SaleRequest : Transaction
    {

        public SaleRequest()
        {
            _Type = Transaction.Types.SaleRequest;
        }

        public bool? PrintReceipt
        {
            get
            {
                return _PrintReceipt;
            }
            set
            {
                _PrintReceipt = value;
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
                _CurrencyCode = value;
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
                _CardholderLanguage = value;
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
                _MerchantLanguage = value;
            }
        }

        public string MerchantId
        {
            get
            {
                return _MerchantId;
            }
            set
            {
                _MerchantId = value;
            }
        }

        /// <summary>
        /// BaseAmount, VATAmount, ExtraAmount and CashbackAmount are four independent int? fields;
        /// no total is computed and no amount is required to be non-negative, so checking their
        /// combination is left to the code that consumes them.
        /// </summary>
        public int? BaseAmount
        {
            get
            {
                return _BaseAmount;
            }
            set
            {
                _BaseAmount = value;
            }
        }

        public int? VATAmount
        {
            get
            {
                return _VATAmount;
            }
            set
            {
                _VATAmount = value;
            }
        }

        public string CashierId
        {
            get
            {
                return _CashierId;
            }
            set
            {
                _CashierId = value;
            }
        }

        public string RegisterId
        {
            get
            {
                return _RegisterId;
            }
            set
            {
                _RegisterId = value;
            }
        }

        public int? ExtraAmount
        {
            get
            {
                return _ExtraAmount;
            }
            set
            {
                _ExtraAmount = value;
            }
        }

        /// <summary>
        /// Appears only on this request type among the ones here; setting it does not adjust any
        /// other amount.
        /// </summary>
        public int? CashbackAmount
        {
            get
            {
                return _CashbackAmount;
            }
            set
            {
                _CashbackAmount = value;
            }
        }

        public string ExternalReference
        {
            get
            {
                return _ExternalReference;
            }
            set
            {
                _ExternalReference = value;
            }
        }

        /// <summary>
        /// Stored as a char and written to XML as its numeric code; null means the caller made no
        /// choice.
        /// </summary>
        public char? VerificationOption
        {
            get
            {
                return _VerificationOption;
            }
            set
            {
                _VerificationOption = value;
            }
        }

        /// <summary>
        /// Independent of VerificationOption; no combination of the two is rejected here.
        /// </summary>
        public char? AuthorizationOption
        {
            get
            {
                return _AuthorizationOption;
            }
            set
            {
                _AuthorizationOption = value;
            }
        }

        [XmlArrayItemAttribute("DataItem", IsNullable = false)]
        public List<StringMap> CustomData
        {
            get
            {
                return _CustomData;
            }
            set
            {
                _CustomData = value;
            }
        }

        /// <summary>
        /// Same unchecked int? storage as in ReadCardRequest and RefundRequest.
        /// </summary>
        public int? CardInsertionTimeout
        {
            get
            {
                return _CardInsertionTimeout;
            }
            set
            {
                _CardInsertionTimeout = value;
            }
        }

        public string EchoData
        {
            get
            {
                return _EchoData;
            }
            set
            {
                _EchoData = value;
            }
        }

        public string ReceiptData
        {
            get
            {
                return _ReceiptData;
            }
            set
            {
                _ReceiptData = value;
            }
        }

        public char? EntryOption
        {
            get
            {
                return _EntryOption;
            }
            set
            {
                _EntryOption = value;
            }
        }

        public char? EnableDialog
        {
            get
            {
                return _EnableDialog;
            }
            set
            {
                _EnableDialog = value;
            }
        }

        public bool? EnableExternalNetworking
        {
            get
            {
                return _EnableExternalNetworking;
            }
            set
            {
                _EnableExternalNetworking = value;
            }
        }

        public bool? SendReceipt
        {
            get
            {
                return _SendReceipt;
            }
            set
            {
                _SendReceipt = value;
            }
        }

        public string SalesLocationID
        {
            get
            {
                return _SalesLocationID;
            }
            set
            {
                _SalesLocationID = value;
            }
        }
    }

    /// <summary>
    /// Settlement request type: it carries an integration key, an extra-information flag and the
    /// shared receipt and session options, but no amounts.
    /// </summary>
    public class SettleRequest : Transaction
    {
        public SettleRequest()
        {
            _Type = Transaction.Types.SettleRequest;
        }

        public bool? PrintReceipt
        {
            get
            {
                return _PrintReceipt;
            }
            set
            {
                _PrintReceipt = value;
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
                _MerchantLanguage = value;
            }
        }

        public string ExternalReference
        {
            get
            {
                return _ExternalReference;
            }
            set
            {
                _ExternalReference = value;
            }
        }

        public char? EnableDialog
        {
            get
            {
                return _EnableDialog;
            }
            set
            {
                _EnableDialog = value;
            }
        }

        public string EchoData
        {
            get
            {
                return _EchoData;
            }
            set
            {
                _EchoData = value;
            }
        }

        public string ReceiptData
        {
            get
            {
                return _ReceiptData;
            }
            set
            {
                _ReceiptData = value;
            }
        }
        public string MerchantId
        {
            get
            {
                return _MerchantId;
            }
            set
            {
                _MerchantId = value;
            }
        }

        public bool? EnableExternalNetworking
        {
            get
            {
                return _EnableExternalNetworking;
            }
            set
            {
                _EnableExternalNetworking = value;
            }
        }

        /// <summary>
        /// The public name is Key while the field behind it is _IntegrationKey, so XML and callers
        /// see Key even though the stored field carries the longer name.
        /// </summary>
        public string Key
        {
            get
            {
                return _IntegrationKey;
            }
            set
            {
                _IntegrationKey = value;
            }
        }

        /// <summary>
        /// Three-state flag; leaving it null is a separate state from setting it to false.
        /// </summary>
        public bool? ExtraSettleInformation
        {
            get
            {
                return _ExtraSettleInformation;
            }
            set
            {
                _ExtraSettleInformation = value;
            }
        }

        public bool? SendReceipt
        {
            get
            {
                return _SendReceipt;
            }
            set
            {
                _SendReceipt = value;
            }
        }

        /// <summary>
        /// Same inherited field and pass-through behavior as SalesLocationID on every other request
        /// type here.
        /// </summary>
        public string SalesLocationID
        {
            get
            {
                return _SalesLocationID;
            }
            set
            {
                _SalesLocationID = value;
            }
        }
    }
}
