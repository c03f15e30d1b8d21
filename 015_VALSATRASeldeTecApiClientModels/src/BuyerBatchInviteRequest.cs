using System;
using System.ComponentModel.DataAnnotations;

namespace VALSATRA.SeldeTec.ApiClient.Models
{
    /// <summary>
    /// One entry in a batch invite. Only PhoneNumber carries validation attributes; the results are
    /// matched by phone number.
    /// </summary>
    public class BuyerBatchInviteRequest
    {
        /// <summary>
        /// First Name
        /// </summary>
        public string FirstName { get; set; }

        /// <summary>
        /// Last Name
        /// </summary>
        public string LastName { get; set; }

        /// <summary>
        /// Date of birth
        /// </summary>
        public DateTime DateOfBirth { get; set; }

        /// <summary>
        /// Email (may be empty)
        /// </summary>
        public string Email { get; set; }

        /// <summary>
        /// Phone number. Required.
        /// </summary>
        [Required, Phone]
        public string PhoneNumber { get; set; }

        /// <summary>
        /// Language
        /// </summary>
        public string Language { get; set; }

        /// <summary>
        /// Invitation type.
        /// </summary>
        public InvitationType InvitationType { get; set; }
    }
}
