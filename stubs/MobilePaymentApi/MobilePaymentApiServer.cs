// Stand-in for the three mobile-payment REST services 010_MobilePayment talks to, on 127.0.0.1 only:
//   /vipps/...     Vipps eCom v2: POST accesstoken/get, POST ecomm/v2/payments, GET .../{orderId}/details,
//                  POST .../capture, PUT .../cancel, POST .../refund, POST order-management/v2/ecom/receipts/{orderId}
//   /short         the URL shortener Vipps.ShortUrl posts to (GET /short/{code} redirects)
//   /mcash/...     mCash merchant v1: pos/, shortlink/, payment_request/, payment_request/{id}/outcome/
//   /mobilepay/... MobilePay PoS V08: RegisterPoS, AssignPoSUnitIdToPos, UnAssignPoSUnitIdToPos,
//                  ReadPoSAssignPoSUnitId, PaymentStart, GetPaymentStatus, PaymentCancel, PaymentRefund
// It checks the credentials and signatures it is sent and keeps the payments in memory. The customer is
// played through the links the services hand out: POST <link>/approve or <link>/reject (Vipps landing url,
// mCash shortlink value, /mobilepay/unit/{posUnitId}).
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Security.Cryptography;
using System.Text;
using System.Threading;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;

namespace MobilePaymentApi
{
    public class MobilePaymentApiServer : IDisposable
    {
        readonly HttpListener listener = new HttpListener();
        readonly object gate = new object();
        Thread thread;

        public int Port { get; }
        public string Url => "http://127.0.0.1:" + Port + "/";

        // Vipps merchant
        public string VippsClientId { get; set; } = "vipps-client";
        public string VippsClientSecret { get; set; } = "vipps-secret";
        public string VippsSubscriptionKey { get; set; } = "vipps-subscription";
        public string VippsMerchantSerialNumber { get; set; } = "123456";
        // mCash merchant: Secret mode checks McashSecret, Key mode checks the RSA signature with McashPublicKey.
        public string McashMerchantId { get; set; } = "mcash-merchant";
        public string McashUserId { get; set; } = "mcash-user";
        public string McashSecret { get; set; } = "mcash-secret";
        public RSAParameters? McashPublicKey { get; set; }
        // MobilePay: the key the request signature is made with.
        public string MobilePayKey { get; set; } = "mobilepay-key";

        /// <summary>While set, every API reply (not the customer's links) is held back this long: a slow network.</summary>
        public TimeSpan ResponseDelay { get; set; }

        readonly HashSet<string> vippsTokens = new HashSet<string>();
        public readonly Dictionary<string, VippsPayment> VippsPayments = new Dictionary<string, VippsPayment>();
        readonly Dictionary<string, string> shortUrls = new Dictionary<string, string>();
        readonly HashSet<string> mcashPos = new HashSet<string>();
        readonly List<McashShortlink> mcashShortlinks = new List<McashShortlink>();
        public readonly List<McashPayment> McashPayments = new List<McashPayment>();
        readonly Dictionary<string, MobilePayPos> mobilePayPos = new Dictionary<string, MobilePayPos>();
        public readonly List<MobilePayPayment> MobilePayPayments = new List<MobilePayPayment>();

        public class VippsPayment
        {
            public string OrderId, MobileNumber, TransactionText;
            public int Amount, Captured, Refunded;
            public bool IsApp;
            public JToken Receipt;
            public List<string> Log = new List<string>();   // newest first
        }
        public class McashShortlink { public string Id, SerialNumber; }
        public class McashPayment
        {
            public string Id, Tid, PosId, PosTid, Customer, Currency, Amount, Text, Status = "pending";
            public int StatusCode;
            public bool Refunded;
        }
        public class MobilePayPos { public string PoSId, MerchantId, LocationId, Name, PoSUnitId; }
        public class MobilePayPayment
        {
            public string PoSId, OrderId, Amount, BulkRef;
            public int PaymentStatus;   // 20 waiting for the customer, 100 paid, 40 cancelled, 50 rejected, 110 refunded
        }

