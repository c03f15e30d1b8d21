// Stand-in for the outside I1XML assembly that 003_ZENRIRO's I1COM loads from its I1Integration
// subfolder (the cheque issuer's integration library, which can't be had here). Each entry point
// takes the caller's XML request and answers an XML reply built from it; issued cheques are kept in
// memory for the life of the process so void, reissue and reprint act on what was issued.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Xml.Linq;

namespace I1XML
{
    internal sealed class Cheque
    {
        public string Number;
        public decimal Amount;
        public string Currency;
        public string Payee;
        public string Status;
        public string ReplacedBy;
    }

    internal static class ChequeStore
    {
        private static readonly object Gate = new object();
        private static readonly Dictionary<string, Cheque> Cheques = new Dictionary<string, Cheque>();
        private static int _lastNumber = 100000;
        private static string _lastIssued;

        /// <summary>Reads the request; a request that is no XML is answered with an error reply.</summary>
        public static XElement Parse(string xml, string operation, out XElement error)
        {
            error = null;
            try
            {
                return XElement.Parse(xml ?? "");
            }
            catch (Exception ex)
            {
                error = Reply(operation, null, "ERROR", "Invalid request XML: " + ex.Message);
                return null;
            }
        }

        /// <summary>The first element or attribute of one of the names, anywhere in the request.</summary>
        public static string Field(XElement request, params string[] names)
        {
            foreach (XElement e in request.DescendantsAndSelf())
            {
                foreach (string n in names)
                {
                    XAttribute a = e.Attributes().FirstOrDefault(x => string.Equals(x.Name.LocalName, n, StringComparison.OrdinalIgnoreCase));
                    if (a != null) return a.Value;
                    if (e != request && string.Equals(e.Name.LocalName, n, StringComparison.OrdinalIgnoreCase) && !e.HasElements) return e.Value;
                }
            }
            return null;
        }

        public static XElement Reply(string operation, XElement request, string status, string message, Cheque cheque = null)
        {
            XElement reply = new XElement(operation + "Response",
                new XElement("Status", status),
                new XElement("Message", message ?? ""));
            string reference = request == null ? null : Field(request, "Reference", "TransactionId", "ReceiptNo");
            if (reference != null) reply.Add(new XElement("Reference", reference));
            if (cheque != null)
                reply.Add(new XElement("Cheque",
                    new XElement("ChequeNumber", cheque.Number),
                    new XElement("Amount", cheque.Amount.ToString("0.00", CultureInfo.InvariantCulture)),
                    new XElement("Currency", cheque.Currency),
                    new XElement("Payee", cheque.Payee ?? ""),
                    new XElement("ChequeStatus", cheque.Status)));
            return reply;
        }

        public static bool TryAmount(XElement request, out decimal amount)
        {
            string s = Field(request, "Amount");
            return decimal.TryParse(s, NumberStyles.Number, CultureInfo.InvariantCulture, out amount);
        }

        public static Cheque Issue(decimal amount, string currency, string payee)
        {
            lock (Gate)
            {
                Cheque c = new Cheque { Number = (++_lastNumber).ToString(CultureInfo.InvariantCulture), Amount = amount, Currency = currency, Payee = payee, Status = "ISSUED" };
                Cheques[c.Number] = c;
                _lastIssued = c.Number;
                return c;
            }
        }

        public static Cheque Find(string number)
        {
            lock (Gate)
            {
                Cheque c;
                return number != null && Cheques.TryGetValue(number.Trim(), out c) ? c : null;
            }
        }

        public static Cheque Last()
        {
            lock (Gate) return _lastIssued == null ? null : Cheques[_lastIssued];
        }
    }

