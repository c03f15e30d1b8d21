' Stand-in for the company register check (Brønnøysundregistrene) that GaldeRel's CreditOrdersForm
' asks through its no.galderel.brreg proxy: the BrReg SOAP service (SOAP 1.1, namespace
' https://GaldeRel.no/WebServices, operation CheckState(orgNo) answering a Status). It answers from
' a small register of its own, on 127.0.0.1; a number it does not know is NotFound. The proxy's
' URL is GaldeRel's setting GaldeRel_no_galderel_brreg_BrReg.
' Usage: mono Brreg.exe [port]   (default 8098, prefix /brreg/)
Imports System.Net

Public Class Server
    Implements IDisposable

    Private Shared ReadOnly Soap As XNamespace = "http://schemas.xmlsoap.org/soap/envelope/"
    Private Shared ReadOnly Ws As XNamespace = "https://GaldeRel.no/WebServices"
    Private ReadOnly mListener As New HttpListener

    Public ReadOnly Property Url As String

    ''' <summary>The register: organisation number and its state (fictitious entries).</summary>
    Public ReadOnly Property Register As New Dictionary(Of String, String) From {
        {"987654321", "Active"},
        {"912345678", "Active"},
        {"923456789", "Bankrupt"},
        {"934567890", "VoluntaryLiquidation"},
        {"945678901", "Liquidation"},
        {"956789012", "SubUnit"}}

    Public Sub New(port As Integer)
        Url = $"http://127.0.0.1:{port}/brreg/BrReg"
        mListener.Prefixes.Add($"http://127.0.0.1:{port}/brreg/")
    End Sub

    Public Sub Start()
        mListener.Start()
        mListener.BeginGetContext(AddressOf OnRequest, Nothing)
    End Sub

    Private Sub OnRequest(ar As IAsyncResult)
        Dim ctx As HttpListenerContext
        Try
            ctx = mListener.EndGetContext(ar)
        Catch ex As Exception
            Return ' stopped
        End Try
        mListener.BeginGetContext(AddressOf OnRequest, Nothing)
        Try
            Dim request As XDocument
            Using r As New IO.StreamReader(ctx.Request.InputStream, Text.Encoding.UTF8)
                request = XDocument.Parse(r.ReadToEnd)
            End Using
            Dim op = request.Root.Element(Soap + "Body")?.Elements.FirstOrDefault
            Dim answer As XElement
            If op?.Name = Ws + "CheckState" Then
                Dim state As String = Nothing
                If Not Register.TryGetValue(CStr(op.Element(Ws + "orgNo")), state) Then state = "NotFound"
                answer = New XElement(Ws + "CheckStateResponse", New XElement(Ws + "CheckStateResult", state))
            Else
                answer = New XElement(Soap + "Fault", New XElement("faultcode", "soap:Client"), New XElement("faultstring", "Ukjent operasjon"))
                ctx.Response.StatusCode = 500
            End If
            Dim response As New XDocument(New XElement(Soap + "Envelope", New XAttribute(XNamespace.Xmlns + "soap", Soap), New XElement(Soap + "Body", answer)))
            Dim bytes = Text.Encoding.UTF8.GetBytes(response.ToString(SaveOptions.DisableFormatting))
            ctx.Response.ContentType = "text/xml; charset=utf-8"
            ctx.Response.ContentLength64 = bytes.Length
            ctx.Response.OutputStream.Write(bytes, 0, bytes.Length)
        Catch ex As Exception
            ctx.Response.StatusCode = 500
        Finally
            ctx.Response.Close()
        End Try
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If mListener.IsListening Then mListener.Stop()
        mListener.Close()
    End Sub
End Class

Public Module Program
    Public Sub Main(args As String())
        Dim port As Integer = If(args.Length > 0, CInt(args(0)), 8098)
        Dim s As New Server(port)
        s.Start()
        Console.WriteLine("Company register stand-in on " & s.Url)
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub
End Module
