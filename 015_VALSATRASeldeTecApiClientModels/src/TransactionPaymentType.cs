using System.Linq;

namespace VALSATRA.SeldeTec.ApiClient.Models
{
    /// <summary>
    /// Values are fixed explicitly; the summary's PaymentTypeName uses the member name, not the
    /// number.
    /// </summary>
    public enum TransactionPaymentType
    {
        /// <summary>
        /// Standard mobile e-commerce transaction. Customer is interfacing
        /// with the merchant's application on their mobile phone or tablet.
        /// </summary>
        MobilePayment = 0,

        /// <summary>
        /// Transaction that is interfacing with the merchant's card terminal
        /// and is accepting payment from a card that is physically present
        /// at the time of the transaction.
        /// </summary>
        CardPresentPayment = 1,

        /// <summary>
        /// Refund sits at 10, apart from the payment kinds 0 to 3; keep these numbers stable.
        /// </summary>
        CashPayment = 2,

        /// <summary>
        /// Transaction is not interfacing with a card terminal and the card details are collected
        /// over the internet, phone or mail order and the entire cycle of the transaction occurs
        /// in real time.
        /// </summary>
        CardNotPresentPayment = 3,

        /// <summary>
        /// Refund an existing transaction that has been successfully processed.
        /// </summary>
        Refund = 10
    }
}