        public MobilePaymentApiServer(int port = 0)
        {
            if (port == 0)
            {
                var probe = new TcpListener(IPAddress.Loopback, 0);
                probe.Start();
                port = ((IPEndPoint)probe.LocalEndpoint).Port;
                probe.Stop();
            }
            Port = port;
            listener.Prefixes.Add(Url);
        }

        public void Start()
        {
            listener.Start();
            thread = new Thread(() =>
            {
                while (listener.IsListening)
                {
                    HttpListenerContext ctx;
                    try { ctx = listener.GetContext(); } catch { return; }
                    ThreadPool.QueueUserWorkItem(_ => Handle(ctx));
                }
            }) { IsBackground = true };
            thread.Start();
        }

        public void Dispose()
        {
            try { listener.Stop(); listener.Close(); } catch { }
        }

        class Reply
        {
            public int Status;
            public string Body;
            public string Location;
            public Reply(int status, object body = null)
            {
                Status = status;
                Body = body == null ? null : body is string s ? s : JsonConvert.SerializeObject(body);
            }
        }

        void Handle(HttpListenerContext ctx)
        {
            Reply reply;
            try
            {
                string body;
                using (var r = new StreamReader(ctx.Request.InputStream, Encoding.UTF8)) body = r.ReadToEnd();
                var path = ctx.Request.Url.AbsolutePath.Trim('/');
                var parts = path.Split('/');
                bool customer = parts.Length > 1 && (parts.Last() == "approve" || parts.Last() == "reject");
                if (!customer && ResponseDelay > TimeSpan.Zero) Thread.Sleep(ResponseDelay);
                lock (gate)
                {
                    switch (parts[0])
                    {
                        case "vipps": reply = Vipps(ctx.Request, parts.Skip(1).ToArray(), body); break;
                        case "short": reply = Short(ctx.Request, parts.Skip(1).ToArray(), body); break;
                        case "mcash": reply = Mcash(ctx.Request, parts.Skip(1).ToArray(), body); break;
                        case "mobilepay": reply = MobilePay(ctx.Request, parts.Skip(1).ToArray(), body); break;
                        default: reply = new Reply(404); break;
                    }
                }
            }
            catch (Exception ex)
            {
                reply = new Reply(500, new { message = ex.Message });
            }
            try
            {
                ctx.Response.StatusCode = reply.Status;
                if (reply.Location != null) ctx.Response.RedirectLocation = reply.Location;
                if (reply.Body != null)
                {
                    var bytes = Encoding.UTF8.GetBytes(reply.Body);
                    ctx.Response.ContentType = "application/json; charset=utf-8";
                    ctx.Response.ContentLength64 = bytes.Length;
                    ctx.Response.OutputStream.Write(bytes, 0, bytes.Length);
                }
                ctx.Response.Close();
            }
            catch { }   // the client gave up waiting
        }

        static JObject Json(string body) => string.IsNullOrWhiteSpace(body) ? new JObject() : JObject.Parse(body);

        #region Vipps

        static Reply VippsError(int status, string group, string code, string message) =>
            new Reply(status, new[] { new { errorGroup = group, errorCode = code, errorMessage = message, contextId = Guid.NewGuid().ToString() } });

