Imports System.IO
Imports System.IO.Compression

''' <summary>Database.SendBackupAsync: backup read from the SQL server, zipped, uploaded by FTP, reported by e-mail.</summary>
Public Class BackupSendTests
    Implements IClassFixture(Of DbFixture), IClassFixture(Of FtpServerFixture), IClassFixture(Of EmailServiceFixture)
    ''' <summary>
    ''' The class fixtures provide the database, the FTP server and the mail drop, which are shared
    ''' by the tests in this class.
    ''' </summary>
    Private ReadOnly Db As DbFixture
    Private ReadOnly Ftp As FtpServerFixture
    Private ReadOnly Mail As EmailServiceFixture

    Public Sub New(db As DbFixture, ftp As FtpServerFixture, mail As EmailServiceFixture)
        Me.Db = db
        Me.Ftp = ftp
        Me.Mail = mail
    End Sub

    <Fact>
    Public Sub SendsBackupToFtpAndReportsByMail()
        Dim file = Path.Combine(Path.GetTempPath(), Db.DbName & "-sendt.bak")
        ' An empty string from BackupDatabaseToDisk means the backup file was written.
        Assert.Equal(String.Empty, Database.BackupDatabaseToDisk(file))
        ' The send runs asynchronously. The callback records the result and sets this event, so
        ' the test can wait for it.
        Dim done As New Threading.ManualResetEventSlim
        Dim ok As Boolean, message As String = Nothing
        ' The host and port point at the local FTP fixture, with "backup" as the target folder.
        ' The final argument is the completion callback, which receives a success flag and a
        ' message.
        Database.SendBackupAsync("1234", "Butikken", file, "drift@example.no", "127.0.0.1", Ftp.Server.Port, "backup", "galderel", "hemmelig",
                                 "butikk@example.no", "Butikken", Nothing,
                                 Sub(success, text)
                                     ok = success
                                     message = text
                                     done.Set()
                                 End Sub)
        ' The test waits at most 120 seconds. False here means the callback never ran.
        Assert.True(done.Wait(120000))
        Assert.True(ok, message)
        Assert.Contains("lastet opp til FTP", message)
        ' The upload is a zip named after the backup file, placed in the "backup" folder. Its
        ' single entry must have the same length as the .bak file.
        Using zip = ZipFile.OpenRead(Path.Combine(Ftp.Server.Root, "backup", Db.DbName & "-sendt.zip"))
            Assert.Equal(New FileInfo(file).Length, zip.Entries.Single.Length)
        End Using
        ' The mail fixture drops each message as an .eml file. One of them must carry "Backup OK".
        Assert.Contains(Directory.GetFiles(Mail.Drop, "*.eml"), Function(f) IO.File.ReadAllText(f).Contains("Backup OK"))
        ' TransferringBackup must be cleared once the callback has reported.
        Assert.False(Database.TransferringBackup)
    End Sub
End Class
