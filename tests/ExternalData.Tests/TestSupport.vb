<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Module UI
    Private mReady As Boolean

    ''' <summary>The last error raised on the UI thread (an event handler's exception).</summary>
    Public LastError As Exception

    ''' <summary>
    ''' Errors in event handlers are kept in LastError instead of opening Mono's modal error dialog
    ''' (which would hang the test run).
    ''' </summary>
    Public Sub Prepare()
        LastError = Nothing
        If mReady Then Return
        mReady = True
        AddHandler Application.ThreadException, Sub(s, e) LastError = e.Exception
    End Sub

    ''' <summary>Runs action on the second timer tick that finds a shown TForm (its modal loop runs by then).</summary>
    Public Sub WhenShown(Of TForm As Form)(action As Action(Of TForm))
        Dim t As New Timer With {.Interval = 50}
        Dim seen As Integer = 0
        AddHandler t.Tick, Sub()
                               Dim f = Application.OpenForms.OfType(Of TForm).FirstOrDefault(Function(x) x.Visible)
                               If f IsNot Nothing Then seen += 1
                               If seen >= 2 Then
                                   t.Stop()
                                   t.Dispose()
                                   action(f)
                               End If
                           End Sub
        t.Start()
    End Sub

    ''' <summary>A free TCP port on 127.0.0.1.</summary>
    Public Function FreePort() As Integer
        Dim l As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        l.Start()
        Dim p = CType(l.LocalEndpoint, Net.IPEndPoint).Port
        l.Stop()
        Return p
    End Function
End Module

''' <summary>An order source on 127.0.0.1 that answers every GET with one fixed status and body.</summary>
Public Class OrderSource
    Implements IDisposable
    Private ReadOnly mListener As New Net.HttpListener
    Public ReadOnly Url As String
    Public LastHeaders As Specialized.NameValueCollection

    Public Sub New(status As Integer, body As String)
        Url = $"http://127.0.0.1:{UI.FreePort()}/ordre/"
        mListener.Prefixes.Add(Url)
        mListener.Start()
        Dim t As New Threading.Thread(Sub()
                                          Try
                                              Dim ctx = mListener.GetContext()
                                              LastHeaders = ctx.Request.Headers
                                              ctx.Response.StatusCode = status
                                              ctx.Response.ContentType = "application/json"
                                              Dim b = Text.Encoding.UTF8.GetBytes(body)
                                              ctx.Response.OutputStream.Write(b, 0, b.Length)
                                              ctx.Response.Close()
                                          Catch ex As Exception
                                          End Try
                                      End Sub) With {.IsBackground = True}
        t.Start()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        mListener.Close()
    End Sub
End Class
