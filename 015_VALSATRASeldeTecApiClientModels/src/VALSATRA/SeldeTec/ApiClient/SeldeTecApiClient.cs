using System;
using System.Collections.Generic;
using System.Linq;
using RestSharp;
using VALSATRA.SeldeTec.ApiClient.Models;
using VALSATRA.Common;
using VALSATRA.SeldeTec.ApiClient.Models.Authorization;
using VALSATRA.SeldeTec.ApiClient.Models.SearchCriteria;
using Newtonsoft.Json;
using System.Net;

namespace VALSATRA.SeldeTec.ApiClient
{
    /// <summary>
    /// Client for SeldeTec API. The client can be used for two different access levels/roles, either merchant 
    /// client application level access (read only) or merchant employee level access. To sign in as client application 
    /// use the SignIn method that does not take any parameters. To sign in as merchant employee use SignIn method 
    /// which takes a username and password as parameters. In both cases the client will perform user/client authentication
    /// process against the SeldeTec server and get a refresh_token, an access_token and basic information about the merchant 
    /// (the merchant this client credentials has been created for, not all SeldeTec merchants) and terminal the application is 
    /// running on. The client will handle access_token expiration and renewal by 
    /// automatically using the refresh_token to get a new access_token when needed before sending requests to the
    /// SeldeTec server. Every call waits for the server and returns a result holding either the data or an error message.
    /// </summary>
    public class SeldeTecApiClient
    {

        /// <summary>
        /// Client credentials/secret for the client. This is used for the client to authenticate itself
        /// on the authentication/authorization server
        /// </summary>
        private readonly string _serverUrl;
        private readonly string _clientId;
        private readonly string _clientSecret;
        /// <summary>
        /// Null means signed out; SignedIn, SignOut and refresh failures all hinge on this field
        /// being null.
        /// </summary>
        private AuthToken AuthToken; // Current authentication tokens
        public MerchantInfo MerchantInfo; // Basic info about current merchant and terminal, null when not signed in

        /// <summary>
        /// Creates a new client
        /// </summary>
        /// <param name="serverUrl">Server URL</param>
        /// <param name="clientId">Client ID for this client</param>
        /// <param name="clientSecret">Client Secret for this client</param>
        public SeldeTecApiClient(string serverUrl, string clientId, string clientSecret)
        {
            // The URL is not checked here, so a bad value only shows up when the first request
            // runs.
            _serverUrl = serverUrl;
            _clientId = clientId;
            _clientSecret = clientSecret;
        }

        /// <summary>
        /// Returns true if already signed in
        /// </summary>
        public bool SignedIn { get { return AuthToken != null; } }

        /// <summary>
        /// Sign in the client as an application to the SeldeTec server, this will establish the client app identity
        /// on the SeldeTec server and provide the client application with basic info about the merchant
        /// and the terminal.
        /// </summary>
        public Result SignIn()
        {
            // Both sign-in paths share one flow and differ only in how the token request is built.
            return SignIn(() => AuthorizeClient());
        }

        /// <summary>
        /// Sign in as merchant employee (ordinary user) to the SeldeTec server, this will establish the users identity on the SeldeTec platform
        /// and be granted a refresh_token and an access_token that is used for every request to the SeldeTec server. By having the access_token bearer 
        /// authorization header set to the access_token retrieved during the signin process the SeldeTec server will know who the calling party is and
        /// perform all work base on the established identity.
        /// NOTE: user/employee will always be limited by the merchant id that is associated with the client credentials (this server) that is used
        /// to perform all requests. It will not be possible to use this client sign in as a user for communicating with any other merchant other 
        /// than the one that is associated with the client credentials.
        /// </summary>
        /// <param name="username">Username OR Cellphone number for the employee (user) to sign in as</param>
        /// <param name="password">Password for the employee (user) to sign in as</param>
        public Result SignIn(string username, string password)
        {
            var result = SignIn(() => AuthorizeUser(username, password));
            // Set only after success, because on failure AuthToken keeps whatever it held before
            // (null or earlier tokens).
            if (result.IsSuccess) AuthToken.UserName = username;

            return result;
        }

