Imports Microsoft.VisualBasic
Imports System
Imports System.Collections.Generic
Imports System.IO

''' <summary>
''' Builds email attachments from byte arrays or files and sends them through the EmailTracking web
''' service proxy, turning each SendEmailReturn code into localized text where an empty string means
''' success. Data runs from file paths through MakeAttachment into the attachment-array SendEmail,
''' which picks the tracking or non-tracking service call. The blocking members are Shared and
''' return their message. The asynchronous path needs an Email instance, because the completion
''' handler reports the outcome by raising SendEmailAsyncResult on that instance. Each call creates
''' its own proxy, so no state is kept between sends.
''' </summary>
Public Class Email
    ''' <summary>
    ''' Stores the given array and name as they are, with no checks, so a Nothing name or data array
    ''' reaches the service unchanged.
    ''' </summary>
    Public Shared Function MakeAttachment(ByVal data() As Byte, ByVal name As String, Optional ByVal attachmentType As no.galderel.webservices.AttachmentTypeEnum = no.galderel.webservices.AttachmentTypeEnum.Unknown, Optional ByVal attachmentId As Integer = 0) As no.galderel.webservices.EmailAttachment
        Return New no.galderel.webservices.EmailAttachment With {.Data = data, .Name = name, .AttachmentType = attachmentType, .AttachmentId = attachmentId}
    End Function
    ''' <summary>
    ''' Reads the whole file into memory, and read errors propagate. A blank name falls back to the
    ''' file-name part of the path.
    ''' </summary>
    Public Shared Function MakeAttachment(ByVal filepath As String, Optional ByVal name As String = Nothing, Optional ByVal attachmentType As no.galderel.webservices.AttachmentTypeEnum = no.galderel.webservices.AttachmentTypeEnum.Unknown, Optional ByVal attachmentId As Integer = 0) As no.galderel.webservices.EmailAttachment
        Dim ret As New no.galderel.webservices.EmailAttachment
        ' The read comes before the name is chosen, so a missing or locked file throws before any
        ' property is set.
        ret.Data = IO.File.ReadAllBytes(filepath)
        If String.IsNullOrWhiteSpace(name) Then
            ' For example, a path of C:\docs\report.pdf with no name given produces the attachment
            ' name report.pdf.
            ret.Name = System.IO.Path.GetFileName(filepath)
        Else
            ret.Name = name
        End If
        ret.AttachmentType = attachmentType
        ret.AttachmentId = attachmentId
        Return ret
    End Function
    ''' <summary>
    ''' Gives nine-argument calls their own overload, so callers without attachments need not choose
    ''' between the two ParamArray forms.
    ''' </summary>
    Public Shared Function SendEmail(ByVal tracking As Boolean, ByVal licenceNo As String, ByVal [from] As String, ByVal fromName As String, ByVal recipients As String, ByVal cc As String, ByVal bcc As String, ByVal subject As String, ByVal body As String) As String
        ' Sends with an empty attachment array.
        Return SendEmail(tracking, licenceNo, [from], fromName, recipients, cc, bcc, subject, body, New no.galderel.webservices.EmailAttachment() {})
    End Function

    ''' <summary>
    ''' If any file cannot be read, nothing is sent and a localized error text is returned instead.
    ''' </summary>
    Public Shared Function SendEmail(ByVal tracking As Boolean, ByVal licenceNo As String, ByVal [from] As String, ByVal fromName As String, ByVal recipients As String, ByVal cc As String, ByVal bcc As String, ByVal subject As String, ByVal body As String, ByVal ParamArray filenames() As String) As String
        Dim attachments As New List(Of no.galderel.webservices.EmailAttachment)
        ' Files are read in the order given, and each one is held in memory until the send ends;
        ' an empty list sends the mail with no attachments.
        For Each f In filenames
            Try
                ' Uses the single-argument form, so every file attachment is named after its file
                ' and keeps type Unknown and id 0.
                attachments.Add(MakeAttachment(f))
            Catch ex As Exception
                ' Leaving here drops the attachments already read, and the send is never
                ' attempted.
                Return String.Format(My.Resources.LocalizedResources.CouldNotAddFileAttachment, ex.Message)
            End Try
        Next

        Return SendEmail(tracking, licenceNo, [from], fromName, recipients, cc, bcc, subject, body, attachments.ToArray)
    End Function
    ''' <summary>
    ''' Returns String.Empty on success and a localized message otherwise. Exceptions from the web
    ''' service call are caught and returned as text as well.
    ''' </summary>
    Public Shared Function SendEmail(ByVal tracking As Boolean, ByVal licenceNo As String, ByVal [from] As String, ByVal fromName As String, ByVal recipients As String, ByVal cc As String, ByVal bcc As String, ByVal subject As String, ByVal body As String, ByVal ParamArray attachments() As no.galderel.webservices.EmailAttachment) As String
        ' A new proxy is made on every call, so concurrent sends share no proxy state.
        Dim et As New no.galderel.webservices.EmailTracking
        ' Only assigned inside the Try, but the Catch returns, so the Select below never sees an
        ' unassigned result.
        Dim result As no.galderel.webservices.SendEmailReturn
        Try
            ' The tracking path sends the licence number with its encrypted form and does not pass
            ' cc or bcc. The other path encrypts the sender address instead.
            If tracking Then
                result = et.SendEmail(licenceNo, Encrypting.Encrypt(licenceNo, "YOUR_ENCRYPTION_KEY"), [from], fromName, recipients, subject, body, attachments)
            Else
                result = et.SendEmailWithoutTracking(Encrypting.Encrypt([from], "YOUR_ENCRYPTION_KEY"), [from], fromName, recipients, subject, body, attachments, licenceNo, cc, bcc)
            End If
        Catch ex As Exception
            Return String.Format(My.Resources.LocalizedResources.ErrorSendingEmail, ex.Message)
        End Try
        ' Callers can only test for String.Empty, which cannot tell success apart from an unlisted
        ' code.
        Select Case result
            Case no.galderel.webservices.SendEmailReturn.Success : Return String.Empty
            Case no.galderel.webservices.SendEmailReturn.EmailTrackingDeactivated : Return My.Resources.LocalizedResources.EmailTrackingDeactivated
            Case no.galderel.webservices.SendEmailReturn.EmptyFrom : Return My.Resources.LocalizedResources.EmptyFrom
            Case no.galderel.webservices.SendEmailReturn.EmptyTo : Return My.Resources.LocalizedResources.EmptyTo
            Case no.galderel.webservices.SendEmailReturn.MalformedFrom : Return My.Resources.LocalizedResources.MalformedFrom
            Case no.galderel.webservices.SendEmailReturn.MalformedTo : Return My.Resources.LocalizedResources.MalformedTo
            Case no.galderel.webservices.SendEmailReturn.NoEmailTracking : Return My.Resources.LocalizedResources.NoEmailTracking
            Case no.galderel.webservices.SendEmailReturn.SendingError : Return My.Resources.LocalizedResources.SendingError
            Case no.galderel.webservices.SendEmailReturn.SQLError : Return My.Resources.LocalizedResources.SQLError
            Case no.galderel.webservices.SendEmailReturn.WrongPassword : Return My.Resources.LocalizedResources.WrongPassword
            ' Unrecognized return codes give the same empty result as success.
            Case Else : Return String.Empty
        End Select
    End Function
    ''' <summary>
    ''' The outcome arrives through the SendEmailAsyncResult event, not a return value. cc and bcc
    ''' are sent empty. cancelToken is the user state that identifies this call.
    ''' </summary>
    Public Sub SendEmailAsync(ByVal tracking As Boolean, ByVal licenceNo As String, ByVal [from] As String, ByVal fromName As String, ByVal recipients As String, ByVal subject As String, ByVal body As String, ByRef cancelToken As Object, ByVal ParamArray attachments() As no.galderel.webservices.EmailAttachment)
        ' A separate proxy per call means its completion handler fires only for this send.
        Dim et As New PELLANOR.no.galderel.webservices.EmailTracking
        ' The handler is an instance method, so the result is raised on the Email object this
        ' method was called on.
        AddHandler et.SendEmailWithoutTrackingCompleted, AddressOf SendEmailWithoutTrackingCompleted
        ' cancelToken goes in as the async user state; it is passed ByRef but never reassigned
        ' here.
        et.SendEmailWithoutTrackingAsync(Encrypting.Encrypt([from], "YOUR_ENCRYPTION_KEY"), [from], fromName, recipients, subject, body, attachments, licenceNo, String.Empty, String.Empty, cancelToken)
    End Sub
    Public Sub CancelAsyncEmail(ByVal cancelToken As Object)
        Dim et As New PELLANOR.no.galderel.webservices.EmailTracking
        et.CancelAsync(cancelToken)
    End Sub
    ''' <summary>
    ''' Checks Cancelled first, then Error, then maps the result codes the same way as the blocking
    ''' SendEmail.
    ''' </summary>
    Private Sub SendEmailWithoutTrackingCompleted(ByVal sender As Object, ByVal e As PELLANOR.no.galderel.webservices.SendEmailWithoutTrackingCompletedEventArgs)
        ' Cancelled and Error are checked before Result, because reading Result on a cancelled or
        ' failed completion throws in generated proxy event args.
        If e.Cancelled Then
            RaiseEvent SendEmailAsyncResult(Me, New SendEmailAsyncResultEventArgs(True))
        ElseIf e.Error IsNot Nothing Then
            ' Uses the same ErrorSendingEmail text as the blocking SendEmail catch, so both paths
            ' report transport failures alike.
            RaiseEvent SendEmailAsyncResult(Me, New SendEmailAsyncResultEventArgs(String.Format(My.Resources.LocalizedResources.ErrorSendingEmail, e.Error.Message)))
        Else
            Select Case e.Result
                ' The parameterless constructor yields an empty EmailResult with Cancelled False,
                ' the success signal.
                Case no.galderel.webservices.SendEmailReturn.Success : RaiseEvent SendEmailAsyncResult(Me, New SendEmailAsyncResultEventArgs())
                Case no.galderel.webservices.SendEmailReturn.EmailTrackingDeactivated : RaiseEvent SendEmailAsyncResult(Me, New SendEmailAsyncResultEventArgs(My.Resources.LocalizedResources.EmailTrackingDeactivated))
                Case no.galderel.webservices.SendEmailReturn.EmptyFrom : RaiseEvent SendEmailAsyncResult(Me, New SendEmailAsyncResultEventArgs(My.Resources.LocalizedResources.EmptyFrom))
                Case no.galderel.webservices.SendEmailReturn.EmptyTo : RaiseEvent SendEmailAsyncResult(Me, New SendEmailAsyncResultEventArgs(My.Resources.LocalizedResources.EmptyTo))
                Case no.galderel.webservices.SendEmailReturn.MalformedFrom : RaiseEvent SendEmailAsyncResult(Me, New SendEmailAsyncResultEventArgs(My.Resources.LocalizedResources.MalformedFrom))
                Case no.galderel.webservices.SendEmailReturn.MalformedTo : RaiseEvent SendEmailAsyncResult(Me, New SendEmailAsyncResultEventArgs(My.Resources.LocalizedResources.MalformedTo))
                Case no.galderel.webservices.SendEmailReturn.NoEmailTracking : RaiseEvent SendEmailAsyncResult(Me, New SendEmailAsyncResultEventArgs(My.Resources.LocalizedResources.NoEmailTracking))
                Case no.galderel.webservices.SendEmailReturn.SendingError : RaiseEvent SendEmailAsyncResult(Me, New SendEmailAsyncResultEventArgs(My.Resources.LocalizedResources.SendingError))
                Case no.galderel.webservices.SendEmailReturn.SQLError : RaiseEvent SendEmailAsyncResult(Me, New SendEmailAsyncResultEventArgs(My.Resources.LocalizedResources.SQLError))
                Case no.galderel.webservices.SendEmailReturn.WrongPassword : RaiseEvent SendEmailAsyncResult(Me, New SendEmailAsyncResultEventArgs(My.Resources.LocalizedResources.WrongPassword))
                ' As in the blocking version, an unlisted code is reported like success.
                Case Else : RaiseEvent SendEmailAsyncResult(Me, New SendEmailAsyncResultEventArgs())
            End Select
        End If
    End Sub
    ''' <summary>
    ''' Raised once for each completed SendEmailAsync call, from inside the proxy's completion
    ''' callback.
    ''' </summary>
    Public Event SendEmailAsyncResult As EventHandler(Of SendEmailAsyncResultEventArgs)
    ''' <summary>
    ''' An empty EmailResult means either success or cancellation, so check Cancelled first.
    ''' </summary>
    Public Class SendEmailAsyncResultEventArgs
        Inherits EventArgs
        ''' <summary>
        ''' Stays False except when the Boolean constructor sets it.
        ''' </summary>
        Public Cancelled As Boolean
        Public EmailResult As String
        Public Sub New()
            EmailResult = String.Empty
        End Sub
        ''' <summary>
        ''' Leaves Cancelled False, and a Nothing message is stored as Nothing rather than
        ''' String.Empty.
        ''' </summary>
        Public Sub New(ByVal emailResult As String)
            Me.EmailResult = emailResult
        End Sub
        ''' <summary>
        ''' New(False) gives the same state as the parameterless constructor.
        ''' </summary>
        Public Sub New(ByVal cancelled As Boolean)
            Me.Cancelled = cancelled
            Me.EmailResult = String.Empty
        End Sub
    End Class
End Class
