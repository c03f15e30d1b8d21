/*
 * Processing stages of a transaction, numbered implicitly from 0.
 */
namespace VALSATRA.SeldeTec.ApiClient.Models
{
    public enum TransactionState
    {
        /// <summary>
        /// Initiated is 0 and ReceivedTransactionRefund is 13. Inserting a member before the end
        /// renumbers every member after it.
        /// </summary>
        Initiated, 
        PendingBuyerPreAuthorizationConfirmation,
        ReceivedBuyerPreAuthorizationConfirmation,
        PendingBuyerTransactionConfirmation,
        ReceivedBuyerTransactionConfirmation,
        PendingAcquirerResponse, 
        ReceivedAcquirerResponse,
        PendingNotificationResponse,
        ReceivedAllNotificationResponses,
        Completed,
        ReceivedTransactionReverse,
        BuyerInvited,
        ReceivedTransactionCancel,
        ReceivedTransactionRefund
    }
}