        /// <summary>
        /// Tokens and merchant info are kept only if both the token call and the merchant info call
        /// succeed, so a half-done sign-in leaves the client's state unchanged.
        /// </summary>
        private Result SignIn(Func<ValueResult<AuthorizationResponse>> Authorize)
        {

            var responseData = Authorize();
            if (!responseData.IsSuccess || responseData.Value == null)
            {
                // Return error
                return Result.CreateFailure(responseData.Message);
            }

            // ExpiresIn is in seconds, so 3600 gives an expiry one hour after the response is
            // handled.
            var authToken = new AuthToken
            {
                AccessToken = responseData.Value.AccessToken,
                RefreshToken = responseData.Value.RefreshToken,
                TokenType = responseData.Value.TokenType,
                Expires = DateTimeOffset.Now.AddSeconds(responseData.Value.ExpiresIn)
            };

            // A separate client is used because AuthToken is not yet assigned and CreateRestClient
            // would refresh or read the old tokens.
            var client = new RestClient(_serverUrl);
            client.Authenticator = new RestSharp.Authenticators.OAuth2AuthorizationRequestHeaderAuthenticator(authToken.AccessToken, authToken.TokenType);

            var merchantInfoRequest = new RestRequest("api/v2/Merchant/Info");

            // Get merchant info including current terminal
            var merchantInfoResponse = client.Execute<MerchantInfo>(merchantInfoRequest);
            // The status is checked before Data, because Data can be null for a non-OK response.
            if (merchantInfoResponse.StatusCode != HttpStatusCode.OK || merchantInfoResponse?.Data == null)
            {
                return Result.CreateFailure("Failed to get merchant info");
            }

            // Bug fix, Android platform occasionally returns NULL inside Data although valid content can be found in Content as valid JSON structure, this is a workaround
            var merchantInfo = merchantInfoResponse.Data;
            // Only when all three parts are null, and the body is declared JSON, is the raw
            // Content parsed again. ContentType is assumed non-null here.
            if(((merchantInfo.Merchant == null) && (merchantInfo.Settings == null) && (merchantInfo.Terminal == null)) && merchantInfoResponse.ContentType.Contains("application/json"))
            {
                merchantInfo = JsonConvert.DeserializeObject<MerchantInfo>(merchantInfoResponse.Content);
            }


            // Assigned last, so SignedIn becomes true only once merchant info is present.
            AuthToken = authToken;
            MerchantInfo = merchantInfo;

            return Result.CreateSuccess();
        }

        /// <summary>
        /// Sign out the current signed in client
        /// </summary>
        public void SingOut()
        {
            AuthToken = null;
            MerchantInfo = null;
        }

        /// <summary>
        /// Refresh the Access Token if its about to expire
        /// </summary>
        public Result RefreshAccessTokenIfNeeded()
        {
            // The null check below is redundant with SignedIn, but it keeps the dereference
            // guarded.
            if (!SignedIn)
            {
                return Result.CreateFailure("Not signed in");
            }

            if (AuthToken != null)
            {
                // Tokens about to expire? Within a minute so renew them
                if (AuthToken.Expires < DateTimeOffset.Now.AddMinutes(1))
                {
                    // The old refresh token is replaced by the new one from the response, so the
                    // old one should not be reused.
                    var refreshResult = RefreshToken(AuthToken.RefreshToken);

                    if (!refreshResult.IsSuccess || refreshResult.Value == null)
                    {
                        // Error! Sign out and give up
                        AuthToken = null;
                        // Clearing both fields makes SignedIn false, so the caller has to sign in
                        // again.
                        MerchantInfo = null;
                        return Result.CreateFailure(refreshResult.Message);
                    }
                    else
                    {
                        // Success! Update tokens 
                        AuthToken.AccessToken = refreshResult.Value.AccessToken;
                        AuthToken.RefreshToken = refreshResult.Value.RefreshToken;
                        AuthToken.TokenType = refreshResult.Value.TokenType;
                        AuthToken.Expires = DateTimeOffset.Now.AddSeconds(refreshResult.Value.ExpiresIn);
                    }
                }
            }
            return Result.CreateSuccess();
        }