        Reply Vipps(HttpListenerRequest req, string[] p, string body)
        {
            var route = string.Join("/", p);
            if (route == "accesstoken/get" && req.HttpMethod == "POST")
            {
                if (req.Headers["client_id"] != VippsClientId || req.Headers["client_secret"] != VippsClientSecret)
                    return new Reply(401, new { error = "unauthorized_client", error_description = "Ugyldig client_id eller client_secret" });
                if (req.Headers["Ocp-Apim-Subscription-Key"] != VippsSubscriptionKey)
                    return new Reply(401, new { message = "Ugyldig abonnementsnøkkel" });
                var token = Guid.NewGuid().ToString("N");
                // Tokens are kept for as long as the server runs and never stop working here,
                // although the reply says expires_in 3600; the real Vipps access-token service
                // hands out tokens that stop being accepted once that many seconds have passed.
                vippsTokens.Add(token);
                return new Reply(200, new { token_type = "Bearer", expires_in = 3600, ext_expires_in = 3600, not_before = 0, resource = "vipps", access_token = token });
            }
            // The customer's phone on the landing page
            if (p.Length == 3 && p[0] == "landing" && req.HttpMethod == "POST")
            {
                if (!VippsPayments.TryGetValue(p[1], out var lp)) return new Reply(404);
                if (lp.Log[0] != "INITIATE") return new Reply(409);
                lp.Log.Insert(0, p[2] == "approve" ? "RESERVE" : "CANCEL");
                return new Reply(200);
            }

            // Every API call carries the merchant's key and serial number, and the token: bare on ecomm, Bearer on order-management.
            var auth = req.Headers["Authorization"] ?? "";
            var token2 = route.StartsWith("order-management") ? (auth.StartsWith("Bearer ") ? auth.Substring(7) : null) : auth;
            if (token2 == null || !vippsTokens.Contains(token2) || req.Headers["Ocp-Apim-Subscription-Key"] != VippsSubscriptionKey
                || req.Headers["Merchant-Serial-Number"] != VippsMerchantSerialNumber)
                return VippsError(401, "Authentication", "11", "Ugyldig tilgang");

            var json = Json(body);
            if (route == "ecomm/v2/payments" && req.HttpMethod == "POST")
            {
                var orderId = (string)json["transaction"]?["orderId"];
                var amount = (int?)json["transaction"]?["amount"] ?? 0;
                var mobile = (string)json["customerInfo"]?["mobileNumber"];
                if (string.IsNullOrEmpty(orderId)) return VippsError(400, "Payment", "51", "orderId mangler");
                if (VippsPayments.ContainsKey(orderId)) return VippsError(400, "Payment", "37", "orderId er brukt før");
                if (amount <= 0) return VippsError(400, "Payment", "35", "Ugyldig beløp");
                if (!string.IsNullOrEmpty(mobile) && (mobile.Length != 8 || !mobile.All(char.IsDigit)))
                    return VippsError(400, "Customer", "81", "Ugyldig mobilnummer");
                var vp = new VippsPayment
                {
                    OrderId = orderId, Amount = amount, MobileNumber = mobile,
                    TransactionText = (string)json["transaction"]?["transactionText"],
                    IsApp = (bool?)json["merchantInfo"]?["isApp"] ?? false
                };
                vp.Log.Add("INITIATE");
                VippsPayments[orderId] = vp;
                return new Reply(200, new { orderId, url = Url + "vipps/landing/" + orderId });
            }
            if (p.Length == 5 && route.StartsWith("ecomm/v2/payments/"))
            {
                if (!VippsPayments.TryGetValue(p[3], out var vp)) return VippsError(404, "Payment", "101", "Ukjent ordre");
                var asked = (int?)json["transaction"]?["amount"] ?? 0;
                switch (p[4])
                {
                    case "details" when req.HttpMethod == "GET":
                        return new Reply(200, VippsDetails(vp));
                    case "capture" when req.HttpMethod == "POST":
                        if (vp.Log[0] != "RESERVE") return VippsError(400, "Payment", "61", "Betalingen er ikke reservert");
                        // An amount of 0 captures what is left.
                        vp.Captured += asked == 0 ? vp.Amount - vp.Captured : asked;
                        vp.Log.Insert(0, "CAPTURE");
                        return new Reply(200, VippsAction(vp, "Captured", asked));
                    case "cancel" when req.HttpMethod == "PUT":
                        if (vp.Log[0] == "CANCEL" || vp.Log[0] == "VOID") return new Reply(200, VippsAction(vp, "Cancelled", 0));
                        if (vp.Log[0] != "INITIATE" && vp.Log[0] != "RESERVE") return VippsError(400, "Payment", "62", "Betalingen kan ikke avbrytes");
                        vp.Log.Insert(0, vp.Log[0] == "RESERVE" ? "VOID" : "CANCEL");
                        return new Reply(200, VippsAction(vp, "Cancelled", 0));
                    case "refund" when req.HttpMethod == "POST":
                        var left = vp.Captured - vp.Refunded;
                        var refund = asked == 0 ? left : asked;
                        if (left <= 0 || refund > left) return VippsError(400, "Payment", "71", "Ingen beløp å refundere");
                        vp.Refunded += refund;
                        vp.Log.Insert(0, "REFUND");
                        return new Reply(200, VippsAction(vp, "Refund", refund));
                }
            }
            if (p.Length == 5 && route.StartsWith("order-management/v2/ecom/receipts/") && req.HttpMethod == "POST")
            {
                if (!VippsPayments.TryGetValue(p[4], out var vp)) return VippsError(404, "Payment", "101", "Ukjent ordre");
                vp.Receipt = json;
                return new Reply(200, new { });
            }
            return new Reply(404);
        }

