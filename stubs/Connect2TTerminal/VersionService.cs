// Stand-in for the vendor's Connect2T web service (Connect2TAPI.svc, SOAP), which TalnedorConnect2T's
// Connection.CheckCompatibility asks for the latest library version and the protocol versions it
// supports. Serves GetLatestVersion on http://127.0.0.1:<port>/Connect2T/Connect2TAPI.svc; the library
// reaches it through its setting Talnedor_Connect2T_Connect2T_Connect2TAPI.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net;
using System.Text;
using System.Threading;
using System.Xml.Linq;

namespace Connect2TTerminal
{
    public sealed class VersionService : IDisposable
    {
        static readonly XNamespace Soap = "http://schemas.xmlsoap.org/soap/envelope/", Tempuri = "http://tempuri.org/";
        readonly HttpListener _http = new HttpListener();

        public string LatestVersion = "CONNECT2T_010400";
        public DateTime ReleaseDate = new DateTime(2026, 1, 15);
        public string[] ProtocolVersions = { "020200" };
        /// <summary>The tokens callers asked with.</summary>
        public readonly List<string> Tokens = new List<string>();

        public VersionService(int port)
        {
            Url = "http://127.0.0.1:" + port + "/Connect2T/Connect2TAPI.svc";
            _http.Prefixes.Add("http://127.0.0.1:" + port + "/");
            _http.Start();
            new Thread(Serve) { IsBackground = true, Name = "VersionService" }.Start();
        }

        public string Url { get; }

        void Serve()
        {
            while (_http.IsListening)
            {
                HttpListenerContext c;
                try { c = _http.GetContext(); } catch (Exception) { return; }
                try
                {
                    XDocument q;
                    using (var r = new StreamReader(c.Request.InputStream)) q = XDocument.Parse(r.ReadToEnd());
                    var call = q.Root.Element(Soap + "Body")?.Elements().FirstOrDefault();
                    if (call?.Name != Tempuri + "GetLatestVersion") { c.Response.StatusCode = 400; c.Response.Close(); continue; }
                    lock (Tokens) Tokens.Add((string)call.Element(Tempuri + "token"));
                    var answer = new XDocument(new XElement(Soap + "Envelope", new XAttribute(XNamespace.Xmlns + "soap", Soap),
                        new XElement(Soap + "Body", new XElement(Tempuri + "GetLatestVersionResponse",
                            new XElement(Tempuri + "GetLatestVersionResult",
                                new XElement(Tempuri + "Connect2TVersion", LatestVersion),
                                new XElement(Tempuri + "ReleaseDate", ReleaseDate.ToString("s")),
                                new XElement(Tempuri + "ProtocolVersions", ProtocolVersions.Select(v => new XElement(Tempuri + "string", v))))))));
                    byte[] body = Encoding.UTF8.GetBytes(answer.ToString(SaveOptions.DisableFormatting));
                    c.Response.ContentType = "text/xml; charset=utf-8";
                    c.Response.ContentLength64 = body.Length;
                    c.Response.OutputStream.Write(body, 0, body.Length);
                    c.Response.Close();
                }
                catch (Exception) { try { c.Response.StatusCode = 500; c.Response.Close(); } catch (Exception) { } }
            }
        }

        public void Dispose() => _http.Close();
    }
}
