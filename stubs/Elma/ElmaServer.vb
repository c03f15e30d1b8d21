' Stand-in for Elma, the register of Peppol (EHF) receivers, as GaldeRel's no.galderel.www.Elma proxy
' asks it (SOAP 1.1, namespace https://GaldeRel.no/WebServices): IsRegisteredPeppol(ICD, companyNo)
' and IsRegistered(companyNo) (a Norwegian organisation number, ICD 0192). It answers from a small
' register of its own (participant ids "ICD:number", fictitious), on 127.0.0.1. The proxy's URL is
' GaldeRel's setting GaldeRel_no_galderel_www_Elma (http://127.0.0.1:8095/elma/elma.asmx).
' Usage: mono Elma.exe [port]   (default 8095, prefix /elma/)
Imports System.Net

Public Class ElmaServer
    Implements IDisposable

    Private Shared ReadOnly Soap As XNamespace = "http://schemas.xmlsoap.org/soap/envelope/"
    Private Shared ReadOnly Ns As XNamespace = "https://GaldeRel.no/WebServices"
    Private ReadOnly mListener As New HttpListener

    Public ReadOnly Property Url As String

    ''' <summary>The registered receivers, as ICD:organisation number.</summary>
    Public ReadOnly Property Register As New HashSet(Of String) From {"0192:987654321", "0192:998877665", "0007:5567321707", "0096:12345674"}

    Public Sub New(port As Integer)
        Url = $"http://127.0.0.1:{port}/elma/elma.asmx"
        mListener.Prefixes.Add($"http://127.0.0.1:{port}/elma/")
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
            If op?.Name = Ns + "IsRegisteredPeppol" Then
                answer = Result("IsRegisteredPeppol", CStr(op.Element(Ns + "ICD")) & ":" & CStr(op.Element(Ns + "companyNo")))
            ElseIf op?.Name = Ns + "IsRegistered" Then
                answer = Result("IsRegistered", "0192:" & CStr(op.Element(Ns + "companyNo")))
            Else
                ctx.Response.StatusCode = 500
                answer = New XElement(Soap + "Fault", New XElement("faultcode", "soap:Client"), New XElement("faultstring", "Ukjent operasjon"))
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

    Private Function Result(op As String, participant As String) As XElement
        Return New XElement(Ns + (op & "Response"), New XElement(Ns + (op & "Result"), If(Register.Contains(participant), "true", "false")))
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        If mListener.IsListening Then mListener.Stop()
        mListener.Close()
    End Sub
End Class

Public Module Program
    Public Sub Main(args As String())
        Dim port As Integer = If(args.Length > 0, CInt(args(0)), 8095)
        Dim s As New ElmaServer(port)
        s.Start()
        Console.WriteLine("Elma stand-in on " & s.Url)
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub
End Module
