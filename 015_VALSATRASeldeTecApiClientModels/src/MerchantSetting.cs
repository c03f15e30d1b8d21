using System.ComponentModel.DataAnnotations;

namespace VALSATRA.SeldeTec.ApiClient.Models
{
    /// <summary>
    /// Configuration of a sales location. A sales location represents one unique way of accessing
    /// the EzPos platform, this can either be EzPos client application or SeldeTec widget
    /// </summary>
    public class MerchantSetting
    {
        /// <summary>
        /// Style URI in CSS format, could also be any other format accepted by widget, does not need to be CSS however most likely will. 
        /// This style will be applied to all clients (widgets, mobile apps, web views) serving this sales location
        /// </summary>
        [Required(AllowEmptyStrings = false)]
        public string StyleURI { get; set; }

        /// <summary>
        /// FAQ URL (font end for API server)
        /// </summary>
        [Required(AllowEmptyStrings = true)]
        public string FaqUrl { get; set; }


        /// <summary>
        /// Default country
        /// </summary>
        public Country DefaultCountry { get; set; }
        /// <summary>
        /// default currency
        /// </summary>
        public Currency DefaultCurrency { get; set; }

        /// <summary>
        /// percent of amount additionally to the item amount
        /// </summary>
        public decimal MarkupPercent { get; set; }
        /// <summary>
        /// amount addionally to the item amount
        /// </summary>
        public decimal MarkupAmount { get; set; }

        /// <summary>
        /// flag if card payment must be initiated by EzPOS terminal
        /// </summary>
        public bool EzPosCardPaymentsAllowed { get; set; }

        /// <summary>
        /// flag if mobile payment can be initiated by EzPOS terminal
        /// </summary>
        public bool EzPosMobilePaymentsAllowed { get; set; }

        /// <summary>
        /// flag if card tips can be connected to sales transaction
        /// </summary>
        public bool EzPosCardPaymentsTipsAllowed { get; set; }

    }
}
