// Stand-in for the SeldeTec REST server that 015 (SeldeTecApiClient) and 017 (PosSDK) talk to.
// Serves on 127.0.0.1 only: POST /token (client_credentials, password, refresh_token grants, Basic client auth),
// GET /api/v2/Merchant/Info, POST /api/v1/CardTransactionRequest, PUT /api/v1/CardTransactionResult,
// PUT /api/v1/TransactionCancel, GET /api/v2/Transaction/?page=&pagesize=, GET /api/v2/TransactionDetail/{id}.
// Payments it is sent are kept in memory; lists and look-ups answer from them.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Threading;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;

namespace SeldeTecApi
{
    public class SeldeTecApiServer : IDisposable
    {
        // Numbers follow 015's enums TransactionState, TransactionResult and TransactionPaymentType.
        const int StateInitiated = 0, StateCompleted = 9, StateReceivedTransactionCancel = 12;
        const int ResultPending = 0, ResultApproved = 1, ResultDeclined = 2, ResultCancelled = 3;

        readonly HttpListener listener = new HttpListener();
        readonly object gate = new object();
        readonly Dictionary<string, Token> accessTokens = new Dictionary<string, Token>();
        readonly Dictionary<string, Token> refreshTokens = new Dictionary<string, Token>();
        readonly List<JObject> payments = new List<JObject>();
        readonly Dictionary<string, string> employees = new Dictionary<string, string>();
        Thread thread;

        public string ClientId { get; }
        public string ClientSecret { get; }
        public int Port { get; }
        public string Url => "http://127.0.0.1:" + Port + "/";

        /// <summary>Seconds an access token lives; 60 or less makes the client refresh before every call.</summary>
        public int TokenLifetimeSeconds { get; set; } = 3600;

        // Merchant settings handed out by /api/v2/Merchant/Info.
        public string MerchantName { get; set; } = "Testbutikk AS";
        public string CurrencySymbol { get; set; } = "NOK";
        public string CountryCode { get; set; } = "NO";
        public decimal MarkupPercent { get; set; }
        public decimal MarkupAmount { get; set; }
        public bool CardPaymentsTipsAllowed { get; set; }
        public string PayworksMerchantIdentifier { get; set; } = "merchant-1";
        public string PayworksMerchantSecret { get; set; } = "merchant-secret-1";
        public readonly Guid MerchantId = Guid.NewGuid();
        public readonly Guid TerminalId = Guid.NewGuid();
        public readonly Guid SalesLocationId = Guid.NewGuid();

        /// <summary>Requests answered, as "METHOD path", in order.</summary>
        public readonly List<string> Requests = new List<string>();

        class Token { public string User; public DateTime Expires; public string Access; public string Refresh; }

        public SeldeTecApiServer(string clientId, string clientSecret, int port = 0)
        {
            ClientId = clientId;
            ClientSecret = clientSecret;
            Port = port == 0 ? FreePort() : port;
            listener.Prefixes.Add(Url);
        }

        public void AddEmployee(string userName, string password)
        {
            lock (gate) employees[userName] = password;
        }

        public SeldeTecApiServer Start()
        {
            listener.Start();
            thread = new Thread(Serve) { IsBackground = true, Name = "SeldeTecApi" };
            thread.Start();
            return this;
        }

        public void Dispose()
        {
            try { listener.Stop(); listener.Close(); } catch (ObjectDisposedException) { }
        }

        static int FreePort()
        {
            var l = new TcpListener(IPAddress.Loopback, 0);
            l.Start();
            var port = ((IPEndPoint)l.LocalEndpoint).Port;
            l.Stop();
            return port;
        }

        void Serve()
        {
            while (listener.IsListening)
            {
                HttpListenerContext ctx;
                try { ctx = listener.GetContext(); }
                catch (Exception) { return; }
                ThreadPool.QueueUserWorkItem(_ => Answer(ctx));
            }
        }

        void Answer(HttpListenerContext ctx)
        {
            var req = ctx.Request;
            string body;
            using (var r = new StreamReader(req.InputStream, Encoding.UTF8)) body = r.ReadToEnd();
            int status;
            object reply;
            try
            {
                lock (gate)
                {
                    Requests.Add(req.HttpMethod + " " + req.Url.AbsolutePath);
                    status = Route(req, body, out reply);
                }
            }
            catch (Exception ex)
            {
                status = 400;
                reply = new { Message = ex.Message };
            }
            var bytes = Encoding.UTF8.GetBytes(JsonConvert.SerializeObject(reply));
            ctx.Response.StatusCode = status;
            ctx.Response.ContentType = "application/json; charset=utf-8";
            ctx.Response.ContentLength64 = bytes.Length;
            ctx.Response.OutputStream.Write(bytes, 0, bytes.Length);
            ctx.Response.OutputStream.Close();
        }

