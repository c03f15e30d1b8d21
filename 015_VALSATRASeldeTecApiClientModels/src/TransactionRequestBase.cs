/*
 * Input model for a new transaction. It adds the amounts, the currency code, extra key/value data
 * and a user reference to the common id and payment type. Its DataAnnotations rules take effect
 * only when a validator checks the object.
 */
using System;
using System.ComponentModel.DataAnnotations;
using System.Collections.Generic;

namespace VALSATRA.SeldeTec.ApiClient.Models
{
    public class TransactionRequestBase : TransactionCommon
    {
        /// <summary>
        /// Range rejects negative amounts and amounts above 1e14. For example, -1 fails and 5000
        /// passes.
        /// </summary>
        [Required]
        [Range(0, 1e14)]
        public decimal BaseAmount { get; set; }

        [Range(0, 1e14)]
        public decimal ExtraAmount { get; set; }

        [Range(0, 1e14)]
        public decimal SurchargeAmount { get; set; }

        [Range(0, 1e14)]
        public decimal BonusAmount { get; set; }

        /// <summary>
        /// Derived on each read and never validated itself. For example, 10 + 2 + 0.5 + 0 gives
        /// 12.5.
        /// </summary>
        public decimal TotalAmount
        {
            get
            {
                return this.BaseAmount + this.ExtraAmount + this.SurchargeAmount + this.BonusAmount;
            }
        }

        /// <summary>
        /// Must be exactly three characters. "EUR" passes, while "EU", "" and null fail.
        /// </summary>
        [Required(AllowEmptyStrings = false)]
        [StringLength(3, ErrorMessage = "The {0} must be {2} characters long.", MinimumLength = 3)]
        public string CurrencySymbol { get; set; }

        public Dictionary<string,string> ExtraInformation { get; set; }

        public string UserReference { get; set; }
    }
}
