/*
 * Full read model of one transaction. It combines its state, its result, its amounts, the card and
 * the parties involved, plus a timestamp for each stage of processing. It holds no logic, and
 * nothing here links State to the timestamps that are set.
 */
using System;
using VALSATRA.SeldeTec.ApiClient.Models;

namespace VALSATRA.SeldeTec.ApiClient.Models
{
    public class TransactionDetails
    {
        /// <summary>
        /// Public identifier of the transaction, separate from TransactionCommon.TransactionId.
        /// </summary>
        public Guid PublicId { get; set; }
        public TransactionState State { get; set; }
        public TransactionResult Result { get; set; }
        public Currency Currency { get; set; }
        /// <summary>
        /// The four amounts are kept apart and no total is computed here.
        /// TransactionRequestBase.TotalAmount sums the same four fields.
        /// </summary>
        public decimal BaseAmount { get; set; }
        public decimal ExtraAmount { get; set; }
        public decimal SurchargeAmount { get; set; }
        public decimal BonusAmount { get; set; }
        public Card Card { get; set; }
        /// <summary>
        /// Initiated is always present. The later stage times are nullable, so a stage with no
        /// recorded time stays null rather than holding DateTimeOffset.MinValue.
        /// </summary>
        public DateTimeOffset Initiated { get; set; }
        public DateTimeOffset? BuyerRequestSent { get; set; }
        public DateTimeOffset? BuyerResponseReceived { get; set; }
        public DateTimeOffset? AcquirerRequestSent { get; set; }
        public DateTimeOffset? AcquirerResponseReceived { get; set; }
        /// <summary>
        /// These four pairs record, for the buyer and then the merchant, when the result
        /// notification was sent and when its confirmation came back.
        /// </summary>
        public DateTimeOffset? ResultNotificationSentToBuyer { get; set; }
        public DateTimeOffset? ResultNotificationConfirmationReceivedFromBuyer { get; set; }
        public DateTimeOffset? ResultNotificationSentToMerchant { get; set; }
        public DateTimeOffset? ResultNotificationConfirmationReceivedFromMerchant { get; set; }
        public DateTimeOffset? Completed { get; set; }
        public DateTimeOffset? AcquirerTimestamp { get; set; }
        /// <summary>
        /// Nested models that may be null if the source data omits them.
        /// </summary>
        public Buyer Buyer { get; set; }
        public Merchant Merchant { get; set; }
        public Terminal Terminal { get; set; }
        public TransactionPaymentType PaymentType { get; set; }
        public string CheckoutPaymentWidgetUrl { get; set; }
        public string TransactionReference { get; set; }
        public string CallingClientName { get; set; }
        public string CallingClientApplicationName { get; set; }
        public string UserReference { get; set; }
        public string InvitationPhoneNumber { get; set; }
        /// <summary>
        /// Flat card fields kept alongside the nested Card object.
        /// </summary>
        public string MaskedCardNumber { get; set; }
        public string CardHolder { get; set; }
    }
}