        /// <summary>
        /// Client as authentication for client application on server. Receive access_token and 
        /// refresh_token for the client app, which later can be used when communicating with rest of
        /// the API to identify the calling party.
        /// </summary>
        /// <returns>Result with access and refresh tokens attached if provided detailed error information otherwise</returns>
        private ValueResult<AuthorizationResponse> AuthorizeClient()
        {
            // The client id and secret go in the Basic header through SendTokenRequest; only the
            // grant type is in the body.
            var clientRequest = new RestRequest("token", Method.POST);

            // Tell server we want to do client credentail authentication
            clientRequest.AddParameter("grant_type", "client_credentials");

            // Send request to obtain authentication code
            var clientResponse = SendTokenRequest(clientRequest);

            // The error text prefers error_description from a JSON body and otherwise uses the raw
            // body; a body that is not JSON lands in the catch.
            if (clientResponse.StatusCode != HttpStatusCode.OK)
            {
                try
                {
                    // Error attempt to read response body content as JSON for detailed error information
                    var res = JsonConvert.DeserializeObject<Dictionary<string, string>>(clientResponse.Content);
                    // A null or empty body deserializes to null, which throws here and is caught
                    // below.
                    if (res.ContainsKey("error_description")) return ValueResult<AuthorizationResponse>.CreateFailure(res["error_description"]); // Json contains no error description fallback to raw content
                    else return ValueResult<AuthorizationResponse>.CreateFailure(clientResponse.Content);
                }
                catch
                {
                    // Add content to error 
                    return ValueResult<AuthorizationResponse>.CreateFailure(clientResponse.Content);
                }

            }

            // Return data
            return ValueResult<AuthorizationResponse>.CreateSuccess(clientResponse.Data);
        }


        /// <summary>
        /// Authorize user on the seldetec server, result is a refresh and access token that can be used for accessing
        /// protected resources on server
        /// </summary>
        /// <param name="userName">Cell phone or username for current user</param>
        /// <param name="password">Password</param>
        /// <returns></returns>
        private ValueResult<AuthorizationResponse> AuthorizeUser(string userName, string password)
        {
            var userRequest = new RestRequest("token", Method.POST);

            // Tell server we want to do password credential authorization
            userRequest.AddParameter("grant_type", "password");

            // Add user credential authentication
            userRequest.AddParameter("username", userName);
            userRequest.AddParameter("password", password);

            // Send request to obtain authentication code
            var userResponse = SendTokenRequest(userRequest);

            // Same error extraction as AuthorizeClient.
            if (userResponse.StatusCode != HttpStatusCode.OK)
            {
                try
                {

                    // Error attempt to read response body content as JSON for detailed error information
                    var res = JsonConvert.DeserializeObject<Dictionary<string, string>>(userResponse.Content);
                    if (res.ContainsKey("error_description")) return ValueResult<AuthorizationResponse>.CreateFailure(res["error_description"]); // Json contains no error description fallback to raw content
                    else return ValueResult<AuthorizationResponse>.CreateFailure(userResponse.Content);
                }
                catch
                {
                    // Add content to error 
                    return ValueResult<AuthorizationResponse>.CreateFailure(userResponse.Content);
                }

            }

            // Return data
            return ValueResult<AuthorizationResponse>.CreateSuccess(userResponse.Data);
        }


