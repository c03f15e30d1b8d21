/*
 * Base class for outgoing requests. Each subclass stores its values in the protected nullable
 * fields declared here. ValidateAndSet runs first over the ECRMessage and rejects message types
 * that are not requests. It then validates every non-null field it handles against the DataElement
 * rules for the message's protocol version, and writes the accepted values into the message with a
 * data-type tag. The Validate* helpers share one pattern: the element must be known, then
 * digit-string, length or value-range checks apply, then the acceptable-values list applies.
 * List-valued fields are joined with the ECRMessage.US separator by the AddUS overloads.
 * ValidateResponseType classifies incoming type numbers.
 */
using System;
using System.Collections.Generic;
using System.Text;

namespace Talnedor.Connect2T
{
    public abstract class Transaction : DataElements
    {
        #region NOTES
        /* -----------------------------------------------------------------
         * ATTRIBUTES
         * Type
         * PrintReceipt
         * CardholderLanguage
         * MerchantLanguage
         * BaseAmount
         * VATAmount
         * CashbackAmount
         * ExtraAmount
         * OriginalExternalReference
         * OriginalInternalReference
         * VerificationOption
         * AuthorizationOption
         * CustomData
         * EnableDialog
         * CardInsertionTimeout
         * EchoData
         * ReceiptData
         * CardDataRequest
         * EntryOption
         * Key
         * ProtocolVersion
         * Token
         * Bonus
         * CashierId
         * RegisterId
         * CurrencyCode
         * CurrencySymbol
         * EnableExternalNetworking
         * ExternalReference
         * Result
         * Status
         * TransactionResult
         * TransactionType
         * SurchargeAmount
         * TotalAmount
         * InternalReference
         * BatchReference
         * TalnedorReference
         * RetrievalReference
         * ReversalReference
         * SettleReference
         * InternalReferenceList
         * Timestamp
         * EntryMode
         * VerificationMethod
         * AuthorizationMethod
         * AuthorizationResponder
         * AccountType
         * FinancialInstitution
         * SPDHResponseCode
         * ApprovalCode
         * MaskedPAN
         * EMVData
         * EncryptedInformation
         * MerchantInformation
         * MaintenanceStatus
         * TerminalId
         * AcquirerId
         * MerchantId
         * ProductName
         * CardholderName
         * ISOResponseCode
         * ClosingReference
         * CardData
         * PreferredProtocolVersion
         * SoftwareVersion
         * SoftwareCompatibility
         * TargetSoftwareVersion
         * TargetSoftwareCompatibility
         * UnmaskedPAN
         * TerminalInfo
         * DialogId
         * DialogType
         * DialogText
         * DialogTitle
         * DialogOptions
         * DialogResult
         * ---------------------------------------------------------------*/
        #endregion
#region ENUM TYPE
        // Result codes the network proxy answers with.
        internal enum Result { OK = 0, ECR_TIMEOUT = 100, ECR_JOBFAILED = 105, ECR_WRONG_MESSAGE_FORMAT = 207, ECR_COMMUNICATION_ERROR = 300, ECR_CONNECTION_ERROR = 301, ECR_RECEIVE_ERROR = 301 }
        /// <summary>
        /// Requests use even numbers and each response is its request number plus one, for example
        /// LogonRequest 16 and LogonResponse 17. The value 41 is skipped, so CancelRequest 40 has
        /// no paired response value. ValidateRequestType and ValidateResponseType depend on this
        /// even/odd layout.
        /// </summary>
        internal enum Types
        {
            SaleRequest = 0,
            SaleResponse = 1,
            RefundRequest = 2,
            RefundResponse = 3,
            ReversalRequest = 4,
            ReversalResponse = 5,
            CFTRequest = 6,
            CFTResponse = 7,
            AuthorizeRequest = 8,
            AuthorizeResponse = 9,
            IncrementRequest = 10,
            IncrementResponse = 11,
            FinalizeRequest = 12,
            FinalizeResponse = 13,
            ReleaseRequest = 14,
            ReleaseResponse = 15,
            LogonRequest = 16,
            LogonResponse = 17,
            SettleRequest = 18,
            SettleResponse = 19,
            GetTransactionRequest = 20,
            GetTransactionResponse = 21,
            TransactionListRequest = 22,
            TransactionListResponse = 23,
            InitializeRequest = 24,
            InitializeResponse = 25,
            SoftwareUpdateRequest = 26,
            SoftwareUpdateResponse = 27,
            GetInformationRequest = 28,
            GetInformationResponse = 29,
            ConnectRequest = 30,
            ConnectResponse = 31,
            SendRequest = 32,
            SendResponse = 33,
            ReceiveRequest = 34,
            ReceiveResponse = 35,
            DisconnectRequest = 36,
            DisconnectResponse = 37,
            DialogRequest = 38,
            DialogResponse = 39,
            CancelRequest = 40,
            PrintRequest = 42,
            PrintResponse = 43,
            ReadCardRequest = 44,
            ReadCardResponse = 45
        }
#endregion

