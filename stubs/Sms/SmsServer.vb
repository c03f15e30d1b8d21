' Stand-in for the SMS web service that GaldeRel's SendSMSForm and SendSMSResultForm use through the
' PCKBO proxy no.galderel.www.SMS (SOAP 1.1, namespace https://GaldeRel.no/WebServices): SendBatch
' (licence no., SMS password, message, numbers, optional send time; gives a batch id) and
' CheckBatchStatus (the batch's send time, message and the status of each receiver). Batches are kept
' in memory; nothing is sent to a phone. A number that is not E.164 (+ and 8 to 15 digits) is
' "Ugyldig nummer", the others "Venter" until the send time, then "Levert". The proxy's URL is the
' PCKBO setting SmsServiceUrl.
' Usage: mono Sms.exe [port]   (default 8099, prefix /sms/)
Imports System.Net

Public Class Batch
    Public Property Id As Integer
    Public Property LicenceNo As String
    Public Property Message As String
    Public Property SendTime As Date?
    Public Property Numbers As List(Of String)
End Class

Public Class SmsServer
    Implements IDisposable

    Private Shared ReadOnly Soap As XNamespace = "http://schemas.xmlsoap.org/soap/envelope/"
    Private Shared ReadOnly Ns As XNamespace = "https://GaldeRel.no/WebServices"
    Private ReadOnly mListener As New HttpListener

    Public ReadOnly Property Url As String
    ''' <summary>The batches received, in order.</summary>
    Public ReadOnly Property Batches As New List(Of Batch)

    Public Sub New(port As Integer)
        Url = $"http://127.0.0.1:{port}/sms/SMS.asmx"
        mListener.Prefixes.Add($"http://127.0.0.1:{port}/sms/")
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
            If op Is Nothing OrElse (op.Name <> Ns + "SendBatch" AndAlso op.Name <> Ns + "CheckBatchStatus") Then
                answer = Fault("Ukjent operasjon")
            ElseIf String.IsNullOrEmpty(CStr(op.Element(Ns + "licenceNo"))) OrElse String.IsNullOrEmpty(CStr(op.Element(Ns + "password"))) Then
                answer = Fault("Feil lisensnummer eller SMS-passord")
            ElseIf op.Name = Ns + "SendBatch" Then
                answer = SendBatch(op)
            Else
                answer = CheckBatchStatus(op)
            End If
            If answer.Name = Soap + "Fault" Then ctx.Response.StatusCode = 500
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

    Private Function SendBatch(op As XElement) As XElement
        Dim numbers = op.Element(Ns + "numbers")?.Elements(Ns + "string").Select(Function(x) x.Value).ToList
        If String.IsNullOrWhiteSpace(CStr(op.Element(Ns + "message"))) Then Return Fault("Meldingen er tom")
        If numbers Is Nothing OrElse numbers.Count = 0 Then Return Fault("Ingen mottakere")
        Dim b As New Batch With {.LicenceNo = CStr(op.Element(Ns + "licenceNo")), .Message = CStr(op.Element(Ns + "message")),
                                 .SendTime = CType(op.Element(Ns + "sendTime"), Date?), .Numbers = numbers}
        SyncLock Batches
            b.Id = Batches.Count + 1
            Batches.Add(b)
        End SyncLock
        Return New XElement(Ns + "SendBatchResponse", New XElement(Ns + "SendBatchResult", b.Id))
    End Function

    Private Function CheckBatchStatus(op As XElement) As XElement
        Dim id = CInt(op.Element(Ns + "batchId"))
        Dim b As Batch
        SyncLock Batches
            b = Batches.FirstOrDefault(Function(x) x.Id = id AndAlso x.LicenceNo = CStr(op.Element(Ns + "licenceNo")))
        End SyncLock
        If b Is Nothing Then Return Fault("Fant ikke bunken")
        Dim sent = Not b.SendTime.HasValue OrElse b.SendTime.Value <= Date.Now
        Dim receivers As New XElement(Ns + "Receivers")
        For Each n In b.Numbers
            Dim valid = n.StartsWith("+") AndAlso n.Length >= 9 AndAlso n.Length <= 16 AndAlso n.Skip(1).All(AddressOf Char.IsDigit)
            receivers.Add(New XElement(Ns + "Receiver", New XElement(Ns + "Number", n),
                                       New XElement(Ns + "Status", If(Not valid, "Ugyldig nummer", If(sent, "Levert", "Venter")))))
        Next
        Dim result As New XElement(Ns + "CheckBatchStatusResult")
        If b.SendTime.HasValue Then result.Add(New XElement(Ns + "SendTime", b.SendTime.Value))
        result.Add(New XElement(Ns + "Message", b.Message), receivers)
        Return New XElement(Ns + "CheckBatchStatusResponse", result)
    End Function

    Private Shared Function Fault(message As String) As XElement
        Return New XElement(Soap + "Fault", New XElement("faultcode", "soap:Client"), New XElement("faultstring", message))
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        If mListener.IsListening Then mListener.Stop()
        mListener.Close()
    End Sub
End Class

Public Module Program
    Public Sub Main(args As String())
        Dim port As Integer = If(args.Length > 0, CInt(args(0)), 8099)
        Dim s As New SmsServer(port)
        s.Start()
        Console.WriteLine("SMS stand-in on " & s.Url)
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub
End Module
