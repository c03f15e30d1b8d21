namespace VALSATRA.EZPosSDK
{
    /// <summary>
    /// Represents a merchant user instance.
    /// </summary>
    public class MerchantUser
    {
        #region Public properties

        /// <summary>
        /// The merchant's user name.
        /// </summary>
        public string UserName { get; set; }

        /// <summary>
        /// The merchant's name
        /// </summary>
        public string MerchantName { get; set; }

        /// <summary>
        /// The code of the merchant's default currency. 
        /// </summary>
        public string DefaultCurrency { get; set; }

        /// <summary>
        /// The merchant's commision fee percentgage rate of a transaction, e.g. the rate of %1.75.
        /// </summary>
        public decimal MarkupPercent { get; set; }

        /// <summary>
        /// The merchant's commision fee fixed amount per transaction.
        /// </summary>
        public decimal MarkupAmount { get; set; }

        /// <summary>
        /// The code of the merchant's default country. 
        /// </summary>
        public string DefaultCountryCode { get; set; }

        /// <summary>
        /// Returns true if the merchant is allowed to accept card payments, false otherwise.
        /// </summary>
        public bool CardPaymentsAllowed { get; set; }

        /// <summary>
        /// Returns true if the merchant is allowed to accept card payments tips, false otherwise.
        /// </summary>
        public bool CardPaymentTipsAllowed { get; set; }

        /// <summary>
        /// Returns true if the merchant is allowed to accept mobile payments, false otherwise.
        /// </summary>
        public bool MobilePaymentsAllowed { get; set; }

        #endregion
    }
}
