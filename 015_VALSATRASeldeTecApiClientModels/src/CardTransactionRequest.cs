using VALSATRA.SeldeTec.ApiClient.Models;
using System.ComponentModel.DataAnnotations;

namespace VALSATRA.SeldeTec.ApiClient.Models
{
    /// <summary>
    /// We need to create a new Transaction Request that will sit in a separate service bus request and result queues. 
    /// This request will be causing a payment transaction without asking the Buyer which may be done for recuring repeated payment transactions.
    /// Buyers and Card must be valid and proper.
    /// </summary>
    public class CardTransactionRequest: TransactionRequestBase
    {
        /// <summary>
        /// The reference links this request to its later CardTransactionResult and to any cancel.
        /// </summary>
        public string TransactionReference { get;set;}
        
    }
}