    public static class DataClassIssue
    {
        /// <summary>Issues a cheque for the request's Amount (Currency, Payee optional).</summary>
        public static string ISSUE(string xmlString)
        {
            XElement error;
            XElement request = ChequeStore.Parse(xmlString, "Issue", out error);
            if (request == null) return error.ToString();
            decimal amount;
            if (!ChequeStore.TryAmount(request, out amount) || amount <= 0)
                return ChequeStore.Reply("Issue", request, "ERROR", "Amount missing or not positive").ToString();
            Cheque c = ChequeStore.Issue(amount, ChequeStore.Field(request, "Currency") ?? "NOK", ChequeStore.Field(request, "Payee", "Name"));
            return ChequeStore.Reply("Issue", request, "OK", "Cheque issued", c).ToString();
        }
    }

    public static class DataClassVoid
    {
        /// <summary>Voids the issued cheque named by ChequeNumber.</summary>
        public static string VOID(string xmlString)
        {
            XElement error;
            XElement request = ChequeStore.Parse(xmlString, "Void", out error);
            if (request == null) return error.ToString();
            Cheque c = ChequeStore.Find(ChequeStore.Field(request, "ChequeNumber"));
            if (c == null) return ChequeStore.Reply("Void", request, "ERROR", "Unknown cheque").ToString();
            if (c.Status != "ISSUED") return ChequeStore.Reply("Void", request, "ERROR", "Cheque is " + c.Status, c).ToString();
            c.Status = "VOIDED";
            return ChequeStore.Reply("Void", request, "OK", "Cheque voided", c).ToString();
        }
    }

    public static class DataClassReissue
    {
        /// <summary>Replaces the cheque named by ChequeNumber with a new one of the same amount (or the request's Amount).</summary>
        public static string REISSUE(string xmlString)
        {
            XElement error;
            XElement request = ChequeStore.Parse(xmlString, "Reissue", out error);
            if (request == null) return error.ToString();
            Cheque old = ChequeStore.Find(ChequeStore.Field(request, "ChequeNumber"));
            if (old == null) return ChequeStore.Reply("Reissue", request, "ERROR", "Unknown cheque").ToString();
            if (old.Status == "REISSUED") return ChequeStore.Reply("Reissue", request, "ERROR", "Cheque already reissued as " + old.ReplacedBy, old).ToString();
            decimal amount;
            if (!ChequeStore.TryAmount(request, out amount) || amount <= 0) amount = old.Amount;
            Cheque c = ChequeStore.Issue(amount, old.Currency, ChequeStore.Field(request, "Payee", "Name") ?? old.Payee);
            old.Status = "REISSUED";
            old.ReplacedBy = c.Number;
            XElement reply = ChequeStore.Reply("Reissue", request, "OK", "Cheque reissued", c);
            reply.Add(new XElement("OriginalChequeNumber", old.Number));
            return reply.ToString();
        }
    }

    public static class DataEliligibilityDetection
    {
        /// <summary>Answers whether a cheque can be issued for the request's Amount.</summary>
        public static string EligibilityDetection(string xmlString)
        {
            XElement error;
            XElement request = ChequeStore.Parse(xmlString, "EligibilityDetection", out error);
            if (request == null) return error.ToString();
            decimal amount;
            bool eligible = ChequeStore.TryAmount(request, out amount) && amount > 0;
            XElement reply = ChequeStore.Reply("EligibilityDetection", request, "OK", eligible ? "Eligible" : "Not eligible: amount missing or not positive");
            reply.Add(new XElement("Eligible", eligible ? "true" : "false"));
            return reply.ToString();
        }
    }

    public static class DataReprint
    {
        /// <summary>Reprints the cheque named by ChequeNumber, or the last one issued.</summary>
        public static string Reprint(string xmlString)
        {
            XElement error;
            XElement request = ChequeStore.Parse(xmlString, "Reprint", out error);
            if (request == null) return error.ToString();
            string number = ChequeStore.Field(request, "ChequeNumber");
            Cheque c = number == null ? ChequeStore.Last() : ChequeStore.Find(number);
            if (c == null) return ChequeStore.Reply("Reprint", request, "ERROR", "No cheque to reprint").ToString();
            XElement reply = ChequeStore.Reply("Reprint", request, "OK", "Cheque reprinted", c);
            reply.Add(new XElement("Copy", "true"));
            return reply.ToString();
        }
    }
}
