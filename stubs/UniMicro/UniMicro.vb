' Stand-in for the UniMicro accounting system's REST API that PCKBO.ElectronicVouchers.UniMicro calls
' (Settings.UniMicroUrl). It answers from a small register of its own (fictitious products and customers):
'   POST connect          -> body: the user name; answers the user name the account is known by
'   GET  biz/products     -> the products as JSON (PartName, Name, Description, ListPrice, PriceExVat, PriceIncVat, Unit)
'   GET  biz/customers    -> the customers as JSON (CustomerNumber, OrgNumber, Info with DefaultPhone, DefaultEmail,
'                            InvoiceAddress)
'   POST biz/journalentries -> body: a journal entry as JSON (Description, DraftLines with AccountNumber, Amount,
'                            Description, FinancialDate), from a connected user (X-UserName); a balanced entry with an
'                            account on every line is booked and answered with its number ("1-2026"), else 400
' Runs on 127.0.0.1 only. Usage: mono UniMicro.exe [port]   (default 8103, prefix /unimicro/api/)
Imports System.Net

Public Class Server
    Private ReadOnly mListener As New HttpListener

    Public Const Products As String = "[" &
        "{""PartName"":""UM-100"",""Name"":""Kontorstol"",""Description"":""Stol med armlener"",""ListPrice"":800.0,""PriceExVat"":1200.0,""PriceIncVat"":1500.0,""Unit"":""Stk""}," &
        "{""PartName"":""UM-200"",""Name"":""Printerpapir"",""Description"":null,""ListPrice"":null,""PriceExVat"":40.0,""PriceIncVat"":50.0,""Unit"":""Pakke""}]"

    Public Const Customers As String = "[" &
        "{""CustomerNumber"":10001,""OrgNumber"":""999888777"",""Info"":{""Name"":""Fjellet Regnskap AS"",""DefaultPhone"":{""Number"":""22334455""},""DefaultEmail"":{""EmailAddress"":""post@fjellet.example""},""InvoiceAddress"":{""AddressLine1"":""Bakken 2"",""PostalCode"":""0150"",""City"":""OSLO""}}}," &
        "{""CustomerNumber"":10002,""OrgNumber"":null,""Info"":{""Name"":""Kari Nordmann"",""DefaultPhone"":null,""DefaultEmail"":null,""InvoiceAddress"":null}}]"

    ''' <summary>The user names that have connected.</summary>
    Public ReadOnly Property Connected As New Collections.Concurrent.ConcurrentQueue(Of String)

    Public Class JournalEntry
        Public Property Description As String
        Public Property DraftLines As List(Of JournalEntryLine)
        Public Property Number As String
    End Class

    Public Class JournalEntryLine
        Public Property AccountNumber As Integer
        Public Property Amount As Decimal
        Public Property Description As String
        Public Property FinancialDate As String
    End Class

    ''' <summary>The journal entries booked, in order.</summary>
    Public ReadOnly Property Entries As New Collections.Concurrent.ConcurrentQueue(Of JournalEntry)

    Public Sub New(port As Integer)
        mListener.Prefixes.Add("http://127.0.0.1:" & port & "/unimicro/api/")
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
            Dim body As String
            Using r As New IO.StreamReader(ctx.Request.InputStream, Text.Encoding.UTF8)
                body = r.ReadToEnd
            End Using
            Dim answer As String = String.Empty
            Dim path = ctx.Request.Url.AbsolutePath.ToLowerInvariant
            If path.EndsWith("/connect") Then
                Connected.Enqueue(body)
                answer = body.Trim
                ctx.Response.ContentType = "text/plain; charset=utf-8"
            ElseIf path.EndsWith("/biz/products") Then
                answer = Products
                ctx.Response.ContentType = "application/json; charset=utf-8"
            ElseIf path.EndsWith("/biz/customers") Then
                answer = Customers
                ctx.Response.ContentType = "application/json; charset=utf-8"
            ElseIf path.EndsWith("/biz/journalentries") AndAlso ctx.Request.HttpMethod = "POST" Then
                answer = Book(body, ctx.Request.Headers("X-UserName"), ctx.Response)
                ctx.Response.ContentType = "text/plain; charset=utf-8"
            Else
                ctx.Response.StatusCode = 404
            End If
            Dim bytes = Text.Encoding.UTF8.GetBytes(answer)
            ctx.Response.ContentLength64 = bytes.Length
            ctx.Response.OutputStream.Write(bytes, 0, bytes.Length)
            ctx.Response.Close()
        End While
    End Sub

    ''' <summary>Books a balanced entry with an account on every line, from a connected user; else 401/400.</summary>
    Private Function Book(body As String, user As String, response As HttpListenerResponse) As String
        If String.IsNullOrEmpty(user) OrElse Not Connected.Contains(user) Then
            response.StatusCode = 401
            Return "Not connected"
        End If
        Dim e As JournalEntry
        Try
            e = CType(New Runtime.Serialization.Json.DataContractJsonSerializer(GetType(JournalEntry)).ReadObject(New IO.MemoryStream(Text.Encoding.UTF8.GetBytes(body))), JournalEntry)
        Catch ex As Runtime.Serialization.SerializationException
            response.StatusCode = 400
            Return "Invalid journal entry"
        End Try
        If e.DraftLines Is Nothing OrElse e.DraftLines.Count = 0 OrElse e.DraftLines.Any(Function(l) l.AccountNumber <= 0) Then
            response.StatusCode = 400
            Return "Every line needs an account"
        End If
        If e.DraftLines.Sum(Function(l) l.Amount) <> 0 Then
            response.StatusCode = 400
            Return "The journal entry does not balance"
        End If
        SyncLock Entries
            e.Number = (Entries.Count + 1) & "-" & Date.Today.Year
            Entries.Enqueue(e)
        End SyncLock
        Return e.Number
    End Function
End Class

Public Module Program
    Public Sub Main(args As String())
        Dim port As Integer = If(args.Length > 0, CInt(args(0)), 8103)
        Dim s As New Server(port)
        s.Start()
        Console.WriteLine("UniMicro stand-in on http://127.0.0.1:" & port & "/unimicro/api/")
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub
End Module
