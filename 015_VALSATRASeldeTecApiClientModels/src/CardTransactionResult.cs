using System;
using System.Linq;
using VALSATRA.SeldeTec.ApiClient.Models;
using System.ComponentModel.DataAnnotations;

namespace VALSATRA.SeldeTec.ApiClient.Models
{
    /// <summary>
    /// Reports the outcome of an earlier CardTransactionRequest; name and masked number may be
    /// empty but must not be null.
    /// </summary>
    public class CardTransactionResult : TransactionCommon
    {
        /// <summary>
        /// AcquirerResultCode, can be empty, if null
        /// </summary>
        [Required(AllowEmptyStrings = false)]
        public string AcquirerStatusCode { get; set; }
        
        /// <summary>
        ///  Timestamp of transaction returned from aquire server, can be 0001-01-01 00:00:00 if null
        /// </summary>
        public DateTime AcquirerTimestamp { get; set; }


        /// <summary>
        /// An empty string is allowed, for example when the acquirer returns no name, but null
        /// fails validation.
        /// </summary>
        [Required (AllowEmptyStrings=true)]
        public string CardHolderName { get; set; }

        [Required(AllowEmptyStrings = true)]
        public string MaskedCardNumber { get; set; }
    }
}