        int Route(HttpListenerRequest req, string body, out object reply)
        {
            var path = req.Url.AbsolutePath.TrimEnd('/').ToLowerInvariant();
            var method = req.HttpMethod;
            if (method == "POST" && path == "/token") return TokenGrant(req, body, out reply);

            var token = Authorized(req);
            if (token == null)
            {
                reply = new { Message = "Authorization has been denied for this request." };
                return 401;
            }
            if (method == "GET" && path == "/api/v2/merchant/info") { reply = MerchantInfo(); return 200; }
            if (method == "POST" && path == "/api/v1/cardtransactionrequest") return CardRequest(JObject.Parse(body), token, out reply);
            if (method == "PUT" && path == "/api/v1/cardtransactionresult") return CardResult(JObject.Parse(body), out reply);
            if (method == "PUT" && path == "/api/v1/transactioncancel") return Cancel(JObject.Parse(body), out reply);
            if (method == "GET" && path == "/api/v2/transaction") return List(req, out reply);
            if (method == "GET" && path.StartsWith("/api/v2/transactiondetail/")) return Detail(Uri.UnescapeDataString(req.Url.AbsolutePath.Substring(26)), out reply);
            reply = new { Message = "No HTTP resource was found that matches the request URI." };
            return 404;
        }

        int TokenGrant(HttpListenerRequest req, string body, out object reply)
        {
            var form = body.Split('&').Where(p => p.Length > 0).Select(p => p.Split(new[] { '=' }, 2))
                .ToDictionary(p => Uri.UnescapeDataString(p[0].Replace('+', ' ')), p => p.Length > 1 ? Uri.UnescapeDataString(p[1].Replace('+', ' ')) : "");
            var expected = "Basic " + Convert.ToBase64String(Encoding.UTF8.GetBytes(ClientId + ":" + ClientSecret));
            if (req.Headers["Authorization"] != expected)
                return Error("invalid_client", "The client credentials are invalid.", out reply);

            string grant;
            form.TryGetValue("grant_type", out grant);
            string user = null;
            switch (grant)
            {
                case "client_credentials":
                    break;
                case "password":
                    string pw;
                    if (!form.ContainsKey("username") || !employees.TryGetValue(form["username"], out pw) || pw != form["password"])
                        return Error("invalid_grant", "The user name or password is incorrect.", out reply);
                    user = form["username"];
                    break;
                case "refresh_token":
                    Token old;
                    if (!form.ContainsKey("refresh_token") || !refreshTokens.TryGetValue(form["refresh_token"], out old))
                        return Error("invalid_grant", "The refresh token is invalid.", out reply);
                    refreshTokens.Remove(old.Refresh);
                    accessTokens.Remove(old.Access);
                    user = old.User;
                    break;
                default:
                    return Error("unsupported_grant_type", "The grant type is not supported.", out reply);
            }

            var t = new Token
            {
                User = user,
                Access = Guid.NewGuid().ToString("N"),
                Refresh = Guid.NewGuid().ToString("N"),
                Expires = DateTime.UtcNow.AddSeconds(TokenLifetimeSeconds)
            };
            accessTokens[t.Access] = t;
            refreshTokens[t.Refresh] = t;
            reply = new Dictionary<string, object>
            {
                ["access_token"] = t.Access,
                ["token_type"] = "bearer",
                ["expires_in"] = TokenLifetimeSeconds,
                ["refresh_token"] = t.Refresh,
                ["userName"] = user,
                [".issued"] = DateTime.UtcNow.ToString("R"),
                [".expires"] = t.Expires.ToString("R")
            };
            return 200;
        }

        static int Error(string error, string description, out object reply)
        {
            reply = new Dictionary<string, string> { ["error"] = error, ["error_description"] = description };
            return 400;
        }

        Token Authorized(HttpListenerRequest req)
        {
            var header = req.Headers["Authorization"] ?? "";
            var parts = header.Split(' ');
            Token t;
            if (parts.Length != 2 || !parts[0].Equals("bearer", StringComparison.OrdinalIgnoreCase)
                || !accessTokens.TryGetValue(parts[1], out t) || t.Expires < DateTime.UtcNow)
                return null;
            return t;
        }

        object MerchantInfo()
        {
            return new
            {
                ServerVersion = "stand-in 1.0",
                Merchant = new { PublicId = MerchantId, Name = MerchantName, StreetAddress1 = "Storgata 1", StreetAddress2 = "", PostalCode = "0155", City = "Oslo" },
                Settings = new
                {
                    StyleURI = "",
                    FaqUrl = "",
                    DefaultCountry = new { CountryCode = CountryCode, Name = CountryCode },
                    DefaultCurrency = new { Name = CurrencySymbol, Symbol = CurrencySymbol, Code = 578, MinorUnits = 2 },
                    MarkupPercent,
                    MarkupAmount,
                    EzPosCardPaymentsAllowed = true,
                    EzPosMobilePaymentsAllowed = false,
                    EzPosCardPaymentsTipsAllowed = CardPaymentsTipsAllowed
                },
                Terminal = new
                {
                    PublicId = TerminalId,
                    Model = 10200,
                    SalesLocationId,
                    TerminalData = new[]
                    {
                        new { Key = "MerchantIdentifier", Value = PayworksMerchantIdentifier },
                        new { Key = "MerchantSecret", Value = PayworksMerchantSecret }
                    }
                }
            };
        }