        /// <summary>
        /// These bound the type numbers that ValidateResponseType accepts. They match SaleRequest
        /// and ReadCardResponse, so adding a type above 45 needs LAST_MESSAGE raised as well.
        /// </summary>
        internal const int FIRST_MESSAGE = 0;
        internal const int LAST_MESSAGE = 45;

        /// <summary>
        /// Set by each subclass constructor and exposed through MessageType.
        /// </summary>
        internal Types _Type;

        /// <summary>
        /// Null means the field is not sent: ValidateAndSet skips every null scalar field it
        /// handles.
        /// </summary>
        protected bool? _PrintReceipt = null;
        protected bool? _EnableExternalNetworking = null;
        protected bool? _Onboard = null;
        protected int? _DialogId;
        protected int? _DialogType;
        protected string _DialogText;
        protected string _DialogTitle;
        protected string _DialogResult;
        protected string _MerchantLanguage;
        protected string _OriginalInternalReference;
        protected string _OriginalExternalReference;
        protected char? _VerificationOption;
        protected char? _AuthorizationOption;
        protected char? _EnableDialog;
        protected int? _CardInsertionTimeout;
        protected string _ReceiptData;
        /// <summary>
        /// The list fields created in the constructor use an empty list for "not sent". The others
        /// stay null until assigned.
        /// </summary>
        protected List<string> _CardDataRequest;
        protected char? _EntryOption;
        protected string _Key;
        protected string _EchoData;
        protected string _Token;
        protected int? _Bonus;
        protected string _ProtocolVersion;
        protected string _CardholderLanguage;
        protected string _CashierId;
        protected string _RegisterId;
        protected string _CurrencyCode;
        protected int? _BaseAmount;
        protected int? _VATAmount;
        protected int? _CashbackAmount;
        protected int? _ExtraAmount;
        protected string _ExternalReference;
        protected List<StringMap> _CustomData;
        protected List<string> _TerminalInfoRequest;
        protected int? _Result;
        protected int? _Status;
        protected int? _TransactionResult;
        protected int? _TransactionType;
        protected string _CurrencySymbol;
        protected int? _SurchargeAmount;
        protected int? _TotalAmount;
        protected string _InternalReference;
        protected string _BatchReference;
        protected string _TalnedorReference;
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
        protected string _MerchantId;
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
        protected List<StringMap> _TerminalInfo;
        protected List<StringMap> _DialogOptions;

        /// <summary>
        /// Gives other classes in the assembly access to the type the subclass set.
        /// </summary>
        internal Types MessageType
        {
            get { return _Type; }
            set { _Type = value; }
        }

