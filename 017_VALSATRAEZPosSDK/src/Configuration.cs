using System.Configuration;

namespace VALSATRA.EZPosSDK
{
    /// <summary>
    /// EzPos SDK parameters.
    /// </summary>
    public static class Configuration
    {
        #region Private methods

        /// <summary>
        /// Returns the app setting for the key, or the default only when the key is absent; a key
        /// present with an empty value yields the empty string, not the default.
        /// </summary>
        static private string GetValueOrDefault(string key, string defalutValue)
        {
            var value = ConfigurationManager.AppSettings[key];
            return value ?? defalutValue;
        }

        /// <summary>
        /// Falls back to the default both when the key is missing and when its value does not parse
        /// as an int, so a malformed port silently becomes the default.
        /// </summary>
        static private int GetValueOrDefault(string key, int defalutValue)
        {
            var value = ConfigurationManager.AppSettings[key];
            int number;
            if (!int.TryParse(value, out number))
            {
                return defalutValue;

            }
            return number;

        }

        #endregion


        #region Public fields

        /// <summary>
        /// SeldeTec Alpha Test Server Url
        /// </summary>
        static internal string AlphaTestServerUrl { get; set; } = GetValueOrDefault("AlphaTestServerUrl", "https://test.payserver.example");

        /// <summary>
        /// SeldeTec Beta Test Server Url
        /// </summary>
        static internal string BetaTestServerUrl { get; set; } = GetValueOrDefault("BetaTestServerUrl", "https://qa.payserver.example");

        /// <summary>
        /// SeldeTec Production Server Url
        /// </summary>
        static internal string ProductionServerUrl { get; set; } = GetValueOrDefault("ProductionServerUrl", "https://payserver.example");

        /// <summary>
        /// SeldeTec API Client Identifier
        /// </summary>
        static internal string ClientId { get; set; } = GetValueOrDefault("ClientId", "YOUR_CLIENT_ID");

        /// <summary>
        /// SeldeTec API Client Secret
        /// </summary>
        static internal string ClientSecret { get; set; } = GetValueOrDefault("ClientSecret", "YOUR_CLIENT_SECRET");

        /// <summary>
        /// Payworks server host
        /// </summary>
        static public string PayServerHost { get; set; } = GetValueOrDefault("PayServerHost", "localhost");

        /// <summary>
        /// Payworks server port
        /// </summary>
        static public int PayServerPort { get; set; } = GetValueOrDefault("PayServerPort", 8080);

        #endregion
    }
}