        JObject Find(JObject body)
        {
            var id = (string)body["TransactionId"];
            return payments.FirstOrDefault(p => (string)p["PublicId"] == id);
        }

        int CardRequest(JObject body, Token token, out object reply)
        {
            reply = null;
            Guid id;
            if (!Guid.TryParse((string)body["TransactionId"], out id) || id == Guid.Empty)
            { reply = new { Message = "The TransactionId field is required." }; return 400; }
            var currency = (string)body["CurrencySymbol"];
            if (currency == null || currency.Length != 3)
            { reply = new { Message = "The CurrencySymbol must be 3 characters long." }; return 400; }
            if ((decimal)body["BaseAmount"] < 0)
            { reply = new { Message = "The field BaseAmount must be between 0 and 1E+14." }; return 400; }
            if (Find(body) != null)
            { reply = new { Message = "A transaction with this TransactionId already exists." }; return 409; }

            payments.Add(new JObject
            {
                ["PublicId"] = id.ToString(),
                ["PaymentType"] = body["PaymentType"],
                ["State"] = StateInitiated,
                ["Result"] = ResultPending,
                ["BaseAmount"] = body["BaseAmount"],
                ["ExtraAmount"] = body["ExtraAmount"] ?? 0,
                ["SurchargeAmount"] = body["SurchargeAmount"] ?? 0,
                ["BonusAmount"] = body["BonusAmount"] ?? 0,
                ["CurrencySymbol"] = currency,
                ["Currency"] = new JObject { ["Name"] = currency, ["Symbol"] = currency },
                ["UserReference"] = body["UserReference"],
                ["TransactionReference"] = body["TransactionReference"],
                ["TerminalUserName"] = token.User,
                ["MerchantId"] = MerchantId,
                ["Initiated"] = DateTimeOffset.UtcNow
            });
            reply = new { Message = (string)null };
            return 200;
        }

        int CardResult(JObject body, out object reply)
        {
            var p = Find(body);
            if (p == null) { reply = new { Message = "Transaction not found." }; return 404; }
            if ((int)p["State"] != StateInitiated) { reply = new { Message = "Transaction is not pending." }; return 400; }
            // ISO 8583 response code "00" is an approval; any other acquirer code is a decline.
            var approved = (string)body["AcquirerStatusCode"] == "00";
            p["State"] = StateCompleted;
            p["Result"] = approved ? ResultApproved : ResultDeclined;
            p["MaskedCardNumber"] = body["MaskedCardNumber"];
            p["CardHolder"] = body["CardHolderName"];
            p["AcquirerTimestamp"] = body["AcquirerTimestamp"];
            p["Updated"] = p["Completed"] = DateTimeOffset.UtcNow;
            reply = new { Message = (string)null };
            return 200;
        }

        int Cancel(JObject body, out object reply)
        {
            var p = Find(body);
            if (p == null) { reply = new { Message = "Transaction not found." }; return 404; }
            if ((int)p["State"] != StateInitiated) { reply = new { Message = "Transaction is not pending." }; return 400; }
            p["State"] = StateReceivedTransactionCancel;
            p["Result"] = ResultCancelled;
            p["Updated"] = p["Completed"] = DateTimeOffset.UtcNow;
            reply = new { Message = (string)null };
            return 200;
        }

        int List(HttpListenerRequest req, out object reply)
        {
            int page, size;
            if (!int.TryParse(req.QueryString["page"], out page) || page < 1 || !int.TryParse(req.QueryString["pagesize"], out size) || size < 1)
            { reply = new { Message = "page and pagesize must be positive numbers." }; return 400; }
            var newestFirst = payments.AsEnumerable().Reverse().ToList();
            reply = new
            {
                PageNumber = page,
                PageSize = size,
                TotalRecords = newestFirst.Count,
                TotalPages = (newestFirst.Count + size - 1) / size,
                Records = newestFirst.Skip((page - 1) * size).Take(size).ToList()
            };
            return 200;
        }

        int Detail(string id, out object reply)
        {
            var p = payments.FirstOrDefault(x => string.Equals((string)x["PublicId"], id, StringComparison.OrdinalIgnoreCase));
            if (p == null) { reply = new { Message = "Transaction not found." }; return 404; }
            reply = p;
            return 200;
        }
    }
}