        /// <summary>
        /// Refresh authorizaton for current user identified by refresh token
        /// </summary>
        /// <param name="refreshToken">Refresh token</param>
        /// <returns></returns>
        private ValueResult<AuthorizationResponse> RefreshToken(string refreshToken)
        {
            var refreshRequest = new RestRequest("token", Method.POST);

            // Add refresh token
            refreshRequest.AddParameter("refresh_token", refreshToken);

            // Tell server we want to do refresh token authorization
            refreshRequest.AddParameter("grant_type", "refresh_token");

            // Send request to obtain authentication code
            var refreshResponse = SendTokenRequest(refreshRequest);

            // Same error extraction, but the failure results are built through the constructor
            // with a null value.
            if (refreshResponse.StatusCode != HttpStatusCode.OK)
            {
                try
                {
                    // Error attempt to read response body content as JSON for detailed error information
                    var res = JsonConvert.DeserializeObject<Dictionary<string, string>>(refreshResponse.Content);
                    if (res.ContainsKey("error_description")) return new ValueResult<AuthorizationResponse>(null, false, res["error_description"]); // Json contains no error description fallback to raw content
                    else return new ValueResult<AuthorizationResponse>(null, false, refreshResponse.Content);
                }
                catch
                {
                    // Add content to error 
                    return new ValueResult<AuthorizationResponse>(null, false, refreshResponse.Content);
                }

            }

            // Return data
            return ValueResult<AuthorizationResponse>.CreateSuccess(refreshResponse.Data);
        }




        /// <summary>
        /// Every token grant authenticates the client with Basic credentials, whatever the user
        /// grant is.
        /// </summary>
        private IRestResponse<AuthorizationResponse> SendTokenRequest(RestRequest request)
        {
            var client = new RestClient(_serverUrl);
            client.Authenticator = new RestSharp.Authenticators.HttpBasicAuthenticator(_clientId, _clientSecret);
            return client.Execute<AuthorizationResponse>(request);
        }

        /// <summary>
        /// The refresh result is ignored. If the refresh fails, AuthToken becomes null and the client
        /// is built without an authorization header, so the request fails and the caller returns a
        /// failure.
        /// </summary>
        private RestSharp.RestClient CreateRestClient()
        {
            RefreshAccessTokenIfNeeded();
            var client = new RestClient(_serverUrl);
            // The header is fixed when the client is built, so build a new client for each request
            // rather than keeping one.
            if (AuthToken != null)
                client.Authenticator = new RestSharp.Authenticators.OAuth2AuthorizationRequestHeaderAuthenticator(AuthToken.AccessToken, AuthToken.TokenType);
            return client;
        }

        /// <summary>
        /// Send buyer invitation to the buyer specified
        /// </summary>
        /// <param name="payload"></param>
        /// <returns></returns>
        private Result InviteBuyer(object payload)
        {
            if (!SignedIn)
            {
                return Result.CreateFailure("Not signed in");
            }

            // Build request
            var request = new RestRequest("api/v1/buyer/invite", Method.POST);
            request.RequestFormat = DataFormat.Json;
            request.AddBody(payload);

            // Execute request
            var response = CreateRestClient().Execute<ApiResponse>(request);

            if (response.StatusCode != System.Net.HttpStatusCode.OK)
            {
                // The server message is preferred, with the raw body used when the message can't
                // be read.
                return Result.CreateFailure(response.Data?.Message ?? response.Content);
            }

            // Success
            return Result.CreateSuccess();
        }


        /// <summary>
        /// Send buyer invitations to the buyers specified
        /// </summary>
        /// <param name="buyers"></param>
        /// <returns></returns>
        private ValueResult<List<BuyerBatchInviteResponse>> InviteBuyers(List<BuyerBatchInviteRequest> buyers)
        {
            if (!SignedIn)
            {
                return ValueResult<List<BuyerBatchInviteResponse>>.CreateFailure("Not signed in");
            }

            // Build request
            var request = new RestRequest("api/v1/buyer/batchinvite", Method.POST);
            request.RequestFormat = DataFormat.Json;
            request.AddBody(buyers);

            // Execute request
            var response = CreateRestClient().Execute<List<BuyerBatchInviteResponse>>(request);

            if (response.StatusCode != HttpStatusCode.OK)
            {
                // The raw body is returned, because an error body does not fit the list type.
                return ValueResult<List<BuyerBatchInviteResponse>>.CreateFailure(response.Content);
            }

            // Success
            return ValueResult<List<BuyerBatchInviteResponse>>.CreateSuccess(response.Data);
        }