        static object Summary(VippsPayment vp) => new
        {
            capturedAmount = vp.Captured, refundedAmount = vp.Refunded,
            remainingAmountToCapture = vp.Log.Contains("CANCEL") || vp.Log.Contains("VOID") ? 0 : vp.Amount - vp.Captured,
            remainingAmountToRefund = vp.Captured - vp.Refunded
        };

        static object VippsDetails(VippsPayment vp) => new
        {
            orderId = vp.OrderId,
            transactionLogHistory = vp.Log.Select(op => new
            {
                operation = op, operationSuccess = true, transactionText = vp.TransactionText,
                amount = op == "CAPTURE" ? vp.Captured : op == "REFUND" ? vp.Refunded : vp.Amount
            }),
            transactionSummary = Summary(vp)
        };

        static object VippsAction(VippsPayment vp, string status, int amount) => new
        {
            orderId = vp.OrderId,
            transaction = new { amount, status, timeStamp = DateTime.UtcNow.ToString("o"), transactionId = Guid.NewGuid().ToString("N").Substring(0, 10), transactionText = vp.TransactionText },
            transactionSummary = Summary(vp)
        };

        Reply Short(HttpListenerRequest req, string[] p, string body)
        {
            if (p.Length == 0 && req.HttpMethod == "POST")
            {
                var longUrl = JsonConvert.DeserializeObject<string>(body);
                if (string.IsNullOrEmpty(longUrl) || !Uri.IsWellFormedUriString(longUrl, UriKind.Absolute)) return new Reply(400);
                var code = shortUrls.FirstOrDefault(kv => kv.Value == longUrl).Key ?? (shortUrls.Count + 1).ToString("x4");
                shortUrls[code] = longUrl;
                return new Reply(200, JsonConvert.SerializeObject(Url + "short/" + code));
            }
            if (p.Length == 1 && shortUrls.TryGetValue(p[0], out var target)) return new Reply(302) { Location = target };
            return new Reply(404);
        }

        #endregion

        #region mCash

        static Reply McashError(int status, string type, string description) =>
            new Reply(status, new { error_type = type, error_description = description });

