using System;

namespace VALSATRA.SeldeTec.ApiClient.Models
{
    /// <summary>
    /// Info about merchant
    /// </summary>
    public class MerchantInfo
    {
        /// <summary>
        /// Version of the connected server
        /// </summary>
        public String ServerVersion;

        /// <summary>
        /// Merchant for this list
        /// </summary>
        public Merchant Merchant;

        /// <summary>
        /// Settings for merchants sales location and their clients
        /// </summary>
        public MerchantSetting Settings;

        /// <summary>
        /// Terminal with payment transfer module
        /// </summary>
        public Terminal Terminal;
    }
}
