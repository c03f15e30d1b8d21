/*
 * Holds the message the client reads from failed API responses.
 */
namespace VALSATRA.SeldeTec.ApiClient
{
    internal class ApiResponse
    {
        /// <summary>
        /// When null, callers use the raw response body as the error text.
        /// </summary>
        public string Message { get; set; }
    }
}