        Reply Mcash(HttpListenerRequest req, string[] p, string body)
        {
            // The customer's phone on a shortlink: acts on the newest open payment request for it.
            if (p.Length == 3 && p[0] == "s" && req.HttpMethod == "POST")
            {
                var sl = mcashShortlinks.FirstOrDefault(s => s.Id == p[1]);
                var open = McashPayments.LastOrDefault(m => m.Status == "pending" && sl != null && (m.Customer == "shortlink_id:" + sl.Id || m.Customer == "shortlink_sn:" + sl.SerialNumber));
                if (open == null) return new Reply(404);
                if (p[2] == "approve") open.Status = "auth";
                else { open.Status = "fail"; open.StatusCode = 5006; }
                return new Reply(200);
            }

            var authError = McashAuth(req, body);
            if (authError != null) return McashError(401, "authentication", authError);

            var json = Json(body);
            var route = string.Join("/", p.Where(x => x != ""));
            if (route == "pos" && req.HttpMethod == "POST")
            {
                var id = (string)json["id"];
                if (string.IsNullOrEmpty(id) || string.IsNullOrEmpty((string)json["name"])) return McashError(400, "validation", "id og name må være med");
                if (!mcashPos.Add(id)) return McashError(409, "conflict", "Kassen finnes allerede");
                return new Reply(201, new { id });
            }
            if (route == "shortlink" && req.HttpMethod == "POST")
            {
                var sl = new McashShortlink { Id = Guid.NewGuid().ToString("N").Substring(0, 12), SerialNumber = (1000 + mcashShortlinks.Count).ToString() };
                mcashShortlinks.Add(sl);
                return new Reply(201, new { id = sl.Id });
            }
            if (p.Length >= 2 && p[0] == "shortlink" && req.HttpMethod == "GET")
            {
                var sl = mcashShortlinks.FirstOrDefault(s => s.Id == p[1]);
                if (sl == null) return McashError(404, "not_found", "Ukjent shortlink");
                return new Reply(200, new { id = sl.Id, serial_number = sl.SerialNumber, shortlink_value = Url + "mcash/s/" + sl.Id });
            }
            if (route == "payment_request" && req.HttpMethod == "POST")
            {
                var customer = (string)json["customer"] ?? "";
                var known = mcashShortlinks.Any(s => customer == "shortlink_id:" + s.Id || customer == "shortlink_sn:" + s.SerialNumber);
                if (!known) return McashError(400, "validation", "Ukjent kunde: " + customer);
                if (!mcashPos.Contains((string)json["pos_id"] ?? "")) return McashError(400, "validation", "Ukjent pos_id");
                if (!decimal.TryParse((string)json["amount"], NumberStyles.Number, CultureInfo.InvariantCulture, out var amount) || amount <= 0)
                    return McashError(400, "validation", "Ugyldig beløp");
                var m = new McashPayment
                {
                    Id = Guid.NewGuid().ToString("N").Substring(0, 16), PosId = (string)json["pos_id"], PosTid = (string)json["pos_tid"],
                    Customer = customer, Currency = (string)json["currency"], Amount = (string)json["amount"], Text = (string)json["text"]
                };
                McashPayments.Add(m);
                return new Reply(201, new { id = m.Id, uri = Url + "mcash/payment_request/" + m.Id + "/" });
            }
            if (p.Length >= 2 && p[0] == "payment_request")
            {
                // Refunds come with the id of the payment request or with the tid it reported.
                var m = McashPayments.FirstOrDefault(x => x.Id == p[1] || x.Tid == p[1]);
                if (m == null) return McashError(404, "not_found", "Ukjent betaling");
                if (p.Length >= 3 && p[2] == "outcome" && req.HttpMethod == "GET")
                    return new Reply(200, new
                    {
                        status = m.Status, status_code = m.StatusCode, tid = m.Tid, amount = m.Amount, currency = m.Currency,
                        customer = m.Customer, pos_id = m.PosId, pos_tid = m.PosTid,
                        captures = m.Tid == null ? new object[0] : new object[] { new { id = m.Tid, amount = m.Amount } },
                        refunds = m.Refunded ? new object[] { new { id = m.Tid, amount = m.Amount } } : new object[0]
                    });
                if (req.HttpMethod == "PUT")
                {
                    switch ((string)json["action"])
                    {
                        case "capture":
                            if (m.Status != "auth") return McashError(409, "conflict", "Ikke autorisert");
                            m.Status = "ok"; m.StatusCode = 2000; m.Tid = Guid.NewGuid().ToString("N").Substring(0, 10);
                            return new Reply(204);
                        case "abort":
                            if (m.Status != "pending" && m.Status != "auth") return McashError(409, "conflict", "Kan ikke avbrytes");
                            m.Status = "fail"; m.StatusCode = 4019;
                            return new Reply(204);
                        case "refund":
                            if (m.Status != "ok" || m.Refunded) return McashError(409, "conflict", "Kan ikke tilbakebetales");
                            m.Refunded = true;
                            return new Reply(204);
                    }
                    return McashError(400, "validation", "Ukjent action");
                }
            }
            return new Reply(404);
        }

