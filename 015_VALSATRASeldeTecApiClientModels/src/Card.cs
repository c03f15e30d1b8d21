using System;
using System.Collections.Generic;
using System.Linq;
using System.ComponentModel.DataAnnotations;

namespace VALSATRA.SeldeTec.ApiClient.Models
{
    /// <summary>
    /// This class represents an SeldeTec card entity
    /// </summary>
    [Serializable]
    public class Card
    {
        /// <summary>
        /// Public identifier for the card, used when refernecing the card from API methods
        /// </summary>        
        [Required(AllowEmptyStrings = false)]
        public Guid PublicId { get; set; }


        /// <summary>
        /// Alise name for the card
        /// This becomes null in some cases
        /// </summary>                
        [Required(AllowEmptyStrings = true), StringLength(30, MinimumLength = 0, ErrorMessage = "The {0} must be at least {2} characters long.")]
        public string AliasName { get; set; }

        /// <summary>
        /// Server assigned token identifying the card uniqely on that server
        /// </summary>
        [StringLength(128, MinimumLength = 1, ErrorMessage = "The {0} must be at least {2} characters long.")]
        [Obsolete("This property is obsolete. Use CardData property instead!")]
        public String CardReference { get; set; }

        /// <summary>
        /// The cardReference is an reference to the actual card number of the buyer. This can be sent back to the store and put in the database
        /// together with the cvc code and expiring date when initiating a transaction. This will bypass the aquirer server URL on initiating the
        /// transaction and will save some time. The cardReference is only valid as long as the card has not expired.
        /// </summary>
        [StringLength(128, MinimumLength = 1, ErrorMessage = "The {0} must be at least {2} characters long.")]
        [Obsolete("This property is obsolete. Use CardData property instead!")]
        public string CardHash { get; set; }

        /// <summary>
        /// Type of card
        /// </summary>        
        [Required(AllowEmptyStrings = false), StringLength(100, MinimumLength = 1, ErrorMessage = "The {0} must be at least {2} characters long.")]
        public string CardType { get; set; }


        /// <summary>
        /// Masked card number
        /// </summary>        
        [Required(AllowEmptyStrings = false), StringLength(19, MinimumLength = 13, ErrorMessage = "The {0} must be {2} characters long.")]
        public string MaskedCardNumber { get; set; }

        /// <summary>
        /// Primary card
        /// </summary>        
        [Required]
        public bool PrimaryCard { get; set; }

        /// <summary>
        /// 1-2 digit number for card expiry /Month for card exyiry month
        /// Example: if card valid till 05/22, then pass 05
        /// </summary>
        [StringLength(2, MinimumLength = 1, ErrorMessage = "The {0} must be {2} characters long.i.e. 01 for Jan")]
        public string ExpiryMonth { get; set; }

        /// <summary>
        /// Year for the card expiry date (4 digit). Example: if card valid till 05/22, then pass 2022 
        /// </summary>
        [StringLength(4, MinimumLength = 4, ErrorMessage = "The {0} must be {2} characters long. like 2012")]
        public string ExpiryYear { get; set; }

        /// <summary>
        /// Expiry is the last second of the expiry month in UTC; for example, month 2 and year 2024
        /// give 2024-02-29 23:59:59 +00:00.
        /// </summary>
        public DateTimeOffset ExpiryDate
        {
            get
            {
                // A missing or non-numeric month or year, or a month outside 1-12 or a year outside
                // 1-9999, gives MinValue, so such a card reads as already expired.
                int year, month;
                if (int.TryParse(ExpiryYear, out year) &&
                    int.TryParse(ExpiryMonth, out month) &&
                    month >= 1 && month <= 12 && year >= 1 && year <= 9999)
                {
                    // The range checks above keep DaysInMonth from throwing
                    // ArgumentOutOfRangeException, which TryParse does not guard against.
                    var daysInMonth = DateTime.DaysInMonth(year, month);
                    return new DateTimeOffset(year, month, daysInMonth, 23, 59, 59, TimeSpan.Zero);
                }
                return DateTimeOffset.MinValue;
            }
        }


        /// <summary>
        /// Overflow data required for back-ends such as CardOnFile AD aggregation
        /// </summary>        
        public List<CardData> CardData { get; set; }

    }

    /// <summary>
    /// Overflow data required for back-ends such as CardOnFile AD aggregation
    /// </summary>
    [Serializable]
    public class CardData
    {
        /// <summary>
        /// Together, provider and key name one entry; Value may be empty but not null.
        /// </summary>
        [Required(AllowEmptyStrings = false)]
        public string CardOnFileProvider { get; set; }
        [Required(AllowEmptyStrings = false)]
        public string Key { get; set; }
        [Required(AllowEmptyStrings = true)]
        public string Value { get; set; }
    }
}
