Imports System.IO

Public Class FtpServerFixture
    Implements IDisposable
    ''' <summary>
    ''' The root is a unique temporary folder, and the user and password here are the ones NewFtp
    ''' logs in with.
    ''' </summary>
    Public ReadOnly Server As New FtpStandIn.FtpServer(Path.Combine(Path.GetTempPath(), "pellanor-ftp-" & Guid.NewGuid.ToString("N")), "galderel", "hemmelig")

    Public Sub New()
        Server.Start()
        ' Created after Start. Every client in these tests points at this backup folder.
        Directory.CreateDirectory(Path.Combine(Server.Root, "backup"))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Server.Dispose()
    End Sub
End Class

Public Class FtpTests
    Implements IClassFixture(Of FtpServerFixture)
    Private ReadOnly Srv As FtpStandIn.FtpServer

    Public Sub New(fixture As FtpServerFixture)
        Srv = fixture.Server
    End Sub

    ''' <summary>
    ''' Builds a client for the backup folder on the fixture's port; the password parameter lets a
    ''' test log in with a wrong one.
    ''' </summary>
    Private Function NewFtp(Optional password As String = "hemmelig") As Ftp
        Return New Ftp With {.Server = "127.0.0.1/backup", .User = "galderel", .Password = password, .Port = Srv.Port}
    End Function

    <Fact>
    Public Sub UploadsResumesRenamesAndDeletesLikeTheBackup()
        Dim ftp = NewFtp()
        Dim part1 = {1, 2, 3, 4}.Select(Function(b) CByte(b)).ToArray
        Dim part2 = {5, 6}.Select(Function(b) CByte(b)).ToArray
        ' Each write goes to the stream the call returns, and CloseStream closes it before the
        ' next request.
        ftp.UploadFile("kasse.tmp").Write(part1, 0, part1.Length)
        ftp.CloseStream()
        ' Four bytes, then two appended, gives 6, which shows AppendFile extends the file rather
        ' than overwriting it.
        Assert.Equal(4L, ftp.FileSize("kasse.tmp"))
        ftp.AppendFile("kasse.tmp").Write(part2, 0, part2.Length)
        ftp.CloseStream()
        Assert.Equal(6L, ftp.FileSize("kasse.tmp"))
        ftp.RenameFile("kasse.tmp", "kasse.zip")
        ' Checks the bytes on the server's disk, not through FTP.
        Assert.Equal({1, 2, 3, 4, 5, 6}, File.ReadAllBytes(Path.Combine(Srv.Root, "backup", "kasse.zip")).Select(Function(b) CInt(b)))
        ftp.DeleteFile("kasse.zip")
        Assert.False(File.Exists(Path.Combine(Srv.Root, "backup", "kasse.zip")))
        ' With a wrong password the request fails with a WebException whose FTP status is
        ' NotLoggedIn (530).
        Dim ex = Assert.Throws(Of Net.WebException)(Function() NewFtp("feil").FileSize("kasse.zip"))
        Assert.Equal(Net.FtpStatusCode.NotLoggedIn, CType(ex.Response, Net.FtpWebResponse).StatusCode)
    End Sub

    <Fact>
    Public Sub StoreFileWritesToFtpAndFolder()
        Using data As New MemoryStream(Text.Encoding.UTF8.GetBytes("eksport"))
            ' StoreFile is given an ftp URI here, a local folder URI below, and an http URI at the
            ' end, which it rejects with a WarningException.
            StoreFile.CreateFile(New Uri("ftp://127.0.0.1:" & Srv.Port & "/backup"), "eksport.txt", "galderel", "hemmelig", data)
        End Using
        Assert.Equal("eksport", File.ReadAllText(Path.Combine(Srv.Root, "backup", "eksport.txt")))
        Dim folder = Path.Combine(Path.GetTempPath(), "pellanor-store-" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(folder)
        Using data As New MemoryStream(Text.Encoding.UTF8.GetBytes("lokal"))
            ' New Uri on an absolute local path gives a file URI; the credentials are empty
            ' because none are needed.
            StoreFile.CreateFile(New Uri(folder), "fil.txt", "", "", data)
        End Using
        Assert.Equal("lokal", File.ReadAllText(Path.Combine(folder, "fil.txt")))
        Assert.Throws(Of WarningException)(Sub() StoreFile.CreateFile(New Uri("http://127.0.0.1/x"), "f", "", "", New MemoryStream))
    End Sub

    ''' <summary>
    ''' Needs the SFTP stand-in (stubs/Sftp/start-sftp.sh) and PELLANOR_SFTP = "port;user;password;folder"
    ''' (folder: the user's home as the script prints it). Without that variable there is nothing to test against.
    ''' </summary>
    <Fact>
    Public Sub StoreFileUploadsBySftp()
        Dim cfg = Environment.GetEnvironmentVariable("PELLANOR_SFTP")
        ' Without the variable the test returns early and passes without checking anything.
        If String.IsNullOrEmpty(cfg) Then Return
        ' Fields in order: port, user, password, and the user's home folder.
        Dim p = cfg.Split(";"c)
        Using data As New MemoryStream(Text.Encoding.UTF8.GetBytes("sftp-eksport"))
            StoreFile.CreateFile(New Uri("sftp://127.0.0.1:" & p(0) & "/upload"), "eksport.txt", p(1), p(2), data)
        End Using
        ' The file is read straight from disk under the home folder, so the SFTP server must run
        ' on the same machine as the test.
        Assert.Equal("sftp-eksport", File.ReadAllText(Path.Combine(p(3), "upload", "eksport.txt")))
    End Sub
End Class
