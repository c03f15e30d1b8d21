/*
 * Holds two shapes of token data. AuthorizationResponse is the RestSharp deserialization target,
 * and each DeserializeAs attribute maps a JSON field name such as access_token onto a property.
 * AuthToken keeps a smaller set of the same fields, with Expires typed as DateTimeOffset.
 */
using RestSharp.Deserializers;
using System;

namespace VALSATRA.SeldeTec.ApiClient.Models.Authorization
{
    class AuthToken
    {
        public string UserName { get; set; }
        public string TokenType { get; set; }
        public string AccessToken { get; set; }
        public DateTimeOffset Expires { get; set; }
        public string RefreshToken { get; set; }
    }
    class AuthorizationResponse
    {
        [DeserializeAs(Name = "access_token")]
        public string AccessToken { get; set; }

        [DeserializeAs(Name = "token_type")]
        public string TokenType { get; set; }

        /// <summary>
        /// Kept as a plain integer, separate from the string Issued and Expires fields below.
        /// </summary>
        [DeserializeAs(Name = "expires_in")]
        public int ExpiresIn { get; set; }

        [DeserializeAs(Name = "refresh_token")]
        public string RefreshToken { get; set; }

        [DeserializeAs(Name = "userName")]
        public string UserName { get; set; }

        [DeserializeAs(Name = "phoneNumber")]
        public string PhoneNumber { get; set; }

        [DeserializeAs(Name = "email")]
        public string Email { get; set; }

        [DeserializeAs(Name = "emailConfirmed")]
        public bool EmailConfirmed { get; set; }

        [DeserializeAs(Name = "phoneNumberConfrmed")]
        public bool PhoneNumberConfirmed { get; set; }

        /// <summary>
        /// Issued and Expires stay as raw strings here, unlike AuthToken.Expires.
        /// </summary>
        [DeserializeAs(Name = ".issued")]
        public string Issued { get; set; }

        [DeserializeAs(Name = ".expires")]
        public string Expires { get; set; }

        /// <summary>
        /// The error fields share this class with the token fields, so one target covers both kinds
        /// of reply. Which fields are filled depends on the JSON received.
        /// </summary>
        [DeserializeAs(Name = "error_description")]
        public string ErrorDescription { get; set; }

        [DeserializeAs(Name = "error")]
        public string Error { get; set; }
    }
}
