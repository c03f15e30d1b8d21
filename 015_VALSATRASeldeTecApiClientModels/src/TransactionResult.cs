/*
 * Outcome of a transaction, separate from its progress state. Pending (0) is the default.
 */
namespace VALSATRA.SeldeTec.ApiClient.Models
{
    public enum TransactionResult
    {
        Pending = 0,
        Approved = 1,
        Declined = 2,
        Cancelled = 3,
        Error = 4,
        Reversed = 5,
        Refunded = 6
    }
}
