' Stand-in for the remote booking service that ExternalData's PckBooking calls (a REST service
' with basic authentication). It serves, on 127.0.0.1, the three resources PckBooking asks for:
'   GET appointments/bydate/after_date={yyyy-MM-dd HH:mm:ss}&before_date={...}  -> appointments starting in the span
'   GET customers/{id}                                                         -> one customer
'   GET services/{id}                                                          -> one service
' from the records the host puts in. Wrong user/password gives 401,
' an unknown id or path 404.
Imports System.Net
Imports Newtonsoft.Json

Public Class Appointment
    Public Property id As Integer
    Public Property book As DateTime
    Public Property start As DateTime
    Public Property [end] As DateTime
    Public Property notes As String
    Public Property customerId As Integer
    Public Property providerId As Integer
    Public Property serviceId As Integer
End Class

Public Class Customer
    Public Property id As Integer
    Public Property firstName As String
    Public Property lastName As String
    Public Property email As String
    Public Property phone As String
    Public Property address As String
    Public Property city As String
    Public Property zip As String
    Public Property notes As String
End Class

Public Class Service
    Public Property id As Integer
    Public Property name As String
    Public Property price As Decimal
End Class

''' <summary>The service's records.</summary>
Public Class BookingData
    Public Property appointments As New List(Of Appointment)
    Public Property customers As New List(Of Customer)
    Public Property services As New List(Of Service)
End Class

Public Class BookingServer
    Implements IDisposable

    Private ReadOnly mListener As New HttpListener
    Private ReadOnly mUser As String
    Private ReadOnly mPassword As String

    Public ReadOnly Property Data As New BookingData

    ''' <summary>The base URL PckBooking is given, e.g. http://127.0.0.1:8731/api/</summary>
    Public ReadOnly Property BaseUrl As String

    Public Sub New(port As Integer, user As String, password As String)
        BaseUrl = $"http://127.0.0.1:{port}/api/"
        mUser = user
        mPassword = password
        mListener.Prefixes.Add(BaseUrl)
        mListener.AuthenticationSchemes = AuthenticationSchemes.Basic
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
            Dim status As Integer = 200
            Dim body As Object = Nothing
            Dim id = TryCast(ctx.User?.Identity, HttpListenerBasicIdentity)
            If id Is Nothing OrElse id.Name <> mUser OrElse id.Password <> mPassword Then
                status = 401
            Else
                status = Answer(Uri.UnescapeDataString(ctx.Request.Url.AbsolutePath.Substring(New Uri(BaseUrl).AbsolutePath.Length)), body)
            End If
            ctx.Response.StatusCode = status
            Dim bytes = Text.Encoding.UTF8.GetBytes(If(body Is Nothing, String.Empty, JsonConvert.SerializeObject(body)))
            ctx.Response.ContentType = "application/json"
            ctx.Response.ContentLength64 = bytes.Length
            ctx.Response.OutputStream.Write(bytes, 0, bytes.Length)
        Finally
            ctx.Response.Close()
        End Try
    End Sub

    ''' <summary>Finds what a path asks for. Returns the HTTP status.</summary>
    Private Function Answer(path As String, ByRef body As Object) As Integer
        Dim parts = path.Split("/"c)
        Select Case parts(0)
            Case "appointments"
                If parts.Length <> 3 OrElse parts(1) <> "bydate" Then Return 404
                Dim args = parts(2).Split("&"c).Select(Function(a) a.Split({"="c}, 2)).Where(Function(a) a.Length = 2).ToDictionary(Function(a) a(0), Function(a) a(1))
                Dim after, before As DateTime
                If Not args.ContainsKey("after_date") OrElse Not args.ContainsKey("before_date") OrElse
                   Not DateTime.TryParseExact(args("after_date"), "yyyy-MM-dd HH:mm:ss", Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, after) OrElse
                   Not DateTime.TryParseExact(args("before_date"), "yyyy-MM-dd HH:mm:ss", Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, before) Then
                    Return 400
                End If
                body = Data.appointments.Where(Function(a) a.start >= after AndAlso a.start <= before).OrderBy(Function(a) a.start).ToList
                Return 200
            Case "customers"
                Dim n As Integer
                If parts.Length <> 2 OrElse Not Integer.TryParse(parts(1), n) Then Return 404
                body = Data.customers.FirstOrDefault(Function(c) c.id = n)
                Return If(body Is Nothing, 404, 200)
            Case "services"
                Dim n As Integer
                If parts.Length <> 2 OrElse Not Integer.TryParse(parts(1), n) Then Return 404
                body = Data.services.FirstOrDefault(Function(s) s.id = n)
                Return If(body Is Nothing, 404, 200)
            Case Else
                Return 404
        End Select
    End Function

    Public Sub [Stop]()
        If mListener.IsListening Then mListener.Stop()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        [Stop]()
        mListener.Close()
    End Sub
End Class
