using System;

namespace VALSATRA.SeldeTec.ApiClient.Models
{
    /// <summary>
    /// Describes the SeldeTec merchant entity. A merchant is the one maintaining business relations to
    /// the SeldeTec system. A merchant can have different applications managing interaction with 
    /// SeldeTec servers, this is called Sales Locations. One merchant can have many sales locations (multiple
    /// EzPos clients or EzPos, EzWV) using the same merchant account. With this approach it's possible to
    /// have more than one distinct way of accessing the features that SeldeTec provide and still keep all 
    /// relevant data within the same merchants account.
    /// </summary>
    public class Merchant
    {
        /// <summary>
        /// Public ID uniqely identifying the merchant
        /// </summary>
        public Guid PublicId { get; set; }

        /// <summary>
        /// Name of merchant
        /// </summary>
        public string Name { get; set; }

        /// <summary>
        /// Street address part 1
        /// </summary>
        public string StreetAddress1 { get; set; }

        /// <summary>
        /// Street address part 2
        /// </summary>
        public string StreetAddress2 { get; set; }

        /// <summary>
        /// Postal code
        /// </summary>
        public string PostalCode { get; set; }

        /// <summary>
        /// City
        /// </summary>
        public string City { get; set; }
    }
}
