using System.Collections.Generic;

namespace VALSATRA.EZPosSDK
{
    /// <summary>
    /// Represents a transaction.
    /// </summary>
    public class Transaction
    {
        #region Public properties

        /// <summary>
        /// Transaction identifier.
        /// </summary>
        public string Identifier { get; set; }

        /// <summary>
        /// Gets the amount, to which the surchage rate is applied.
        /// </summary>
        public decimal BaseAmount { get; set; }

        /// <summary>
        /// Gets the amount of the surhcage. Note that the tip amount is not included in that value.
        /// </summary>
        public decimal SurchargeAmount { get; set; }

        /// <summary>
        /// Gets the amount of the tip. Note that the tip is applied additionally to the SurchargeAmount.
        /// </summary>
        public decimal TipsAmount { get; set; }

        /// <summary>
        /// Gets the transaction currency code,
        /// </summary>
        public string Currency { get; set; }

        /// <summary>
        /// Gets the transaction result.
        /// </summary>
        public TransactionResult Result { get; set; }

        /// <summary>
        /// Gets the customer receipt.
        /// </summary>
        public TransactionReceipt CustomerReceipt { get; set; }

        /// <summary>
        /// Gets the merchant receipt.
        /// </summary>
        public TransactionReceipt MerchantReceipt { get; set; }

        #endregion
    }

    /// <summary>
    /// Encapsulates a transaction receipt.
    /// </summary>
    public class TransactionReceipt
    {
        /// <summary>
        /// Gets the receipt lines.
        /// </summary>
        public List<TransactionReceiptLine> Lines { get; set; }

        /// <summary>
        /// Gets the value indicating if the receipt has to be signed by the customer.
        /// </summary>
        public bool SignatureLineRequired { get; set; }
    }

    /// <summary>
    /// Encapsulates a transaction receipt line.
    /// </summary>
    public class TransactionReceiptLine
    {
        /// <summary>
        /// Gets the receipt line type.
        /// </summary>
        public TransactionReceiptLineType Type { get; set; }

        /// <summary>
        /// Gets the receipt line label.
        /// </summary>
        public string Label { get; set; }

        /// <summary>
        /// Gets the receipt line value.
        /// </summary>
        public string Value { get; set; }
    }
}
