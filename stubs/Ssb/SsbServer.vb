' Stand-in for Statistics Norway's table export that GaldeRel's SetupForm (Button80, "Sett kjønn på
' kunder") downloads its lists of names from: GET <address>?key=<table> answers the table as text,
' one "name;count" line per name, each line ended by CR as the caller splits them. Table 215660 is
' girls' names and 215664 boys' names (the keys the caller asks for); it serves the tables it holds,
' an unknown key is 404. The address is GaldeRel's setting SsbTableUrl.
' Usage: mono Ssb.exe [port]   (default 8107, address http://127.0.0.1:8107/eksport/tabell.csv)
Imports System.Net

Public Class Server
    Implements IDisposable

    Private ReadOnly mListener As New HttpListener

    Public ReadOnly Property Url As String

    ''' <summary>The tables by key: each name and how many have it (fictitious counts).</summary>
    Public ReadOnly Property Tables As New Dictionary(Of String, Dictionary(Of String, Integer)) From {
        {"215660", New Dictionary(Of String, Integer) From {{"Nora", 412}, {"Emma", 398}, {"Sofie", 350}, {"Ingrid", 301}, {"Kari", 120}}},
        {"215664", New Dictionary(Of String, Integer) From {{"Jakob", 430}, {"Lucas", 401}, {"Filip", 377}, {"Ola", 140}, {"Per", 98}}}}

    Public Sub New(port As Integer)
        Url = $"http://127.0.0.1:{port}/eksport/tabell.csv"
        mListener.Prefixes.Add($"http://127.0.0.1:{port}/eksport/")
    End Sub

    Public Sub Start()
        mListener.Start()
        mListener.BeginGetContext(AddressOf OnRequest, Nothing)
    End Sub

    Private Sub OnRequest(ar As IAsyncResult)
        Dim ctx As HttpListenerContext
        Try
            ctx = mListener.EndGetContext(ar)
        Catch ex As Exception
            Return ' stopped
        End Try
        mListener.BeginGetContext(AddressOf OnRequest, Nothing)
        Try
            Dim table As Dictionary(Of String, Integer) = Nothing
            If ctx.Request.Url.AbsolutePath <> "/eksport/tabell.csv" OrElse Not Tables.TryGetValue(If(ctx.Request.QueryString("key"), ""), table) Then
                ctx.Response.StatusCode = 404
                Return
            End If
            Dim csv = String.Concat(table.Select(Function(n) n.Key & ";" & n.Value & vbCr))
            Dim bytes = Text.Encoding.UTF8.GetBytes(csv)
            ctx.Response.ContentType = "text/csv; charset=utf-8"
            ctx.Response.ContentLength64 = bytes.Length
            ctx.Response.OutputStream.Write(bytes, 0, bytes.Length)
        Catch ex As Exception
            ctx.Response.StatusCode = 500
        Finally
            ctx.Response.Close()
        End Try
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If mListener.IsListening Then mListener.Stop()
        mListener.Close()
    End Sub
End Class

Public Module Program
    Public Sub Main(args As String())
        Dim port As Integer = If(args.Length > 0, CInt(args(0)), 8107)
        Dim s As New Server(port)
        s.Start()
        Console.WriteLine("Statistics Norway table stand-in on " & s.Url)
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub
End Module
