/*
 * Holds the settings for a finalize request. These include the amounts, the token, language and
 * receipt options, custom data and a key. The constructor tags the object as
 * Types.FinalizeRequest, and each property maps straight onto a protected field of Transaction.
 * Transaction.ValidateAndSet later turns the non-null values into message fields. BaseAmount,
 * VATAmount, ExtraAmount and Bonus go through ValidateInt and are sent as TYPE_AMOUNT. The string
 * fields go through ValidateString, and EnableDialog goes through ValidateChar.
 */
using System.Collections.Generic;

namespace Talnedor.Connect2T
{
    public class FinalizeRequest : Transaction
    {
        public FinalizeRequest()
        {
            _Type = Types.FinalizeRequest;
        }

        public bool? PrintReceipt
        {
            get { return _PrintReceipt; }
            set { _PrintReceipt = value; }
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
        public int? BaseAmount
        {
            get { return _BaseAmount; }
            set { _BaseAmount = value; }
        }
        public int? VATAmount
        {
            get { return _VATAmount; }
            set { _VATAmount = value; }
        }
        public int? ExtraAmount
        {
            get { return _ExtraAmount; }
            set { _ExtraAmount = value; }
        }

        public string ExternalReference
        {
            get { return _ExternalReference; }
            set { _ExternalReference = value; }
        }

        /// <summary>
        /// Must not be set to null, because ValidateAndSet reads its Count. An empty list adds no
        /// CustomData field.
        /// </summary>
        public List<StringMap> CustomData
        {
            get { return _CustomData; }
            set { _CustomData = value; }
        }

        public string ReceiptData
        {
            get { return _ReceiptData; }
            set { _ReceiptData = value; }
        }

        public string Token
        {
            get { return _Token; }
            set { _Token = value; }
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
        /// <summary>
        /// Handled like the other amounts: range-checked by ValidateInt and sent as TYPE_AMOUNT.
        /// </summary>
        public int? Bonus
        {
            get { return _Bonus; }
            set { _Bonus = value; }
        }
        public string EchoData
        {
            get { return _EchoData; }
            set { _EchoData = value; }
        }

        public string Key
        {
            get { return _Key; }
            set { _Key = value; }
        }
    }
}
