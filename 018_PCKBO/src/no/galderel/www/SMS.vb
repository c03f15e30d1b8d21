Imports System.Net
Imports System.Xml.Linq

Namespace no.galderel.www

    ''' <summary>
    ''' Klienten mot SMS-tjenesten (SOAP 1.1, navnerom https://GaldeRel.no/WebServices): sender en
    ''' bunke meldinger (SendBatch) og henter status for en bunke (CheckBatchStatus). Kallene går med
    ''' lisensnummeret og SMS-passordet fra oppsettet. Adressen er PCKBO-innstillingen SmsServiceUrl.
    ''' En feil fra tjenesten kastes med tjenestens egen tekst.
    ''' </summary>
    Public Class SMS
        Private Shared ReadOnly Soap As XNamespace = "http://schemas.xmlsoap.org/soap/envelope/"
        Private Shared ReadOnly Ns As XNamespace = "https://GaldeRel.no/WebServices"

        Public Property Url As String = Settings.Default.SmsServiceUrl

        ''' <summary>
        ''' Sender meldingen til numrene (E.164), straks eller ved SendTime. Gir bunkens id.
        ''' </summary>
        Public Function SendBatch(ByVal LicenceNo As String, ByVal Password As String, ByVal Message As String, ByVal Numbers As IEnumerable(Of String), ByVal SendTime As Date?) As Integer
            Dim r = Invoke("SendBatch", New XElement(Ns + "licenceNo", LicenceNo), New XElement(Ns + "password", Password),
                           New XElement(Ns + "message", Message), New XElement(Ns + "numbers", Numbers.Select(Function(n) New XElement(Ns + "string", n))),
                           If(SendTime.HasValue, New XElement(Ns + "sendTime", SendTime.Value), Nothing))
            Return CInt(r.Element(Ns + "SendBatchResult"))
        End Function

        Public Function CheckBatchStatus(ByVal LicenceNo As String, ByVal Password As String, ByVal BatchId As Integer) As CheckBatchStatusResult
            Dim r = Invoke("CheckBatchStatus", New XElement(Ns + "licenceNo", LicenceNo), New XElement(Ns + "password", Password),
                           New XElement(Ns + "batchId", BatchId)).Element(Ns + "CheckBatchStatusResult")
            Return New CheckBatchStatusResult With {
                .SendTime = CType(r.Element(Ns + "SendTime"), Date?),
                .Message = CStr(r.Element(Ns + "Message")),
                .Receivers = r.Element(Ns + "Receivers").Elements(Ns + "Receiver").Select(Function(x) New Receiver With {.Number = CStr(x.Element(Ns + "Number")), .Status = CStr(x.Element(Ns + "Status"))}).ToArray}
        End Function

        ''' <summary>
        ''' Sender operasjonen og gir svarelementet (operasjon & "Response").
        ''' </summary>
        Private Function Invoke(ByVal Operation As String, ByVal ParamArray Args As Object()) As XElement
            Dim request As New XElement(Soap + "Envelope", New XElement(Soap + "Body", New XElement(Ns + Operation, Args)))
            Using wc As New WebClient
                wc.Encoding = Text.Encoding.UTF8
                wc.Headers(HttpRequestHeader.ContentType) = "text/xml; charset=utf-8"
                wc.Headers("SOAPAction") = """" & Ns.NamespaceName & "/" & Operation & """"
                Dim answer As String
                Try
                    answer = wc.UploadString(Url, request.ToString(SaveOptions.DisableFormatting))
                Catch ex As WebException When ex.Response IsNot Nothing
                    Dim fault As XElement
                    Using r As New IO.StreamReader(ex.Response.GetResponseStream)
                        fault = XDocument.Parse(r.ReadToEnd).Descendants("faultstring").FirstOrDefault
                    End Using
                    If fault Is Nothing Then Throw
                    Throw New Exception(fault.Value, ex)
                End Try
                Return XDocument.Parse(answer).Root.Element(Soap + "Body").Element(Ns + (Operation & "Response"))
            End Using
        End Function
    End Class

    ''' <summary>
    ''' Status for en bunke: når den sendes (Nothing = straks), meldingen og hver mottaker.
    ''' </summary>
    Public Class CheckBatchStatusResult
        Public Property SendTime As Date?
        Public Property Message As String
        Public Property Receivers As Receiver()
    End Class

    Public Class Receiver
        Public Property Number As String
        Public Property Status As String
    End Class
End Namespace

Partial Class Settings
    ''' <summary>
    ''' SMS-tjenestens adresse (no.galderel.www.SMS).
    ''' </summary>
    <System.Configuration.ApplicationScopedSettingAttribute(),
     System.Configuration.DefaultSettingValueAttribute("http://127.0.0.1:8099/sms/SMS.asmx")>
    Public ReadOnly Property SmsServiceUrl() As String
        Get
            Return CType(Me("SmsServiceUrl"), String)
        End Get
    End Property
End Class
