' Stand-in for the FTP server that PELLANOR uploads to (Ftp class for backups, StoreFile for ftp:// targets).
' A small FTP server (RFC 959, passive mode only) on 127.0.0.1 that keeps the files in a folder on disk:
' login with one user/password, PWD/CWD/CDUP/MKD, TYPE, PASV/EPSV, STOR/APPE/RETR, SIZE, DELE, RNFR/RNTO, NLST/LIST.
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading

Public Class FtpServer
    Implements IDisposable

    Private ReadOnly mRoot As String
    Private ReadOnly mUser As String
    Private ReadOnly mPassword As String
    Private ReadOnly mListener As TcpListener

    ''' <summary>Port 0 picks a free port; read it from Port after Start.</summary>
    Public Sub New(root As String, user As String, password As String, Optional port As Integer = 0)
        mRoot = Path.GetFullPath(root)
        Directory.CreateDirectory(mRoot)
        mUser = user
        mPassword = password
        mListener = New TcpListener(IPAddress.Loopback, port)
    End Sub

    Public ReadOnly Property Port As Integer
        Get
            Return CType(mListener.LocalEndpoint, IPEndPoint).Port
        End Get
    End Property

    Public ReadOnly Property Root As String
        Get
            Return mRoot
        End Get
    End Property

    Public Sub Start()
        mListener.Start()
        Dim t As New Thread(AddressOf AcceptLoop) With {.IsBackground = True}
        t.Start()
    End Sub

    Private Sub AcceptLoop()
        Do
            Dim client As TcpClient
            Try
                client = mListener.AcceptTcpClient()
            Catch ex As Exception
                Exit Do
            End Try
            Dim t As New Thread(Sub() Session(client)) With {.IsBackground = True}
            t.Start()
        Loop
    End Sub

    Private Sub Session(client As TcpClient)
        Using client
            ' A reply is written as its text and then its line end; without NoDelay the line end waits for the
            ' client's delayed ACK, some 40 ms a reply (0.8 s of a backup's upload).
            client.NoDelay = True
            Dim s = client.GetStream()
            Dim r As New StreamReader(s, Encoding.UTF8)
            Dim w As New StreamWriter(s, New UTF8Encoding(False)) With {.NewLine = vbCrLf, .AutoFlush = True}
            Dim cwd As String = "/"
            Dim user As String = Nothing
            Dim loggedIn As Boolean = False
            Dim pasv As TcpListener = Nothing
            Dim renameFrom As String = Nothing
            w.WriteLine("220 FTP stand-in ready")
            Do
                Dim line As String
                Try
                    line = r.ReadLine()
                Catch ex As IOException
                    Exit Do
                End Try
                If line Is Nothing Then Exit Do
                Dim sp = line.IndexOf(" "c)
                Dim cmd = If(sp < 0, line, line.Substring(0, sp)).ToUpperInvariant
                Dim arg = If(sp < 0, String.Empty, line.Substring(sp + 1))
                If Not loggedIn AndAlso Not {"USER", "PASS", "QUIT", "FEAT", "SYST", "OPTS", "NOOP", "AUTH"}.Contains(cmd) Then
                    w.WriteLine("530 Not logged in")
                    Continue Do
                End If
                Try
                    Select Case cmd
                        Case "USER" : user = arg : w.WriteLine("331 Password required")
                        Case "PASS"
                            loggedIn = (user = mUser AndAlso arg = mPassword)
                            w.WriteLine(If(loggedIn, "230 Logged in", "530 Login incorrect"))
                        ' AUTH is refused with 502, so unlike a server that offers TLS (RFC 4217),
                        ' the login and all data travel in plain text.
                        Case "AUTH" : w.WriteLine("502 TLS not offered")
                        Case "SYST" : w.WriteLine("215 UNIX Type: L8")
                        Case "FEAT" : w.WriteLine("211-Features:") : w.WriteLine(" SIZE") : w.WriteLine(" EPSV") : w.WriteLine(" UTF8") : w.WriteLine("211 End")
                        Case "OPTS" : w.WriteLine("200 OK")
                        Case "NOOP" : w.WriteLine("200 OK")
                        ' TYPE is acknowledged but its argument is ignored. Every transfer copies
                        ' bytes unchanged, with none of the line-end conversion that RFC 959 sets
                        ' for ASCII type.
                        Case "TYPE" : w.WriteLine("200 Type set")
                        Case "PWD" : w.WriteLine("257 """ & cwd & """ is the current directory")
                        Case "CWD", "CDUP"
                            Dim target = Combine(cwd, If(cmd = "CDUP", "..", arg))
                            If Directory.Exists(Local(target)) Then
                                cwd = target
                                w.WriteLine("250 Directory changed")
                            Else
                                w.WriteLine("550 No such directory")
                            End If
                        Case "MKD"
                            Directory.CreateDirectory(Local(Combine(cwd, arg)))
                            ' Unlike RFC 959, this 257 reply does not carry the quoted pathname of
                            ' the new directory.
                            w.WriteLine("257 Created")
                        ' Only passive mode exists. PORT and EPRT fall through to 502, and the
                        ' PASV reply always names 127,0,0,1.
                        Case "PASV", "EPSV"
                            If pasv IsNot Nothing Then pasv.Stop()
                            pasv = New TcpListener(IPAddress.Loopback, 0)
                            pasv.Start()
                            Dim p = CType(pasv.LocalEndpoint, IPEndPoint).Port
                            If cmd = "PASV" Then
                                w.WriteLine(String.Format("227 Entering Passive Mode (127,0,0,1,{0},{1})", p \ 256, p Mod 256))
                            Else
                                w.WriteLine(String.Format("229 Entering Extended Passive Mode (|||{0}|)", p))
                            End If
                        Case "STOR", "APPE"
                            Dim file = Local(Combine(cwd, arg))
                            If Not Directory.Exists(Path.GetDirectoryName(file)) Then
                                w.WriteLine("553 No such directory")
                            Else
                                Transfer(w, pasv, Sub(data)
                                                      Using f As New FileStream(file, If(cmd = "APPE", FileMode.Append, FileMode.Create))
                                                          data.CopyTo(f)
                                                      End Using
                                                  End Sub)
                                pasv = Nothing
                            End If
                        Case "RETR"
                            Dim file = Local(Combine(cwd, arg))
                            If Not IO.File.Exists(file) Then
                                w.WriteLine("550 No such file")
                            Else
                                Transfer(w, pasv, Sub(data)
                                                      Using f = IO.File.OpenRead(file)
                                                          f.CopyTo(data)
                                                      End Using
                                                  End Sub)
                                pasv = Nothing
                            End If
                        ' LIST sends the same bare names as NLST, one per CRLF line. RFC 959 has
                        ' LIST give information about each file and keeps bare names for NLST.
                        Case "NLST", "LIST"
                            Dim dir = Local(Combine(cwd, If(arg.StartsWith("-"), "", arg)))
                            Transfer(w, pasv, Sub(data)
                                                  Dim names = Directory.GetFileSystemEntries(dir).Select(Function(x) Path.GetFileName(x))
                                                  Dim b = Encoding.UTF8.GetBytes(String.Join(vbCrLf, names) & vbCrLf)
                                                  data.Write(b, 0, b.Length)
                                              End Sub)
                            pasv = Nothing
                        Case "SIZE"
                            Dim file = Local(Combine(cwd, arg))
                            If IO.File.Exists(file) Then
                                w.WriteLine("213 " & New FileInfo(file).Length)
                            Else
                                w.WriteLine("550 No such file")
                            End If
                        Case "DELE"
                            Dim file = Local(Combine(cwd, arg))
                            If IO.File.Exists(file) Then
                                IO.File.Delete(file)
                                w.WriteLine("250 Deleted")
                            Else
                                w.WriteLine("550 No such file")
                            End If
                        Case "RNFR"
                            renameFrom = Local(Combine(cwd, arg))
                            w.WriteLine(If(IO.File.Exists(renameFrom), "350 Ready for RNTO", "550 No such file"))
                        Case "RNTO"
                            If renameFrom Is Nothing OrElse Not IO.File.Exists(renameFrom) Then
                                w.WriteLine("503 RNFR first")
                            Else
                                Dim target = Local(Combine(cwd, arg))
                                If IO.File.Exists(target) Then IO.File.Delete(target)
                                IO.File.Move(renameFrom, target)
                                renameFrom = Nothing
                                w.WriteLine("250 Renamed")
                            End If
                        Case "QUIT"
                            w.WriteLine("221 Bye")
                            Exit Do
                        Case Else
                            w.WriteLine("502 Command not implemented")
                    End Select
                Catch ex As Exception
                    w.WriteLine("451 " & ex.Message.Replace(vbCr, " ").Replace(vbLf, " "))
                End Try
            Loop
            If pasv IsNot Nothing Then pasv.Stop()
        End Using
    End Sub

    Private Shared Sub Transfer(w As StreamWriter, pasv As TcpListener, work As Action(Of Stream))
        If pasv Is Nothing Then
            w.WriteLine("425 Use PASV first")
            Return
        End If
        w.WriteLine("150 Opening data connection")
        Using dc = pasv.AcceptTcpClient()
            Using ds = dc.GetStream()
                work(ds)
            End Using
        End Using
        pasv.Stop()
        w.WriteLine("226 Transfer complete")
    End Sub

    ''' <summary>Joins an FTP path onto the current directory; ".." never leaves the root.</summary>
    Private Shared Function Combine(cwd As String, p As String) As String
        Dim parts As New List(Of String)
        Dim full = If(p.StartsWith("/"), p, cwd.TrimEnd("/"c) & "/" & p)
        For Each seg In full.Split("/"c)
            If seg = "" OrElse seg = "." Then Continue For
            If seg = ".." Then
                If parts.Count > 0 Then parts.RemoveAt(parts.Count - 1)
            Else
                parts.Add(seg)
            End If
        Next
        Return "/" & String.Join("/", parts)
    End Function

    Private Function Local(ftpPath As String) As String
        Return Path.Combine(mRoot, ftpPath.TrimStart("/"c).Replace("/"c, Path.DirectorySeparatorChar))
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        mListener.Stop()
    End Sub
End Class