        /// <summary>Null when the request is signed by the merchant, else what is wrong.</summary>
        string McashAuth(HttpListenerRequest req, string body)
        {
            if (req.Headers["X-Mcash-Merchant"] != McashMerchantId || req.Headers["X-Mcash-User"] != McashUserId) return "Ukjent bruker";
            var auth = req.Headers["Authorization"] ?? "";
            if (auth.StartsWith("SECRET ")) return auth.Substring(7) == McashSecret ? null : "Feil hemmelighet";
            if (!auth.StartsWith("RSA-SHA256 ") || McashPublicKey == null) return "Ukjent autentisering";
            using (var sha = SHA256.Create())
                if (req.Headers["X-Mcash-Content-Digest"] != "SHA256=" + Convert.ToBase64String(sha.ComputeHash(Encoding.UTF8.GetBytes(body))))
                    return "Feil innholdssjekksum";
            var signed = req.HttpMethod + "|" + req.Url.AbsoluteUri + "|" + string.Join("&",
                req.Headers.AllKeys.Where(k => k.StartsWith("X-Mcash", StringComparison.OrdinalIgnoreCase)).Select(k => k.ToUpperInvariant()).OrderBy(k => k, StringComparer.Ordinal)
                    .Select(k => k + "=" + req.Headers[k]));
            using (var rsa = new RSACryptoServiceProvider())
            {
                rsa.ImportParameters(McashPublicKey.Value);
                return rsa.VerifyData(Encoding.UTF8.GetBytes(signed), "SHA256", Convert.FromBase64String(auth.Substring(11))) ? null : "Feil signatur";
            }
        }

        #endregion

        #region MobilePay

        static Reply MobilePayStatus(int http, int code, string text, object extra = null)
        {
            var o = extra == null ? new JObject() : JObject.FromObject(extra);
            o["StatusCode"] = code;
            o["StatusText"] = text;
            return new Reply(http, o.ToString(Formatting.None));
        }

