' Stand-in for the remote context-help web service (SOAP 1.1, namespace
' https://WebServices.GaldeRel.no/WebServices) that GARSATOR's HelperButton asks through its
' no.galderel.webservices.helpprovider.HelpProvider proxy. It answers GetPopupHelp on 127.0.0.1
' from the help texts the host puts in, keyed "formName/controlName"; an unknown control gets a
' text saying there is no help for it. Requests with Log=true are kept in Log. The proxy's URL
' comes from GARSATOR's setting GARSATOR_no_galderel_webservices_helpprovider_HelpProvider.
Imports System.Net

Public Class HelpText
    Public Property Text As String
    Public Property MoreInfoLink As String
End Class

Public Class HelpProviderServer
    Implements IDisposable

    Private Shared ReadOnly Soap As XNamespace = "http://schemas.xmlsoap.org/soap/envelope/"
    Private Shared ReadOnly Ns As XNamespace = "https://WebServices.GaldeRel.no/WebServices"
    Private ReadOnly mListener As New HttpListener

    Public ReadOnly Property Url As String
    Public ReadOnly Property Texts As New Dictionary(Of String, HelpText)(StringComparer.OrdinalIgnoreCase)
    Public ReadOnly Property Log As New List(Of String)

    Public Sub New(port As Integer)
        Url = $"http://127.0.0.1:{port}/webservices/helpprovider.asmx"
        mListener.Prefixes.Add($"http://127.0.0.1:{port}/webservices/")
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
            Dim call1 = request.Root.Element(Soap + "Body")?.Element(Ns + "GetPopupHelp")
            Dim response As XDocument
            If call1 Is Nothing Then
                ctx.Response.StatusCode = 500
                response = Fault("Ukjent operasjon")
            Else
                Dim v = Function(name As String) CStr(call1.Element(Ns + name))
                Dim key = v("formName") & "/" & v("controlName")
                If v("Log") = "true" Then
                    SyncLock Log
                        Log.Add(key)
                    End SyncLock
                End If
                Dim help As HelpText = Nothing
                If Not Texts.TryGetValue(key, help) Then
                    help = New HelpText With {.Text = "Det finnes ingen hjelpetekst for " & If(String.IsNullOrEmpty(v("controlText")), v("controlName"), v("controlText")) & " ennå."}
                End If
                Dim result As New XElement(Ns + "GetPopupHelpResult", New XElement(Ns + "PopupText", help.Text))
                If help.MoreInfoLink IsNot Nothing Then result.Add(New XElement(Ns + "MoreInfoLink", help.MoreInfoLink))
                response = New XDocument(New XElement(Soap + "Envelope", New XAttribute(XNamespace.Xmlns + "soap", Soap),
                                            New XElement(Soap + "Body", New XElement(Ns + "GetPopupHelpResponse", result))))
            End If
            Dim bytes = Text.Encoding.UTF8.GetBytes(response.Declaration?.ToString & response.ToString(SaveOptions.DisableFormatting))
            ctx.Response.ContentType = "text/xml; charset=utf-8"
            ctx.Response.ContentLength64 = bytes.Length
            ctx.Response.OutputStream.Write(bytes, 0, bytes.Length)
        Catch ex As Exception
            ctx.Response.StatusCode = 500
        Finally
            ctx.Response.Close()
        End Try
    End Sub

    Private Shared Function Fault(message As String) As XDocument
        Return New XDocument(New XElement(Soap + "Envelope", New XAttribute(XNamespace.Xmlns + "soap", Soap),
                                New XElement(Soap + "Body", New XElement(Soap + "Fault", New XElement("faultcode", "soap:Client"), New XElement("faultstring", message)))))
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        If mListener.IsListening Then mListener.Stop()
        mListener.Close()
    End Sub
End Class
