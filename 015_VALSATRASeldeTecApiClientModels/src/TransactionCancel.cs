/*
 * A cancel request that carries only the inherited payment type and transaction id.
 */
namespace VALSATRA.SeldeTec.ApiClient.Models
{
    public class TransactionCancel : TransactionCommon
    {
        public TransactionCancel()
        {
        }
    }
}