        /// <summary>
        /// Resend a invitation described by the transaction id specified
        /// </summary>
        /// <param name="transactionId">Invitation to resend identified by the transaction id</param>
        /// <returns></returns>
        private Result ResendInvitation(string transactionId)
        {
            if (!SignedIn)
            {
                return Result.CreateFailure("Not signed in");
            }
            // Build request
            var request = new RestRequest("api/v1/buyer/resend/{transactionId}", Method.POST);
            request.RequestFormat = DataFormat.Json;
            // The id is added as a URL segment, so RestSharp encodes it inside the path.
            request.AddUrlSegment("transactionId", transactionId);

            // Execute request
            var response = CreateRestClient().Execute<ApiResponse>(request);

            if (response.StatusCode != HttpStatusCode.OK)
            {
                return new Result(false, response.Data?.Message ?? response.Content);
            }

            // Success
            return Result.CreateSuccess();
        }

        /// <summary>
        /// Initiate a transaction based on the provided transaction payload
        /// </summary>
        /// <param name="payload"></param>
        /// <returns></returns>
        private Result InitiateTransaction(dynamic payload)
        {
            if (!SignedIn)
            {
                return Result.CreateFailure("Not signed in");
            }
            // Build request
            var request = new RestRequest("api/v1/transactionrequest", Method.POST);
            request.RequestFormat = DataFormat.Json;
            request.AddBody(payload);

            // Execute request
            var response = CreateRestClient().Execute<ApiResponse>(request);

            if (response.StatusCode != HttpStatusCode.OK)
            {
                return new Result(false, response.Data?.Message ?? response.Content);
            }

            // Success
            return Result.CreateSuccess();

        }

        /// <summary>
        /// Send a technical status received confirmation
        /// </summary>
        /// <param name="id"></param>
        /// <param name="payload"></param>
        /// <returns></returns>
        private Result SendTransactionStatusReceivedConfirmation(string id, dynamic payload)
        {
            if (!SignedIn)
            {
                return Result.CreateFailure("Not signed in");
            }
            // Build request
            var request = new RestRequest("api/v1/TransactionNotificationResponse/{id}", Method.PUT);
            // The id goes into the URL path and the payload into the JSON body.
            request.AddUrlSegment("id", id);
            request.RequestFormat = DataFormat.Json;
            request.AddBody(payload);

            // Execute request
            var response = CreateRestClient().Execute<ApiResponse>(request);

            if (response.StatusCode != HttpStatusCode.OK)
            {
                return new Result(false, response.Data?.Message ?? response.Content);
            }

            // Success
            return Result.CreateSuccess();

        }


        /// <summary>
        /// Initiates a Card Payment Transaction for an Installment Payment Transaction.
        /// </summary>
        /// <param name="payload"> Payload contains the card transaction request</param>
        /// <returns></returns>
        public Result InitiateCardPaymentTransaction(CardTransactionRequest payload)
        {
            if (!SignedIn)
            {
                return Result.CreateFailure("Not signed in");
            }
            // Build request
            var request = new RestRequest("api/v1/CardTransactionRequest", Method.POST);
            request.RequestFormat = DataFormat.Json;
            request.AddBody(payload);

            // Execute request
            var response = CreateRestClient().Execute<ApiResponse>(request);

            if (response.StatusCode != HttpStatusCode.OK)
            {
                return new Result(false, response.Data?.Message ?? response.Content);
            }

            // Success
            return Result.CreateSuccess();

        }

