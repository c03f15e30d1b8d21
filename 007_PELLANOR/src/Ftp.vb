Imports System.IO
Imports System.Net

''' <summary>
''' Enkel FTP-klient (FtpWebRequest) for opplasting av backup i blokker som kan gjenopptas:
''' UploadFile/AppendFile gir en strøm å skrive til, CloseStream avslutter overføringen.
''' Server kan inneholde en katalog ("vert/katalog") og en port ("vert:port"). ListDirectory og
''' DownloadFile leser filer fra serveren (PCKLink).
''' </summary>
Public Class Ftp
    Public Property Server As String
    Public Property User As String
    Public Property Password As String
    Public Property Port As Integer = 21

    Private mStream As Stream
    Private mRequest As FtpWebRequest

    Private Function MakeRequest(ByVal FileName As String, ByVal Method As String) As FtpWebRequest
        ' En opplasting som pågår avsluttes før neste kommando (backupen sletter og omdøper rett etter).
        CloseStream()
        Dim host As String = Server
        If host.StartsWith("ftp://", StringComparison.OrdinalIgnoreCase) Then host = host.Substring(6)
        Dim slash As Integer = host.IndexOf("/"c)
        Dim path As String = String.Empty
        If slash >= 0 Then
            path = host.Substring(slash).TrimEnd("/"c)
            host = host.Substring(0, slash)
        End If
        If Not host.Contains(":") Then host &= ":" & If(Port > 0, Port, 21)
        Dim r = CType(WebRequest.Create(New Uri("ftp://" & host & path & "/" & FileName)), FtpWebRequest)
        r.Method = Method
        r.Credentials = New NetworkCredential(User, Password)
        r.UseBinary = True
        r.KeepAlive = False
        Return r
    End Function

    ''' <summary>Størrelsen på filen på serveren.</summary>
    Public Function FileSize(ByVal FileName As String) As Long
        Using resp = CType(MakeRequest(FileName, WebRequestMethods.Ftp.GetFileSize).GetResponse, FtpWebResponse)
            Return resp.ContentLength
        End Using
    End Function

    ''' <summary>Starter opplasting av filen (overskriver); skriv til strømmen og kall CloseStream.</summary>
    Public Function UploadFile(ByVal FileName As String) As Stream
        Return OpenStream(FileName, WebRequestMethods.Ftp.UploadFile)
    End Function

    ''' <summary>Starter opplasting på slutten av en eksisterende fil.</summary>
    Public Function AppendFile(ByVal FileName As String) As Stream
        Return OpenStream(FileName, WebRequestMethods.Ftp.AppendFile)
    End Function

    Private Function OpenStream(ByVal FileName As String, ByVal Method As String) As Stream
        CloseStream()
        mRequest = MakeRequest(FileName, Method)
        mStream = mRequest.GetRequestStream
        Return mStream
    End Function

    ''' <summary>Avslutter en pågående opplasting og venter på svaret fra serveren.</summary>
    Public Sub CloseStream()
        If mStream IsNot Nothing Then
            Dim s = mStream
            mStream = Nothing
            s.Close()
            Using mRequest.GetResponse
            End Using
            mRequest = Nothing
        End If
    End Sub

    ''' <summary>Sletter filen på serveren; finnes den ikke, er det ingenting å slette.</summary>
    Public Sub DeleteFile(ByVal FileName As String)
        Try
            Using MakeRequest(FileName, WebRequestMethods.Ftp.DeleteFile).GetResponse
            End Using
        Catch ex As WebException When TypeOf ex.Response Is FtpWebResponse AndAlso
            CType(ex.Response, FtpWebResponse).StatusCode = FtpStatusCode.ActionNotTakenFileUnavailable
        End Try
    End Sub

    ''' <summary>Navnene i katalogen på serveren (Path tom = serverens katalog), ett per linje.</summary>
    Public Function ListDirectory(ByVal Path As String) As String
        Using resp = MakeRequest(Path, WebRequestMethods.Ftp.ListDirectory).GetResponse, r As New StreamReader(resp.GetResponseStream)
            Return r.ReadToEnd
        End Using
    End Function

    ''' <summary>Henter filen fra serveren; strømmen holder hele filen.</summary>
    Public Function DownloadFile(ByVal FileName As String) As Stream
        Dim ms As New MemoryStream
        Using resp = MakeRequest(FileName, WebRequestMethods.Ftp.DownloadFile).GetResponse, s = resp.GetResponseStream
            s.CopyTo(ms)
        End Using
        ms.Position = 0
        Return ms
    End Function

    Public Sub RenameFile(ByVal OldName As String, ByVal NewName As String)
        Dim r = MakeRequest(OldName, WebRequestMethods.Ftp.Rename)
        r.RenameTo = NewName
        Using r.GetResponse
        End Using
    End Sub
End Class
