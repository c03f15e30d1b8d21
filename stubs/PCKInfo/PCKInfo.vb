' Stand-in for the vendor's information service that PCKInfoForm reads (My.Settings.PCKInfoUrl).
' It serves the text of news.txt (next to the exe, or the file given) on 127.0.0.1.
' Usage: mono PCKInfo.exe [port] [file]   (default 8092, prefix /info/)
Imports System.Net

Public Class Server
    Private ReadOnly mListener As New HttpListener
    Private ReadOnly mFile As String

    Public Sub New(port As Integer, file As String)
        mFile = file
        mListener.Prefixes.Add("http://127.0.0.1:" & port & "/info/")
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
            Dim body As Byte()
            If IO.File.Exists(mFile) Then
                body = IO.File.ReadAllBytes(mFile)
            Else
                ctx.Response.StatusCode = 404
                body = Text.Encoding.UTF8.GetBytes("Ingen nyheter")
            End If
            ctx.Response.ContentType = "text/plain; charset=utf-8"
            ctx.Response.ContentLength64 = body.Length
            ctx.Response.OutputStream.Write(body, 0, body.Length)
            ctx.Response.Close()
        End While
    End Sub
End Class

Public Module Program
    Public Sub Main(args As String())
        Dim port As Integer = If(args.Length > 0, CInt(args(0)), 8092)
        Dim file As String = If(args.Length > 1, args(1), IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "news.txt"))
        Dim s As New Server(port, file)
        s.Start()
        Console.WriteLine("Info service stand-in on http://127.0.0.1:" & port & "/info/ serving " & file)
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub
End Module