        /// <summary>
        /// Creates the eight lists that are read or filled without a null check. ValidateAndSet
        /// reads Count on _CustomData, _CardDataRequest and _TerminalInfoRequest.
        /// GetInformationRequest adds to _TerminalInfoRequest straight after this constructor
        /// returns. Because base constructors run before subclass bodies, subclasses can rely on
        /// these lists existing.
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
        /// Copies this transaction into Message one field at a time. Each non-null field goes
        /// through its Validate* helper and, if accepted, is written with a data-type tag, and
        /// retval becomes true. A rejected field only writes text under Field.Message and does not
        /// reset retval. So true means at least one field was accepted, or the protocol version was
        /// null, not that every field passed. False comes back when the message type is rejected or
        /// when nothing was accepted.
        /// </summary>
        internal bool ValidateAndSet(ECRMessage Message)
        {
            bool retval = false;

            #region General
            // This must come first. Every Validate* helper looks up its DataElement by
            // _ProtocolVersion, so all checks below use the message's version, and the same value
            // is later validated and written back as Field.ProtocolVersion.
            _ProtocolVersion = Message.ProtocolVersion;
            // Checks Message.Type, and on failure returns false before any field is written.
            if (!ValidateRequestType(Message.Type))
            {
                Message.Set(Field.Message, "Unknown request message type!");
                return retval;
            }

            // PrintReceipt is written as TYPE_LOGIC without validation and does not change retval.
            if (_PrintReceipt != null)
                Message.Set(Field.PrintReceipt, new ECRData((int)ECRData.DataTypes.TYPE_LOGIC, _PrintReceipt));
            // Pattern for the string fields: ValidateString decides, the value is written as
            // TYPE_STRING, and a failure records its own text under Field.Message.
            if (_CardholderLanguage != null)
            {
                if (ValidateString(_CardholderLanguage, Field.CardholderLanguage))
                {
                    Message.Set(Field.CardholderLanguage, new ECRData((int)ECRData.DataTypes.TYPE_STRING, _CardholderLanguage));
                    retval = true;
                }
                else
                    Message.Set(Field.Message, "Validation of CardholderLanguage failed!");
            }
            if (_MerchantLanguage != null)
            {
                if (ValidateString(_MerchantLanguage, Field.MerchantLanguage))
                {
                    Message.Set(Field.MerchantLanguage, new ECRData((int)ECRData.DataTypes.TYPE_STRING, _MerchantLanguage));
                    retval = true;
                }
                else
                    Message.Set(Field.Message, "Validation of MerchantLanguage failed!");
            }
            if (_CashierId != null)
            {
                if (ValidateString(_CashierId, Field.CashierId))
                {
                    Message.Set(Field.CashierId, new ECRData((int)ECRData.DataTypes.TYPE_STRING, _CashierId));
                    retval = true; 
                }
                else
                    Message.Set(Field.Message, "Validation of CashierId failed!");
            }
            if (_RegisterId != null)
            {
                if (ValidateString(_RegisterId, Field.RegisterId))
                {
                    Message.Set(Field.RegisterId, new ECRData((int)ECRData.DataTypes.TYPE_STRING, _RegisterId));
                    retval = true;
                }
                else
                    Message.Set(Field.Message, "Validation of RegisterId failed!");
            }
            if (_CurrencyCode != null)
            {
                if (ValidateString(_CurrencyCode, Field.CurrencyCode))
                {
                    Message.Set(Field.CurrencyCode, new ECRData((int)ECRData.DataTypes.TYPE_STRING, _CurrencyCode));
                    retval = true;
                }
                else
                    Message.Set(Field.Message, "Validation of CurrencyCode failed!");
            }
            // Amounts are checked by ValidateInt and written as TYPE_AMOUNT.
            if (_BaseAmount != null)
            {
                if (ValidateInt(_BaseAmount, Field.BaseAmount))
                {
                    Message.Set(Field.BaseAmount, new ECRData((int)ECRData.DataTypes.TYPE_AMOUNT, _BaseAmount));
                    retval = true;
                }
                else
                    Message.Set(Field.Message, "Validation of BaseAmount failed!");
            }
            if (_VATAmount != null)
            {
                if (ValidateInt(_VATAmount, Field.VATAmount))
                {
                    Message.Set(Field.VATAmount, new ECRData((int)ECRData.DataTypes.TYPE_AMOUNT, _VATAmount));
                    retval = true;
                }
                else
                    Message.Set(Field.Message, "Validation of VATAmount failed!");
            }
            if (_CashbackAmount != null)
            {
                if (ValidateInt(_CashbackAmount, Field.CashbackAmount))
                {
                    Message.Set(Field.CashbackAmount, new ECRData((int)ECRData.DataTypes.TYPE_AMOUNT, _CashbackAmount));
                    retval = true;
                }
                else
                    Message.Set(Field.Message, "Validation of CashbackAmount failed!");
            }
            if (_ExtraAmount != null)
            {
                if (ValidateInt(_ExtraAmount, Field.ExtraAmount))
                {
                    Message.Set(Field.ExtraAmount, new ECRData((int)ECRData.DataTypes.TYPE_AMOUNT, _ExtraAmount));
                    retval = true;
                }
                else
                    Message.Set(Field.Message, "Validation of ExtraAmount failed!");
            }
            if (_ExternalReference != null)
            {
                if (ValidateString(_ExternalReference, Field.ExternalReference))
                {
                    Message.Set(Field.ExternalReference, new ECRData((int)ECRData.DataTypes.TYPE_STRING, _ExternalReference));
                    retval = true;
                }
                else
                    Message.Set(Field.Message, "Validation of ExternalReference failed!");
            }
            if (_VerificationOption != null)
            {
                if (ValidateChar(_VerificationOption, Field.VerificationOption))
                {
                    // This option is written as its string form, while the other char options
                    // below pass the char? value itself.
                    Message.Set(Field.VerificationOption, new ECRData((int)ECRData.DataTypes.TYPE_CHAR, _VerificationOption.ToString()));
                    retval = true;
                }
                else
                    Message.Set(Field.Message, "Validation of VerificationOption failed!");
            }
            // Onboard, like EnableExternalNetworking further down, is written unchecked and sets
            // retval to true.
            if (_Onboard != null)
            {
                Message.Set(Field.Onboard, new ECRData((int)ECRData.DataTypes.TYPE_LOGIC, _Onboard));
                retval = true;
            }
            if (_AuthorizationOption != null)
            {
                if (ValidateChar(_AuthorizationOption, Field.AuthorizationOption))
                {
                    Message.Set(Field.AuthorizationOption, new ECRData((int)ECRData.DataTypes.TYPE_CHAR, _AuthorizationOption));
                    retval = true;
                }
                else
                    Message.Set(Field.Message, "Validation of AuthorizationOption failed!");
            }
            // The Count check keeps empty lists out. AddUS on an empty list would call
            // StringBuilder.Remove at index -1 and throw.
            if (_CustomData.Count != 0)
            {
                if (ValidateStringMap(_CustomData, Field.CustomData))
                {
                    // CustomData is tagged TYPE_CUSTOMDATA and joined as key, US, value pairs. The
                    // plain string lists below use TYPE_MULTIDATA.
                    Message.Set(Field.CustomData, new ECRData((int)ECRData.DataTypes.TYPE_CUSTOMDATA, AddUS(_CustomData)));
                    retval = true;
                }
                else
                    Message.Set(Field.Message, "Validation of CustomData failed!");

            }
            if (_EnableDialog != null)
            {
                if (ValidateChar(_EnableDialog, Field.EnableDialog))
                {
                    Message.Set(Field.EnableDialog, new ECRData((int)ECRData.DataTypes.TYPE_CHAR, _EnableDialog));
                    retval = true;
                }
                else
                    Message.Set(Field.Message, "Validation of EnableDialog failed!");
            }
            if (_CardInsertionTimeout != null)
            {
                if (ValidateInt(_CardInsertionTimeout, Field.CardInsertionTimeout))
                {
                    // The timeout reuses the amount data type and ValidateInt's range rules.
                    Message.Set(Field.CardInsertionTimeout, new ECRData((int)ECRData.DataTypes.TYPE_AMOUNT, _CardInsertionTimeout));
                    retval = true;
                }
                else
                    Message.Set(Field.Message, "Validation of CardInsertionTimeout failed!");
            }
            if (_EchoData != null)
            {
                if (ValidateString(_EchoData, Field.EchoData))
                {
                    Message.Set(Field.EchoData, new ECRData((int)ECRData.DataTypes.TYPE_STRING, _EchoData));
                    retval = true;
                }
                else
                    Message.Set(Field.Message, "Validation of EchoData failed!");
            }
            if (_EnableExternalNetworking != null)
            {
                Message.Set(Field.EnableExternalNetworking, new ECRData((int)ECRData.DataTypes.TYPE_LOGIC, _EnableExternalNetworking));
                retval = true;
            }
            if (_EntryOption != null)
            {
                if (ValidateChar(_EntryOption, Field.EntryOption))
                {
                    Message.Set(Field.EntryOption, new ECRData((int)ECRData.DataTypes.TYPE_CHAR, _EntryOption));
                    retval = true;
                }
                else
                    Message.Set(Field.Message, "Validation of EntryOption failed!");
            }
            if (_Bonus != null)
            {
                if (ValidateInt(_Bonus, Field.Bonus))
                {
                    Message.Set(Field.Bonus, new ECRData((int)ECRData.DataTypes.TYPE_AMOUNT, _Bonus));
                    retval = true;
                }
                else
                    Message.Set(Field.Message, "Validation of Bonus failed!");
            }
            if (_ReceiptData != null)
            {
                if (ValidateString(_ReceiptData, Field.ReceiptData))
                {
                    Message.Set(Field.ReceiptData, new ECRData((int)ECRData.DataTypes.TYPE_STRING, _ReceiptData));
                    retval = true;
                }
                else
                    Message.Set(Field.Message, "Validation of ReceiptData failed!");
            }
            if (_CardDataRequest.Count != 0)
            {
                if (ValidateStringList(_CardDataRequest, Field.CardDataRequest))
                {
                    Message.Set(Field.CardDataRequest, new ECRData((int)ECRData.DataTypes.TYPE_MULTIDATA, AddUS(_CardDataRequest)));
                    retval = true;
                }
                else
                    Message.Set(Field.Message, "Validation of CardDataRequest failed!");
            }
            if (_Key != null)
            {
                if (ValidateString(_Key, Field.Key))
                {
                    Message.Set(Field.Key, new ECRData((int)ECRData.DataTypes.TYPE_STRING, _Key));
                    retval = true;
                }
                else
                    Message.Set(Field.Message, "Validation of Key failed!");
            }
            // A null version skips this field but forces retval to true. A request whose message
            // carries no protocol version therefore returns true even if every other field failed.
            if (_ProtocolVersion != null)
            {
                if (ValidateString(_ProtocolVersion, Field.ProtocolVersion))
                {
                    Message.Set(Field.ProtocolVersion, new ECRData((int)ECRData.DataTypes.TYPE_STRING, _ProtocolVersion));
                    retval = true;
                }
                else
                    Message.Set(Field.Message, "Validation of ProtocolVersion failed!");
            }
            else
            {
                retval = true;
            }
            if (_OriginalInternalReference != null)
            {
                if (ValidateString(_OriginalInternalReference, Field.OriginalInternalReference))
                {
                    Message.Set(Field.OriginalInternalReference, new ECRData((int)ECRData.DataTypes.TYPE_STRING, _OriginalInternalReference));
                    retval = true;
                }
                else
                    Message.Set(Field.Message, "Validation of OriginalInternalReference failed!");
            }
            if (_OriginalExternalReference != null)
            {
                if (ValidateString(_OriginalExternalReference, Field.OriginalExternalReference))
                {
                    Message.Set(Field.OriginalExternalReference, new ECRData((int)ECRData.DataTypes.TYPE_STRING, _OriginalExternalReference));
                    retval = true;
                }
                else
                    Message.Set(Field.Message, "Validation of OriginalExternalReference failed!");
            }
            if (_Token != null)
            {
                if (ValidateString(_Token, Field.Token))
                {
                    Message.Set(Field.Token, new ECRData((int)ECRData.DataTypes.TYPE_STRING, _Token));
                    retval = true;
                }
                else
                    Message.Set(Field.Message, "Validation of Token failed!");
            }
            // This carries the field names that GetInformationRequest adds in its constructor.
            // With three names the value is name1 US name2 US name3.
            if (_TerminalInfoRequest.Count != 0)
            {
                if (ValidateStringList(_TerminalInfoRequest, Field.TerminalInfoRequest))
                {
                    Message.Set(Field.TerminalInfoRequest, new ECRData((int)ECRData.DataTypes.TYPE_MULTIDATA, AddUS(_TerminalInfoRequest)));
                    retval = true;
                }
                else
                    Message.Set(Field.Message, "Validation of TerminalInfoRequest failed!");
            }
            if (_PreferredProtocolVersion != null)
            {
                if (ValidateString(_PreferredProtocolVersion, Field.PreferredProtocolVersion))
                {
                    Message.Set(Field.PreferredProtocolVersion, new ECRData((int)ECRData.DataTypes.TYPE_STRING, _PreferredProtocolVersion));
                    retval = true;
                }
                else
                    Message.Set(Field.Message, "Validation of PreferredProtocolVersion failed!");
            }
            if (_DialogResult != null)
            {
                if (ValidateString(_DialogResult, Field.DialogResult))
                {
                    Message.Set(Field.DialogResult, new ECRData((int)ECRData.DataTypes.TYPE_STRING, _DialogResult));
                    retval = true;
                }
                else
                    Message.Set(Field.Message, "Validation of DialogResult failed!");
            }
            #endregion
            // Returns the accumulated flag. Callers that need to know which field failed must read
            // the text left under Field.Message.
            return retval;
        }

