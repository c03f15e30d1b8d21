' Uploads an in-memory file to a target chosen by the URI scheme: a local folder, an FTP server
' through WebClient, or an SFTP server through the Renci.SshNet SftpClient, the two network paths
' using the given credentials. StringWriterUtf8 reports UTF-8 as its encoding instead of
' StringWriter's UTF-16, which matters to writers such as XmlWriter that put it into their
' declaration.
Imports System.IO
Imports System.Net

Public Class StoreFile
    Public Shared Sub CreateFile(u As Uri, fileName As String, userName As String, password As String, data As MemoryStream)
        Select Case u.Scheme.ToLower
            Case "file"
                IO.File.WriteAllBytes(IO.Path.Combine(u.LocalPath, fileName), data.ToArray)
            Case "ftp"
                Using c As New Net.WebClient
                    c.Credentials = New NetworkCredential(userName, password)
                    c.UploadData(u.AbsoluteUri & "/" & fileName, data.ToArray)
                End Using
            Case "sftp"
                ' Port 22 is used when the URI gives none.
                Using c As New Renci.SshNet.SftpClient(u.Host, CType(If(u.IsDefaultPort, 22, u.Port), Integer), userName, password)
                    c.Connect()
                    ' UploadFile reads from the current position, while the other branches use
                    ' ToArray, which ignores it.
                    data.Position = 0 'Reset posisjonen til starten
                    c.UploadFile(data, u.AbsolutePath & "/" & fileName)
                End Using
            Case Else
                Throw New System.ComponentModel.WarningException(String.Format("Galderel støtter ikke å laste opp til {0}", u.Scheme))
        End Select

    End Sub
End Class
Public Class StringWriterUtf8
    Inherits StringWriter

    Public Overrides ReadOnly Property Encoding As Text.Encoding
        Get
            Return Text.Encoding.UTF8
        End Get
    End Property
End Class
