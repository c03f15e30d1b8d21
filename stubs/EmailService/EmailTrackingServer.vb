' Stand-in for the remote e-mail web service "EmailTracking" (https://WebServices.GaldeRel.no/WebServices)
' that PELLANOR.Email calls through PELLANOR.no.galderel.webservices.EmailTracking. It answers the SOAP
' operations SendEmail and SendEmailWithoutTracking on 127.0.0.1, checks the sender and recipients like
' the service's return codes say, and delivers the mail with System.Net.Mail: to an SMTP server when one
' is given, otherwise as .eml files in a drop folder.
Imports System.IO
Imports System.Net
Imports System.Net.Mail
Imports System.Text

Public Class EmailTrackingServer
    Implements IDisposable

    Private Shared ReadOnly Ns As XNamespace = "https://WebServices.GaldeRel.no/WebServices"
    Private Shared ReadOnly Soap As XNamespace = "http://schemas.xmlsoap.org/soap/envelope/"

    Private ReadOnly mListener As New HttpListener
    Private ReadOnly mDropFolder As String
    Private ReadOnly mSmtpHost As String
    Private ReadOnly mSmtpPort As Integer
    Private ReadOnly mKey As String

    ''' <summary>Prefix like http://127.0.0.1:18731/webservices/. Key is the shared key the client encrypts the sender with.</summary>
    Public Sub New(prefix As String, dropFolder As String, key As String, Optional smtpHost As String = Nothing, Optional smtpPort As Integer = 25)
        mDropFolder = dropFolder
        mSmtpHost = smtpHost
        mSmtpPort = smtpPort
        mKey = key
        Directory.CreateDirectory(dropFolder)
        mListener.Prefixes.Add(prefix)
    End Sub

    Public Sub Start()
        mListener.Start()
        Dim t As New Threading.Thread(AddressOf Listen) With {.IsBackground = True}
        t.Start()
    End Sub

    Private Sub Listen()
        Do While mListener.IsListening
            Dim ctx As HttpListenerContext
            Try
                ctx = mListener.GetContext()
            Catch ex As Exception
                Exit Do
            End Try
            Try
                Handle(ctx)
            Catch ex As Exception
                Console.Error.WriteLine("EmailService: " & ex.Message)
                Try
                    ctx.Response.StatusCode = 500
                    ctx.Response.Close()
                Catch
                End Try
            End Try
        Loop
    End Sub

    Private Sub Handle(ctx As HttpListenerContext)
        Dim request As XDocument
        Using r As New StreamReader(ctx.Request.InputStream, Encoding.UTF8)
            request = XDocument.Parse(r.ReadToEnd)
        End Using
        Dim op = request.Root.Element(Soap + "Body").Elements.First
        Dim result As String
        Select Case op.Name.LocalName
            Case "SendEmail"
                ' Tracking needs a licence registered for it; this stand-in has none.
                result = Check(op, "from", "recipients")
                If result Is Nothing Then
                    result = If(Arg(op, "encryptedLicenceNo") = PELLANOR.Encrypting.Encrypt(Arg(op, "licenceNo"), mKey), "NoEmailTracking", "WrongPassword")
                End If
            Case "SendEmailWithoutTracking"
                result = Check(op, "from", "recipients")
                If result Is Nothing AndAlso Arg(op, "encryptedFrom") <> PELLANOR.Encrypting.Encrypt(Arg(op, "from"), mKey) Then result = "WrongPassword"
                If result Is Nothing Then result = Deliver(op)
            Case Else
                ctx.Response.StatusCode = 400
                ctx.Response.Close()
                Return
        End Select
        Dim response As New XDocument(New XElement(Soap + "Envelope", New XAttribute(XNamespace.Xmlns + "soap", Soap.NamespaceName),
            New XElement(Soap + "Body", New XElement(Ns + (op.Name.LocalName & "Response"), New XElement(Ns + (op.Name.LocalName & "Result"), result)))))
        Dim bytes = Encoding.UTF8.GetBytes(response.Declaration?.ToString & response.ToString(SaveOptions.DisableFormatting))
        ctx.Response.ContentType = "text/xml; charset=utf-8"
        ctx.Response.ContentLength64 = bytes.Length
        ctx.Response.OutputStream.Write(bytes, 0, bytes.Length)
        ctx.Response.Close()
    End Sub

    Private Shared Function Arg(op As XElement, name As String) As String
        Dim e = op.Element(Ns + name)
        Return If(e Is Nothing, String.Empty, e.Value)
    End Function

    Private Shared Function Addresses(list As String) As String()
        Return list.Split({";"c, ","c}, StringSplitOptions.RemoveEmptyEntries).Select(Function(a) a.Trim).Where(Function(a) a <> String.Empty).ToArray
    End Function

    Private Shared Function IsAddress(a As String) As Boolean
        Try
            Return New MailAddress(a).Address = a
        Catch ex As FormatException
            Return False
        End Try
    End Function

    Private Shared Function Check(op As XElement, fromName As String, toName As String) As String
        Dim from = Arg(op, fromName).Trim
        If from = String.Empty Then Return "EmptyFrom"
        If Not IsAddress(from) Then Return "MalformedFrom"
        Dim recipients = Addresses(Arg(op, toName))
        If recipients.Length = 0 Then Return "EmptyTo"
        If Not recipients.All(AddressOf IsAddress) Then Return "MalformedTo"
        Return Nothing
    End Function

    Private Function Deliver(op As XElement) As String
        Using m As New MailMessage
            m.From = New MailAddress(Arg(op, "from").Trim, Arg(op, "fromName"))
            For Each a In Addresses(Arg(op, "recipients"))
                m.To.Add(a)
            Next
            For Each a In Addresses(Arg(op, "cc"))
                m.CC.Add(a)
            Next
            For Each a In Addresses(Arg(op, "bcc"))
                m.Bcc.Add(a)
            Next
            m.Subject = Arg(op, "subject")
            m.Body = Arg(op, "body")
            Dim atts = op.Element(Ns + "attachments")
            If atts IsNot Nothing Then
                For Each a In atts.Elements(Ns + "EmailAttachment")
                    Dim data = Convert.FromBase64String(Arg(a, "Data"))
                    m.Attachments.Add(New Attachment(New MemoryStream(data), Arg(a, "Name")))
                Next
            End If
            Try
                Using c As New SmtpClient
                    If String.IsNullOrEmpty(mSmtpHost) Then
                        c.DeliveryMethod = SmtpDeliveryMethod.SpecifiedPickupDirectory
                        c.PickupDirectoryLocation = mDropFolder
                    Else
                        c.Host = mSmtpHost
                        c.Port = mSmtpPort
                    End If
                    c.Send(m)
                End Using
            Catch ex As Exception
                Console.Error.WriteLine("EmailService: " & ex.Message)
                Return "SendingError"
            End Try
        End Using
        Return "Success"
    End Function

    Public Sub [Stop]()
        If mListener.IsListening Then mListener.Stop()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        [Stop]()
        mListener.Close()
    End Sub
End Class
