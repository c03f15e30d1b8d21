// The web-service proxy of the vendor's Connect2T service (Connection.CheckCompatibility asks it for the
// latest library version and its protocol versions). Written from its callers: only GetLatestVersion and
// LatestVersion. The Url comes from the setting Talnedor_Connect2T_Connect2T_Connect2TAPI.
namespace Talnedor.Connect2T.Connect2T
{
    using System;
    using System.Web.Services;
    using System.Web.Services.Protocols;
    using System.Xml.Serialization;

    [WebServiceBinding(Name = "BasicHttpBinding_IConnect2TAPI", Namespace = "http://tempuri.org/")]
    public class Connect2TAPI : SoapHttpClientProtocol
    {
        public Connect2TAPI()
        {
            Url = Properties.Settings.Default.Talnedor_Connect2T_Connect2T_Connect2TAPI;
        }

        [SoapDocumentMethod("http://tempuri.org/IConnect2TAPI/GetLatestVersion", RequestNamespace = "http://tempuri.org/", ResponseNamespace = "http://tempuri.org/", Use = System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
        [return: XmlElement(IsNullable = true)]
        public LatestVersion GetLatestVersion(string token)
        {
            object[] results = Invoke("GetLatestVersion", new object[] { token });
            return (LatestVersion)results[0];
        }
    }

    [XmlType(Namespace = "http://tempuri.org/")]
    public class LatestVersion
    {
        public string Connect2TVersion { get; set; }
        public DateTime ReleaseDate { get; set; }
        public string[] ProtocolVersions { get; set; }
    }
}