        /// <summary>
        /// Sends a Card Payment Transaction Result for an Card Transaction Request that was made earier.
        /// </summary>
        /// <param name="payload"></param>
        /// <returns></returns>
        public Result SendCardPaymentTransactionResult(CardTransactionResult payload)
        {
            if (!SignedIn)
            {
                return Result.CreateFailure("Not signed in");
            }
            // Build request
            var request = new RestRequest("api/v1/CardTransactionResult", Method.PUT);
            request.RequestFormat = DataFormat.Json;
            request.AddBody(payload);

            // Execute request
            var response = CreateRestClient().Execute<ApiResponse>(request);

            if (response.StatusCode != HttpStatusCode.OK)
            {
                return new Result(false, response.Data?.Message ?? response.Content);
            }

            // Success
            return Result.CreateSuccess();
        }

        /// <summary>
        /// Get transaction detail information for a specific transaction. 
        /// If successful a transaction with the specified ID belonging
        /// to the sales location the client application has access to were found.
        /// </summary>
        /// <param name="transactionId">Transaction ID</param>
        public ValueResult<TransactionDetails> GetTransactionDetails(string transactionId)
        {
            if (!SignedIn)
            {
                return ValueResult<TransactionDetails>.CreateFailure("Not signed in");
            }

            // Build request
            var request = new RestRequest("api/v2/TransactionDetail/{transactionId}", Method.GET);
            request.AddUrlSegment("transactionId", transactionId);

            // Execute request
            var response = CreateRestClient().Execute<TransactionDetails>(request);

            if (response.StatusCode != HttpStatusCode.OK)
            {
                // Only the transport ErrorMessage is reported, which can be null for an HTTP error
                // status; the body is not used.
                return new ValueResult<TransactionDetails>(null, false, response.ErrorMessage);
            }

            // Success
            return ValueResult<TransactionDetails>.CreateSuccess(response.Data);
        }

        /// <summary>
        /// Get a list of transaction summaries that the client application or 
        /// user has merchant level access to (client application has sales location level access)
        /// </summary>
        /// <param name="pageNumber">Page number</param>
        /// <param name="pageSize">Number of items (transactions) per page</param>
        public ValueResult<PagedList<TransactionSummary>> GetTransactions(int pageNumber, int pageSize)
        {
            if (!SignedIn)
            {
                return ValueResult<PagedList<TransactionSummary>>.CreateFailure("Not signed in");
            }
            // Build request
            var request = new RestRequest("api/v2/Transaction/", Method.GET);

            // Page numbers and sizes are passed through as given; zero or negative values are left
            // to the server.
            request.AddQueryParameter("page", pageNumber.ToString());
            request.AddQueryParameter("pagesize", pageSize.ToString());


            // Execute request
            var response = CreateRestClient().Execute<PagedList<TransactionSummary>>(request);

            if (response.StatusCode != HttpStatusCode.OK)
            {
                return new ValueResult<PagedList<TransactionSummary>>(null, false, response.Content);
            }

            // Bug fix, Android platform occasionally returns invalid json inside content as the Data is not filled in properly, this is a workaround for this
            PagedList<TransactionSummary> transactionSummaryList = response.Data;
            // Whenever the body is JSON, it is parsed again and replaces RestSharp's Data.
            // ContentType is assumed non-null.
            if (response.ContentType.Contains("application/json"))
            {
                transactionSummaryList = JsonConvert.DeserializeObject<PagedList<TransactionSummary>>(response.Content);
            }


            // Success
            return ValueResult<PagedList<TransactionSummary>>.CreateSuccess(transactionSummaryList);
        }

        /// <summary>
        /// Cancels a pending transaction; same request pattern as the other PUT calls.
        /// </summary>
        public Result CancelPendingTransaction(TransactionCancel payload)
        {
            if (!SignedIn)
            {
                return Result.CreateFailure("Not signed in");
            }
            // Build request
            var request = new RestRequest("api/v1/TransactionCancel", Method.PUT);
            request.RequestFormat = DataFormat.Json;
            request.AddBody(payload);

            // Execute request
            var response = CreateRestClient().Execute<ApiResponse>(request);

            if (response.StatusCode != HttpStatusCode.OK)
            {
                return new Result(false, response.Data?.Message ?? response.Content);
            }

            // Success
            return Result.CreateSuccess();

        }



    }
}
