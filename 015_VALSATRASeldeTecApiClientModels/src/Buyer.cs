using System;
using System.ComponentModel.DataAnnotations;

namespace VALSATRA.SeldeTec.ApiClient.Models
{
    /// <summary>
    /// This represents an SeldeTec buyer entity
    /// </summary>
    [Serializable]
    public class Buyer
    {
        /// <summary>
        /// Public identifier for the Buyer, used as an reference to the buyer
        /// </summary>
        [Required(AllowEmptyStrings = false)]
        public Guid PublicId { get; set; }

        /// <summary>
        /// Firstname of buyer
        /// </summary>
        [Required(AllowEmptyStrings = false), StringLength(100, MinimumLength = 1, ErrorMessage = "The {0} must be at least {2} characters long.")]
        public string FirstName { get; set; }

        /// <summary>
        /// Lastname of buyer
        /// </summary>
        [Required(AllowEmptyStrings = false), StringLength(100, MinimumLength = 1, ErrorMessage = "The {0} must be at least {2} characters long.")]
        public string LastName { get; set; }

        /// <summary>
        /// Buyers phone number
        /// </summary>
        public string PhoneNumber { get; set; }


        /// <summary>
        /// Date of birth
        /// </summary>
        public string DateOfBirth { get; set; }
    }
}