        /// <summary>
        /// Returns false when the element is unknown for the current version. Otherwise a null Char
        /// passes, and a non-null Char must be a digit if the element is a digit string. It must
        /// then appear in AcceptableValues, unless that list is empty. Example: with acceptable
        /// values "0" and "1", '1' passes and '2' fails.
        /// </summary>
        internal bool ValidateChar(char? Char, Field Field)
        {
            bool retval = false;
            DataElement De = GetDataElement((int)Field, _ProtocolVersion);

            if (De.Id != null)
            {
                if (Char != null)
                {
                    string c = Char.ToString();
                    if (c.Length > 1)
                    { 
                        //Can't be more than 1 char...
                        return false;
                    }
                    if (De.IsDigitString)
                    {
                        if (!(char.IsDigit((char)Char)))
                        {
                            //It isn't a digit
                            return false;                                       
                        }
                    } 

                    if (De.AcceptableValues.Contains(Char.ToString()) || De.AcceptableValues.Count == 0)
                        retval = true;
                }
                else
                    retval = true;
            }

            return retval;
        }

        internal bool ValidateInt(int? Value, Field Field)
        {
            bool retval = false;
            // Unlike the other helpers, this builds a DataElement directly from the field and
            // version instead of calling GetDataElement.
            DataElement De = new DataElement((int)Field, _ProtocolVersion);
                if (De.Id != null)
                {
                    if (Value != null)
                    {
                        // A MinValue and MaxValue of 0 and 0 means no range. Otherwise the value
                        // itself must lie inside the range: with 1 to 100, 150 fails.
                        if (De.MinValue != 0 || De.MaxValue != 0)
                        {
                            if (Value < De.MinValue || Value > De.MaxValue)
                            {
                                return false;
                            }
                        }
                        if (Value.ToString().Length > 12)
                        {
                            return false;
                        }
                        // Acceptable values are compared with the decimal text of the number, so 5
                        // must be listed as "5".
                        if (De.AcceptableValues.Contains(Value.ToString()) || De.AcceptableValues.Count == 0)
                            retval = true;
                    }
                    else
                        retval = true;
                }               

            return retval;
        }

