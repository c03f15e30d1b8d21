Imports System.Net
Imports System.Xml.Linq

Namespace no.galderel

    ''' <summary>
    ''' Klienten mot nettbutikktjenesten (SOAP 1.1, navnerom https://GaldeRel.no/WebServices/WebShop).
    ''' Den sentrale adressen er PCKBO-innstillingen WebShopServiceUrl; en opprettet nettbutikk bruker
    ''' adressen den fikk ved opprettingen (WebShops.WsUrl). Hvert svar har Result (0 = utført) og
    ''' ErrorMessage. Kan tjenesten ikke nås, kastes WebException.
    ''' </summary>
    Public Class WebShop
        Friend Shared ReadOnly Soap As XNamespace = "http://schemas.xmlsoap.org/soap/envelope/"
        Friend Shared ReadOnly Ns As XNamespace = "https://GaldeRel.no/WebServices/WebShop"

        Public Property Url As String = Settings.Default.WebShopServiceUrl

        Public Sub New()
        End Sub

        Public Sub New(ByVal url As String)
            If Not String.IsNullOrEmpty(url) Then Me.Url = url
        End Sub

        ''' <summary>
        ''' Sjekker lisensen for nettbutikken; Warning er sann når brukeren skal varsles.
        ''' </summary>
        Public Function CheckLicence(ByVal licenceNo As String, ByVal wsUrl As String) As LicenceResult
            Dim r = Invoke("CheckLicence", Arg("licenceNo", licenceNo), Arg("wsUrl", wsUrl))
            Return New LicenceResult With {.Warning = CStr(r.Element(Ns + "Warning")) = "true", .Message = CStr(r.Element(Ns + "Message"))}
        End Function

        ''' <summary>
        ''' Adressene til informasjonssiden og tjenesten for lisensen.
        ''' </summary>
        Public Function GetWebshopInfo(ByVal licenceNo As Integer) As WebshopInfo
            Dim r = Invoke("GetWebshopInfo", Arg("licenceNo", licenceNo))
            Return New WebshopInfo With {.WsInfoUrl = CStr(r.Element(Ns + "WsInfoUrl")), .WsUrl = CStr(r.Element(Ns + "WsUrl"))}
        End Function

        Friend Shared Function Arg(ByVal name As String, ByVal value As Object) As XElement
            If TypeOf value Is Decimal Then value = CDec(value).ToString(Globalization.CultureInfo.InvariantCulture)
            If TypeOf value Is Boolean Then value = If(CBool(value), "true", "false")
            Return New XElement(Ns + name, If(value, String.Empty))
        End Function

        ''' <summary>
        ''' Sender operasjonen og gir svarelementet (operasjon & "Result").
        ''' </summary>
        Friend Function Invoke(ByVal operation As String, ByVal ParamArray args As XElement()) As XElement
            Dim request As New XElement(Soap + "Envelope", New XElement(Soap + "Body", New XElement(Ns + operation, args)))
            Using wc As New WebClient
                wc.Encoding = Text.Encoding.UTF8
                wc.Headers(HttpRequestHeader.ContentType) = "text/xml; charset=utf-8"
                wc.Headers("SOAPAction") = """" & Ns.NamespaceName & "/" & operation & """"
                Dim answer = XDocument.Parse(wc.UploadString(Url, request.ToString(SaveOptions.DisableFormatting))).Root.Element(Soap + "Body").Element(Ns + (operation & "Response"))?.Element(Ns + (operation & "Result"))
                If answer Is Nothing Then Throw New WebException("Ugyldig svar fra nettbutikktjenesten")
                Return answer
            End Using
        End Function
    End Class

    Public Class LicenceResult
        Public Property Warning As Boolean
        Public Property Message As String
    End Class

    Public Class WebshopInfo
        Public Property WsInfoUrl As String
        Public Property WsUrl As String
    End Class
End Namespace

Partial Class Settings
    ''' <summary>
    ''' Nettbutikktjenestens sentrale adresse (no.galderel.WebShop).
    ''' </summary>
    <System.Configuration.ApplicationScopedSettingAttribute(),
     System.Configuration.DefaultSettingValueAttribute("http://127.0.0.1:8101/webshop/WebShop.asmx")>
    Public ReadOnly Property WebShopServiceUrl() As String
        Get
            Return CType(Me("WebShopServiceUrl"), String)
        End Get
    End Property
End Class
