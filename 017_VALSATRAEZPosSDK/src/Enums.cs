using System;


namespace VALSATRA.EZPosSDK
{
    /// <summary>
    /// Specifies the SeldeTec environment.
    /// </summary>
    public enum Environment
    {
        /// <summary>
        /// The Alpha Test environment.
        /// </summary>
        AlphaTest,

        /// <summary>
        /// The Beta Test environment.
        /// </summary>
        BetaTest,

        /// <summary>
        /// The Production environment.
        /// </summary>
        Production,
    }

    /// <summary>
    /// Specifies a transaction receipt field.
    /// </summary>
    public enum TransactionReceiptLineType
    {
        /// <summary>
        /// Unknown.
        /// </summary>
        Unknown,

        /// <summary>
        /// Receipt Type
        /// </summary>
        ReceiptType,

        /// <summary>
        /// Transaction Type.
        /// </summary>
        TransactionType,

        /// <summary>
        /// The transaction subject (like reference number in VALSATRA or internal transaction id in Payworks).
        /// </summary>
        Subject,

        /// <summary>
        /// The transaction identifier.
        /// </summary>
        Identifier,

        /// <summary>
        /// The total amount of the transaction and the currency it was processed in.
        /// </summary>
        AmountAndCurrency,

        /// <summary>
        /// Transaction date
        /// </summary>
        Date,

        /// <summary>
        /// Transaction time
        /// </summary>
        Time,

        /// <summary>
        /// The user-friendly textual label that reflects the state of the transaction.
        /// </summary>
        StatusText,

        /// <summary>
        /// The numeric value that represents the state of the transaction.
        /// </summary>
        Status,

        /// <summary>
        /// Payment details : Scheme - Maestro / Mastercard etc.
        /// </summary>
        PaymentDetails_SchemeOrLabel,

        /// <summary>
        /// Payment details : PAN
        /// </summary>
        PaymentDetails_MaskedAccount,

        /// <summary>
        /// Payment details : Source (Open Loop/ Closed Loop)
        /// </summary>
        PaymentDetails_Source,

        /// <summary>
        /// Payment details : EmvApplicationId
        /// </summary>
        PaymentDetails_EmvApplicationId,

        /// <summary>
        /// Payment details : AccountSequenceNumber
        /// </summary>
        PaymentDetails_AccountSequenceNumber,

        /// <summary>
        /// Payment details : Customer Verification Message
        /// </summary>
        PaymentDetails_CustomerVerification,

        /// <summary>
        /// Clearing details – Transaction Identifier assigned by the Acquirer
        /// </summary>
        CleringDetials_TransactionIdentifier,

        /// <summary>
        /// Clearing details – Original Transaction Identifier (for example for reversals)
        /// </summary>
        CleringDetials_OriginalTransactionIdentifier,

        /// <summary>
        /// Clearing details – AuthorizationCode assigned by the Acquirer or Issuer
        /// </summary>
        CleringDetials_AuthorizationCode,

        /// <summary>
        /// Clearing details – MerchantIdentifier assigned by the Acquirer
        /// </summary>
        CleringDetials_MerchantIdentifier,

        /// <summary>
        /// Clearing details – TerminalId
        /// </summary>
        CleringDetials_TerminalId,

        /// <summary>
        /// Merchant details – Merchant Public Name
        /// </summary>
        MerchantDetails_PublicName,

        /// <summary>
        /// Merchant details – Address
        /// </summary>
        MerchantDetails_Address,

        /// <summary>
        /// Merchant details – ZIP
        /// </summary>
        MerchantDetails_ZIP,

        /// <summary>
        /// Merchant details – City
        /// </summary>
        MerchantDetails_City,

        /// <summary>
        /// Merchant details – Country
        /// </summary>
        MerchantDetails_Country,

        /// <summary>
        /// Merchant details – Contact
        /// </summary>
        MerchantDetails_Contact,

        /// <summary>
        /// Merchant details – Additional Information for Merchant
        /// </summary>
        MerchantDetails_AdditionalInformation,
    }

    /// <summary>
    /// Specifies the transaction result.
    /// </summary>
    public enum TransactionResult
    {
        /// <summary>
        /// Unknown.
        /// </summary>
        Unknown,

        /// <summary>
        /// Approved.
        /// </summary>
        Approved,

        /// <summary>
        /// Declined.
        /// </summary>
        Declined,
        
        /// <summary>
        /// Aborted.
        /// </summary>
        Aborted,

        /// <summary>
        /// Error.
        /// </summary>
        Error
    }
}
