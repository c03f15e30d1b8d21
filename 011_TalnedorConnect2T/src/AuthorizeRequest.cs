/*
 * Holds the settings for an authorize request. The constructor tags the object as
 * Types.AuthorizeRequest, and each property only reads or writes a protected field declared in
 * Transaction. Nothing is checked or sent here. Transaction.ValidateAndSet later checks the
 * non-null fields it handles against the DataElement rules for the message's protocol version and
 * copies them into the ECRMessage. A nullable property left at null keeps its field out of the
 * message.
 */
using System.Collections.Generic;

namespace Talnedor.Connect2T
{
    public class AuthorizeRequest : Transaction
    {
        public string Token
        {
            get { return _Token; }
            set { _Token = value; }
        }
        public bool? PrintReceipt
        {
            get { return _PrintReceipt; }
            set { _PrintReceipt = value; }
        }
        public string CurrencyCode
        {
            get { return _CurrencyCode; }
            set { _CurrencyCode = value; }
        }
        public string CardholderLanguage
        {
            get { return _CardholderLanguage; }
            set { _CardholderLanguage = value; }
        }
        public string MerchantLanguage
        {
            get { return _MerchantLanguage; }
            set { _MerchantLanguage = value; }
        }
        public string MerchantId
        {
            get { return _MerchantId; }
            set { _MerchantId = value; }
        }
        /// <summary>
        /// The amount travels as TYPE_AMOUNT. ValidateInt rejects it when it falls outside the
        /// element's MinValue to MaxValue range, but only if that range is not 0 to 0.
        /// </summary>
        public int? BaseAmount
        {
            get { return _BaseAmount; }
            set { _BaseAmount = value; }
        }
        public string CashierId
        {
            get { return _CashierId; }
            set { _CashierId = value; }
        }
        public string RegisterId
        {
            get { return _RegisterId; }
            set { _RegisterId = value; }
        }
        public string ExternalReference
        {
            get { return _ExternalReference; }
            set { _ExternalReference = value; }
        }
        /// <summary>
        /// A single character that ValidateChar checks against the element's acceptable values. If
        /// the element is a digit string, the character must also be a digit.
        /// </summary>
        public char? VerificationOption
        {
            get { return _VerificationOption; }
            set { _VerificationOption = value; }
        }
        public char? AuthorizationOption
        {
            get { return _AuthorizationOption; }
            set { _AuthorizationOption = value; }
        }
        public bool? Onboard
        {
            get { return _Onboard; }
            set { _Onboard = value; }
        }
        /// <summary>
        /// Must stay non-null, because ValidateAndSet reads its Count. An empty list is left out of
        /// the message. A filled list is sent as key, US, value pairs.
        /// </summary>
        public List<StringMap> CustomData
        {
            get { return _CustomData; }
            set { _CustomData = value; }
        }
        /// <summary>
        /// Passed through ValidateInt and sent with the amount data type, like the monetary fields.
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
        public bool? EnableExternalNetworking
        {
            get { return _EnableExternalNetworking; }
            set { _EnableExternalNetworking = value; }
        }
        public string Key
        {
            get { return _Key; }
            set { _Key = value; }
        }

        /// <summary>
        /// The base Transaction constructor has already created the lists by the time this runs.
        /// This constructor only sets the message type.
        /// </summary>
        public AuthorizeRequest()
        {
            _Type = Types.AuthorizeRequest;
        }
    }
}
