/*
 * Flattened, list-friendly view of a transaction. It pairs each enum with a name property, shows
 * the buyer, terminal and card as plain strings, and keeps only booleans for merchant
 * notification. TransactionDetails holds timestamps for the same steps.
 */
using System;
using VALSATRA.SeldeTec.ApiClient.Models;

namespace VALSATRA.SeldeTec.ApiClient.Models
{
    public class TransactionSummary
    {
        public Guid PublicId { get; set; }
        public TransactionPaymentType PaymentType { get; set; }
        /// <summary>
        /// The name is rebuilt from PaymentType on every read. A defined value gives its member
        /// name, such as CardPresentPayment. An undefined value such as 7 gives "7".
        /// </summary>
        public string PaymentTypeName
        {
            get
            {
                return this.PaymentType.ToString();
            }
        }
        public TransactionState State { get; set; }

        /// <summary>
        /// State and Result follow the same ToString rule as PaymentTypeName.
        /// </summary>
        public string StateName
        {
            get
            {
                return this.State.ToString();
            }
        }
        public TransactionResult Result { get; set; }
        public string ResultName
        {
            get
            {
                return this.Result.ToString();
            }
        }
        /// <summary>
        /// Only three amounts appear here, since BonusAmount is absent from this view.
        /// </summary>
        public string PhoneNumber { get; set; }
        public decimal BaseAmount { get; set; }
        public decimal SurchargeAmount { get; set; }
        public decimal ExtraAmount { get; set; }
        public string CurrencySymbol { get; set; }
        public string MaskedCardNumber { get; set; }
        public DateTimeOffset Initiated { get; set; }
        public DateTimeOffset? Updated { get; set; }
        public DateTimeOffset? Completed { get; set; }
        /// <summary>
        /// Unlike TransactionDetails, these flags record only whether each step happened, not when.
        /// </summary>
        public bool ResultNotificationSentToMerchant { get; set; }
        public bool ResultNotificationConfirmationReceivedFromMerchant { get; set; }
        public string CallingClientName { get; set; }
        public string CallingClientApplicationName { get; set; }
        public string UserReference { get; set; }
        public string InvitationPhoneNumber { get; set; }
        public string BuyerFullName { get; set; }
        public string BuyerUserName { get; set; }
        public string TerminalUserName { get; set; }
        /// <summary>
        /// The merchant is reduced to its identifier, while the buyer and terminal keep their user
        /// names.
        /// </summary>
        public Guid MerchantId { get; set; }
        public string CardHolder { get; set; }
        public string CardScheme { get; set; }
        public string TransactionReference { get; set; }
    }
}
