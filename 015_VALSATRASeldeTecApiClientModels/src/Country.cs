using System;

namespace VALSATRA.SeldeTec.ApiClient.Models
{
    /// <summary>
    /// Country
    /// </summary>
    [Serializable]
    public class Country
    {
        /// <summary>
        /// Country Code
        /// </summary>
        public string CountryCode { get; set; }

        /// <summary>
        /// country name
        /// </summary>
        public string Name { get; set; }
    }
}
