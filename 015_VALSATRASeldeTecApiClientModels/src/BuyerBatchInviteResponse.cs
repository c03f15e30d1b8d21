namespace VALSATRA.SeldeTec.ApiClient.Models
{
    /// <summary>
    /// One result for each invited phone number; Succeded is false when ErrorMessage explains why.
    /// </summary>
    public class BuyerBatchInviteResponse
    {
        /// <summary>
        /// Phone number
        /// </summary>
        public string PhoneNumber { get; set; }

        /// <summary>
        /// If succeded
        /// </summary>
        public bool Succeded { get; set; }

        /// <summary>
        /// Error Message
        /// </summary>
        public string ErrorMessage { get; set; }
    }
}