        /// <summary>
        /// StrValue must be non-null, because its Length is read; callers check for null first. An
        /// unknown element fails. Digit-string elements must parse as a long, so an all-digit
        /// string too long for a long still fails.
        /// </summary>
        internal bool ValidateString(string StrValue, Field Field)
        {
            DataElement De = GetDataElement((int)Field, _ProtocolVersion);
            if (De.Id == null)
            {
                return false;
            }
            if (De.IsDigitString)
            { 
                long j = 0;
                if (!(long.TryParse(StrValue, out j)))
                {
                    return false;
                }
            }
            // Here MinValue and MaxValue bound the string length, not a number: with 2 to 2, "AB"
            // passes and "ABC" fails.
            if (De.MinValue != 0 || De.MaxValue != 0)
            {
                if (StrValue.Length < De.MinValue || StrValue.Length > De.MaxValue)
                {
                    return false;
                }
            }

            if (!De.AcceptableValues.Contains(StrValue) && De.AcceptableValues.Count > 0)
                return false;
            else
                return true;
        }

        /// <summary>
        /// Applies the length, digit and acceptable-value rules to each entry and stops at the
        /// first failure. An empty list passes when the element is known.
        /// </summary>
        internal bool ValidateStringList(List<string> StrList, Field Field)
        {
            DataElement De = GetDataElement((int)Field, _ProtocolVersion);
            long j;
            if (De.Id == null)
                return false;

            foreach (string S in StrList)
            {
                if (De.MinValue != 0 || De.MaxValue != 0)
                {
                    if (S.Length < De.MinValue || S.Length > De.MaxValue)
                    {
                        return false;
                    }
                }
                if (De.IsDigitString)
                {
                    if (!(long.TryParse(S, out j)))
                    {
                        return false;
                    }
                }
                if (!De.AcceptableValues.Contains(S) && De.AcceptableValues.Count > 0)
                    return false;
            }
            return true;
        }
        /// <summary>
        /// Digit-string elements need both key and value to parse as long. The length limits apply
        /// only to the value, and the acceptable values are matched only against the key.
        /// </summary>
        internal bool ValidateStringMap(List<StringMap> StrMap, Field Field)
        {
            DataElement De = GetDataElement((int)Field, _ProtocolVersion);
            long j;
            if (De.Id == null)
            {
                return false;
            }
            for (int x = 0; x < StrMap.Count; x++)
            {
                if (De.IsDigitString)
                {
                    if (!(long.TryParse(StrMap[x].key, out j)))
                    {
                        return false;
                    }
                    if (!(long.TryParse(StrMap[x].value, out j)))
                    {
                        return false;
                    }
                }
                if (De.MinValue != 0 || De.MaxValue != 0)
                {
                    if (StrMap[x].value.Length < De.MinValue || StrMap[x].value.Length > De.MaxValue)
                    {
                        return false;
                    }
                }
                if (!De.AcceptableValues.Contains(StrMap[x].key) && De.AcceptableValues.Count > 0)
                    return false;
            }
            return true;
        }

