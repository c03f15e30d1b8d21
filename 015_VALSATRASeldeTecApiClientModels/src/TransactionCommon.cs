/*
 * Abstract base that gives every derived transaction model a payment type and a transaction id.
 */
using System;

namespace VALSATRA.SeldeTec.ApiClient.Models
{
    public abstract class TransactionCommon
    {
        public TransactionPaymentType PaymentType { get; set; }
        public Guid TransactionId { get; set; }
    }
}