        Reply MobilePay(HttpListenerRequest req, string[] p, string body)
        {
            // The customer checks in at a PoS unit and answers the payment there.
            if (p.Length == 3 && p[0] == "unit" && req.HttpMethod == "POST")
            {
                var pos = mobilePayPos.Values.FirstOrDefault(x => x.PoSUnitId == p[1]);
                var open = pos == null ? null : MobilePayPayments.LastOrDefault(x => x.PoSId == pos.PoSId && x.PaymentStatus == 20);
                if (open == null) return new Reply(404);
                open.PaymentStatus = p[2] == "approve" ? 100 : 50;
                return new Reply(200);
            }
            if (req.HttpMethod != "POST" || p.Length != 1) return new Reply(404);

            // Authorization: base64(HMACSHA256(key, "<absolute uri> <body> <filetime>")) + " " + filetime
            var auth = (req.Headers["Authorization"] ?? "").Split(' ');
            using (var hmac = new HMACSHA256(Encoding.UTF8.GetBytes(MobilePayKey.Trim())))
                if (auth.Length != 2 || auth[0] != Convert.ToBase64String(hmac.ComputeHash(Encoding.UTF8.GetBytes(req.Url.AbsoluteUri + " " + body + " " + auth[1]))))
                    return MobilePayStatus(401, 10, "Unauthorized");

            var json = Json(body);
            string merchant = (string)json["MerchantId"], location = (string)json["LocationId"], posId = (string)json["PoSId"];
            MobilePayPos thePos = posId != null && mobilePayPos.TryGetValue(posId, out var found) && found.MerchantId == merchant && found.LocationId == location ? found : null;
            if (p[0] != "RegisterPoS" && p[0] != "GetUniquePoSId" && thePos == null) return MobilePayStatus(400, 20, "Ukjent PoS");
            var active = thePos == null ? null : MobilePayPayments.LastOrDefault(x => x.PoSId == thePos.PoSId && x.PaymentStatus == 20);

            switch (p[0])
            {
                case "GetUniquePoSId":
                    return MobilePayStatus(200, 0, "OK", new { PoSId = Guid.NewGuid().ToString() });
                case "RegisterPoS":
                    if (string.IsNullOrEmpty(merchant) || string.IsNullOrEmpty(location)) return MobilePayStatus(400, 21, "MerchantId og LocationId må være med");
                    var np = new MobilePayPos { PoSId = posId ?? Guid.NewGuid().ToString(), MerchantId = merchant, LocationId = location, Name = (string)json["Name"] };
                    mobilePayPos[np.PoSId] = np;
                    return MobilePayStatus(200, 0, "OK", new { np.PoSId });
                case "UnRegisterPoS":
                    mobilePayPos.Remove(thePos.PoSId);
                    return MobilePayStatus(200, 0, "OK");
                case "UpdateRegisteredPoSName":
                    thePos.Name = (string)json["Name"];
                    return MobilePayStatus(200, 0, "OK");
                case "AssignPoSUnitIdToPos":
                    var unit = (string)json["PoSUnitId"];
                    if (string.IsNullOrEmpty(unit) || mobilePayPos.Values.Any(x => x.PoSUnitId == unit && x != thePos)) return MobilePayStatus(400, 22, "PoSUnitId er i bruk");
                    thePos.PoSUnitId = unit;
                    return MobilePayStatus(200, 0, "OK");
                case "UnAssignPoSUnitIdToPos":
                    if (thePos.PoSUnitId != (string)json["PoSUnitId"]) return MobilePayStatus(400, 23, "PoSUnitId er ikke knyttet til PoS");
                    thePos.PoSUnitId = null;
                    return MobilePayStatus(200, 0, "OK");
                case "ReadPoSAssignPoSUnitId":
                    return MobilePayStatus(200, 0, "OK", new { thePos.PoSUnitId });
                case "PaymentStart":
                    if (thePos.PoSUnitId == null) return MobilePayStatus(400, 30, "Ingen PoSUnitId knyttet til PoS");
                    if (active != null) return MobilePayStatus(400, 31, "En betaling pågår allerede");
                    if (!decimal.TryParse((string)json["Amount"], NumberStyles.Number, CultureInfo.InvariantCulture, out var amount) || amount <= 0)
                        return MobilePayStatus(400, 32, "Ugyldig beløp");
                    // HMAC = base64(HMACSHA256(SHA256(latin1(MerchantId[3..9])), "<MerchantId><LocationId>#<PoSId>#<OrderId>#<Amount>#<BulkRef>#"))
                    var latin1 = Encoding.GetEncoding("ISO-8859-1");
                    byte[] key;
                    using (var sha = SHA256.Create()) key = sha.ComputeHash(latin1.GetBytes(merchant.Length >= 9 ? merchant.Substring(3, 6) : merchant));
                    using (var h = new HMACSHA256(key))
                        if ((string)json["HMAC"] != Convert.ToBase64String(h.ComputeHash(latin1.GetBytes(merchant + location + "#" + posId + "#" + (string)json["OrderId"] + "#" + (string)json["Amount"] + "#" + (string)json["BulkRef"] + "#"))))
                            return MobilePayStatus(400, 33, "Feil HMAC");
                    MobilePayPayments.Add(new MobilePayPayment { PoSId = posId, OrderId = (string)json["OrderId"], Amount = (string)json["Amount"], BulkRef = (string)json["BulkRef"], PaymentStatus = 20 });
                    return MobilePayStatus(200, 0, "OK", new { ReCalc = 0, CustomerToken = "", CustomerReceiptToken = "" });
                case "GetPaymentStatus":
                    var st = MobilePayPayments.LastOrDefault(x => x.PoSId == posId && x.OrderId == (string)json["OrderId"]);
                    if (st == null) return MobilePayStatus(400, 40, "Ukjent ordre");
                    return MobilePayStatus(200, 0, "OK", new { st.PoSId, st.PaymentStatus, st.OrderId, Amount = decimal.Parse(st.Amount, CultureInfo.InvariantCulture) });
                case "PaymentCancel":
                    if (active == null) return MobilePayStatus(400, 41, "Ingen aktiv betaling");
                    active.PaymentStatus = 40;
                    return MobilePayStatus(200, 0, "OK");
                case "PaymentRefund":
                    var paid = MobilePayPayments.LastOrDefault(x => x.PoSId == posId && x.OrderId == (string)json["OrderId"] && x.PaymentStatus == 100);
                    if (paid == null) return MobilePayStatus(400, 42, "Ordren er ikke betalt");
                    paid.PaymentStatus = 110;
                    return MobilePayStatus(200, 0, "OK");
            }
            return new Reply(404);
        }

        #endregion
    }
}