        /// <summary>
        /// Accepts even type numbers from 0 to 44, which are the requests, and from the odd numbers
        /// only DialogResponse, the ECR's reply to a terminal dialog. Example: 8 passes, 39 passes,
        /// 9 fails, 45 is out of range.
        /// </summary>
        internal bool ValidateRequestType(Types MsgType)
        {
            bool retval = false;

            if ((int)MsgType >= (int)Types.SaleRequest && (int)MsgType <= (int)Types.ReadCardRequest)
            {
                if ((int)MsgType % 2 == 0)
                {
                    retval = true;
                }
                else if (MsgType == Types.DialogResponse)
                    retval = true;
            }

            return retval;
        }
        
        /// <summary>
        /// Works on the raw type number of an incoming message. Odd numbers from 0 to 45 pass, as
        /// do the five requests Connect, Send, Receive, Disconnect and Dialog, which also arrive as
        /// incoming messages. Example: 21 passes, 20 fails, 38 passes, 46 fails.
        /// </summary>
        internal static bool ValidateResponseType(int Type)
        {
            bool retval = false;

            if (Type >= FIRST_MESSAGE && Type <= LAST_MESSAGE)
            {
                if (Type % 2 != 0)
                    retval = true;
                else if ((Type == (int)Types.ConnectRequest) || 
                         (Type == (int)Types.SendRequest) ||
                         (Type == (int)Types.ReceiveRequest) ||
                         (Type == (int)Types.DisconnectRequest) ||
                         (Type == (int)Types.DialogRequest))
                    retval = true;
            }

            return retval;
        }        

        /// <summary>
        /// Joins the entries with the US separator. A separator goes after each entry and the last
        /// one is removed, so "A", "B", "C" becomes A US B US C. The list must not be empty.
        /// </summary>
        private string AddUS(List<string> StrList)
        {
            StringBuilder SBInternal = new StringBuilder();
            foreach (string str in StrList)
            {
                SBInternal.Append(str);
                SBInternal.Append((char)ECRMessage.US);
                
            }
            SBInternal.Remove((SBInternal.Length - 1), 1);
            return SBInternal.ToString();
        }

        /// <summary>
        /// Writes each pair as key, US, value, US and then drops the final separator. Two pairs
        /// k1/v1 and k2/v2 give k1 US v1 US k2 US v2. The list must not be empty.
        /// </summary>
        private string AddUS(List<StringMap> StringMapList)
        {
            StringBuilder SBInternal = new StringBuilder();
            foreach (StringMap str in StringMapList)
            {
                SBInternal.Append(str.key);
                
                SBInternal.Append((char)ECRMessage.US);
                SBInternal.Append(str.value);
                SBInternal.Append((char)ECRMessage.US);
            }
            SBInternal.Remove((SBInternal.Length - 1), 1);
            return SBInternal.ToString();
        }
    }
}
