Imports System.IO

''' <summary>Starts the e-mail service stand-in at the address of PELLANOR's setting.</summary>
Public Class EmailServiceFixture
    Implements IDisposable
    ''' <summary>
    ''' A GUID in "N" format gives each fixture its own temporary folder, so runs do not see each
    ''' other's mail files.
    ''' </summary>
    Public ReadOnly Drop As String = Path.Combine(Path.GetTempPath(), "pellanor-mail-" & Guid.NewGuid.ToString("N"))
    Private ReadOnly mServer As EmailService.EmailTrackingServer

    Public Sub New()
        ' Created once by xUnit for all tests in EmailTests and started here. Dispose stops it
        ' after the last test.
        mServer = New EmailService.EmailTrackingServer("http://127.0.0.1:18731/webservices/", Drop, "YOUR_ENCRYPTION_KEY")
        mServer.Start()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        mServer.Dispose()
    End Sub
End Class

''' <summary>
''' All three tests share one running service and one drop folder.
''' </summary>
Public Class EmailTests
    Implements IClassFixture(Of EmailServiceFixture)
    Private ReadOnly mFixture As EmailServiceFixture

    Public Sub New(fixture As EmailServiceFixture)
        mFixture = fixture
    End Sub

    <Fact>
    Public Sub SendsMailWithAttachmentThroughTheService()
        Dim pdf = Email.MakeAttachment(Text.Encoding.UTF8.GetBytes("%PDF-1.4 kvittering"), "Kvittering.pdf", no.galderel.webservices.AttachmentTypeEnum.PDF, 0)
        ' An empty string is the success result.
        Dim result = Email.SendEmail(False, "1234", "butikk@example.no", "Butikken", "kunde@example.no", "", "", "Kontantkvittering", "Kvittering er vedlagt", pdf)
        Assert.Equal(String.Empty, result)
        ' Single needs exactly one .eml file. The other tests in this class only send mails the
        ' service rejects, so this is the only file written.
        Dim mail = File.ReadAllText(Directory.GetFiles(mFixture.Drop, "*.eml").Single)
        Assert.Contains("kunde@example.no", mail)
        Assert.Contains("Kontantkvittering", mail)
        Assert.Contains("Kvittering.pdf", mail)
    End Sub

    <Fact>
    Public Sub ServiceAnswersAreShownAsLocalizedText()
        ' Each call takes one rejection path. The last call names a file that does not exist, and
        ' only the message prefix is compared.
        Assert.Equal("Ugyldig mottakeradresse", Email.SendEmail(False, "1234", "butikk@example.no", "Butikken", "ikke en adresse", "", "", "Emne", "Tekst"))
        Assert.Equal("Avsenderadresse mangler", Email.SendEmail(False, "1234", "", "Butikken", "kunde@example.no", "", "", "Emne", "Tekst"))
        Assert.Equal("Lisensen har ikke e-postsporing", Email.SendEmail(True, "1234", "butikk@example.no", "Butikken", "kunde@example.no", "", "", "Emne", "Tekst"))
        Assert.StartsWith("Kunne ikke legge ved fil", Email.SendEmail(False, "1234", "butikk@example.no", "Butikken", "kunde@example.no", "", "", "Emne", "Tekst", "/finnes/ikke.pdf"))
    End Sub

    <Fact>
    Public Sub SendsAsynchronouslyAndReportsTheResult()
        Dim mail As New Email
        Dim done As New Threading.ManualResetEventSlim
        Dim result As Email.SendEmailAsyncResultEventArgs = Nothing
        ' The handler stores the result before setting done, so result is filled by the time Wait
        ' returns.
        AddHandler mail.SendEmailAsyncResult, Sub(s, e)
                                                  result = e
                                                  done.Set()
                                              End Sub
        Dim token As Object = New Object
        mail.SendEmailAsync(False, "1234", "butikk@example.no", "Butikken", "ikke en adresse", "Backup", "Backup er lagt ved...", token)
        ' Waits up to 20 seconds. If the event never fires, Wait returns False and the test fails
        ' instead of hanging.
        Assert.True(done.Wait(20000))
        Assert.False(result.Cancelled)
        Assert.Equal("Ugyldig mottakeradresse", result.EmailResult)
    End Sub
End Class
