using System;

namespace VALSATRA.SeldeTec.ApiClient.Models
{
    /// <summary>
    /// Currencies for the clients
    /// </summary>
    [Serializable]
    public class Currency
    {
        /// <summary>
        /// Name
        /// </summary>
        public string Name { get; set; }

        /// <summary>
        /// ISO 4217 order code
        /// </summary>
        public string Symbol { get; set; }

        /// <summary>
        /// ISO 4217 4217 currency code
        /// </summary>
        public Int32 Code { get; set; }

        /// <summary>
        /// The ISO4217 currency exponent number of digits to right of decimal
        /// </summary>
        public Int16 MinorUnits { get; set; }
    }
}
