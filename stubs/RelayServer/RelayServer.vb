' Stand-in for the vendor's relay server that PCKBO.RelayServer talks to (Settings.RelayServerUrl): it keeps the
' accesses granted to a shop's database, per licence number (query licenceNo), in memory.
'   GET  list    -> the accesses, one a line (the part before a tab only: no password or key goes back)
'   POST grant   -> body: the access to add; answers "OK"
'   POST revoke  -> body: the access to remove (a whole line, or its part before a tab); "OK", or "Unknown"
' Runs on 127.0.0.1 only. Usage: mono RelayServer.exe [port]   (default 8102, prefix /relay/)
Imports System.Net

Public Class Server
    Private ReadOnly mListener As New HttpListener
    Private ReadOnly mAccess As New Dictionary(Of String, List(Of String))

    Public Sub New(port As Integer)
        mListener.Prefixes.Add("http://127.0.0.1:" & port & "/relay/")
    End Sub

    ''' <summary>The accesses kept for a licence number.</summary>
    Public Function Accesses(licenceNo As String) As List(Of String)
        SyncLock mAccess
            If Not mAccess.ContainsKey(licenceNo) Then mAccess(licenceNo) = New List(Of String)
            Return mAccess(licenceNo)
        End SyncLock
    End Function

    Public Sub Start()
        mListener.Start()
        Dim t As New Threading.Thread(AddressOf Serve) With {.IsBackground = True}
        t.Start()
    End Sub

    Public Sub [Stop]()
        mListener.Close()
    End Sub

    Private Sub Serve()
        While mListener.IsListening
            Dim ctx As HttpListenerContext
            Try
                ctx = mListener.GetContext()
            Catch ex As Exception
                Return
            End Try
            Dim body As String
            Using r As New IO.StreamReader(ctx.Request.InputStream, Text.Encoding.UTF8)
                body = r.ReadToEnd
            End Using
            Dim list = Accesses(If(ctx.Request.QueryString("licenceNo"), String.Empty))
            Dim answer As String
            SyncLock mAccess
                Select Case ctx.Request.Url.Segments.Last.ToLowerInvariant
                    Case "list"
                        answer = String.Join(vbLf, list.Select(Function(a) a.Split(ControlChars.Tab)(0)))
                    Case "grant"
                        If Not list.Contains(body) Then list.Add(body)
                        answer = "OK"
                    Case "revoke"
                        Dim n = list.RemoveAll(Function(a) a = body OrElse a.Split(ControlChars.Tab)(0) = body)
                        answer = If(n > 0, "OK", "Unknown")
                    Case Else
                        ctx.Response.StatusCode = 404
                        answer = String.Empty
                End Select
            End SyncLock
            Dim bytes = Text.Encoding.UTF8.GetBytes(answer)
            ctx.Response.ContentType = "text/plain; charset=utf-8"
            ctx.Response.ContentLength64 = bytes.Length
            ctx.Response.OutputStream.Write(bytes, 0, bytes.Length)
            ctx.Response.Close()
        End While
    End Sub
End Class

Public Module Program
    Public Sub Main(args As String())
        Dim port As Integer = If(args.Length > 0, CInt(args(0)), 8102)
        Dim s As New Server(port)
        s.Start()
        Console.WriteLine("Relay server stand-in on http://127.0.0.1:" & port & "/relay/")
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub
End Module
