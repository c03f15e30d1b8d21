' Stand-in for the vendor's licence server that PCKBO.Licence asks (Settings.LicenceServerUrl).
' It always refuses: every check or login is answered "Invalid"; error reports are taken and dropped.
' Runs on 127.0.0.1 only. Usage: mono LicenceServer.exe [port]   (default 8091, prefix /licence/)
Imports System.Net

Public Class Server
    Private ReadOnly mListener As New HttpListener
    Private ReadOnly mRequests As New Collections.Concurrent.ConcurrentQueue(Of String)

    ''' <summary>Paths and queries of the requests taken so far.</summary>
    Public ReadOnly Property Requests As Collections.Concurrent.ConcurrentQueue(Of String)
        Get
            Return mRequests
        End Get
    End Property

    Public Sub New(port As Integer)
        mListener.Prefixes.Add("http://127.0.0.1:" & port & "/licence/")
    End Sub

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
            mRequests.Enqueue(ctx.Request.Url.PathAndQuery)
            Dim body = Text.Encoding.UTF8.GetBytes("Invalid")
            ctx.Response.ContentType = "text/plain; charset=utf-8"
            ctx.Response.ContentLength64 = body.Length
            ctx.Response.OutputStream.Write(body, 0, body.Length)
            ctx.Response.Close()
        End While
    End Sub
End Class

Public Module Program
    Public Sub Main(args As String())
        Dim port As Integer = If(args.Length > 0, CInt(args(0)), 8091)
        Dim s As New Server(port)
        s.Start()
        Console.WriteLine("Licence server stand-in (always refuses) on http://127.0.0.1:" & port & "/licence/")
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub
End Module
