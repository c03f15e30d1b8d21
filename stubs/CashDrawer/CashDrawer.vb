' Stand-in for the cash drawer at the till that reports whether it is open (PCKBO.CashDrawer, as POS
' for .NET's CashDrawer with its DrawerOpened state and status events). It listens on 127.0.0.1 (the
' PCKBO setting CashDrawerPort); a client is told the state at once, "OPEN" or "CLOSED" on a line, and
' again each time it changes. The drawer springs open when the bytes it receives end with its open
' code (ESC p 0 25 250 unless given another, in hex) and stays open until it is pushed shut (Close,
' or Enter on the console).
Public Class CashDrawerDevice
    Implements IDisposable

    Private ReadOnly mListener As Net.Sockets.TcpListener
    Private ReadOnly mCode As Byte()
    Private ReadOnly mClients As New List(Of Net.Sockets.NetworkStream)
    Private mIsOpen As Boolean

    ''' <summary>Adressen i innstillingen CashDrawerPort, "127.0.0.1:port".</summary>
    Public ReadOnly Property Port As String
    ''' <summary>Hvor mange ganger skuffen er åpnet.</summary>
    Public Property TimesOpened As Integer

    Public Sub New(Optional ByVal tcpPort As Integer = 8121, Optional ByVal openCodeHex As String = "1B700019FA")
        mCode = Enumerable.Range(0, openCodeHex.Length \ 2).Select(Function(i) System.Convert.ToByte(openCodeHex.Substring(i * 2, 2), 16)).ToArray
        mListener = New Net.Sockets.TcpListener(Net.IPAddress.Loopback, tcpPort)
        mListener.Start()
        Port = "127.0.0.1:" & CType(mListener.LocalEndpoint, Net.IPEndPoint).Port
        Dim t As New Threading.Thread(AddressOf Serve) With {.IsBackground = True}
        t.Start()
    End Sub

    Public ReadOnly Property IsOpen As Boolean
        Get
            Return mIsOpen
        End Get
    End Property

    ''' <summary>Skuffen skyves igjen.</summary>
    Public Sub Close()
        SetState(False)
    End Sub

    Private Sub SetState(ByVal open As Boolean)
        SyncLock mClients
            If open = mIsOpen Then Return
            mIsOpen = open
            If open Then TimesOpened += 1
            For Each c In mClients.ToList
                Report(c)
            Next
        End SyncLock
    End Sub

    Private Sub Report(ByVal client As Net.Sockets.NetworkStream)
        Dim line = Text.Encoding.ASCII.GetBytes(If(mIsOpen, "OPEN", "CLOSED") & vbCrLf)
        Try
            client.Write(line, 0, line.Length)
        Catch ex As Exception
            mClients.Remove(client)
        End Try
    End Sub

    Private Sub Serve()
        Try
            Do
                Dim client = mListener.AcceptTcpClient()
                Dim t As New Threading.Thread(Sub() Receive(client)) With {.IsBackground = True}
                t.Start()
            Loop
        Catch ex As Exception
            ' Stoppet
        End Try
    End Sub

    Private Sub Receive(ByVal client As Net.Sockets.TcpClient)
        Using client
            Dim st = client.GetStream
            SyncLock mClients
                mClients.Add(st)
                Report(st)
            End SyncLock
            Dim tail As New List(Of Byte)
            Try
                Do
                    Dim b = st.ReadByte
                    If b < 0 Then Exit Do
                    tail.Add(CByte(b))
                    If tail.Count > mCode.Length Then tail.RemoveAt(0)
                    If tail.SequenceEqual(mCode) Then SetState(True)
                Loop
            Catch ex As IO.IOException
            End Try
            SyncLock mClients
                mClients.Remove(st)
            End SyncLock
        End Using
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        mListener.Stop()
        SyncLock mClients
            For Each c In mClients
                c.Close()
            Next
        End SyncLock
    End Sub
End Class

Module Program
    Public Sub Main(args As String())
        Dim d As New CashDrawerDevice(If(args.Length > 0, CInt(args(0)), 8121), If(args.Length > 1, args(1), "1B700019FA"))
        Console.WriteLine("Cash drawer stand-in on " & d.Port & "; Enter pushes it shut")
        Dim shown = False
        Dim t As New Threading.Thread(Sub()
                                          Do
                                              If Console.ReadLine() Is Nothing Then Exit Do
                                              d.Close()
                                          Loop
                                      End Sub) With {.IsBackground = True}
        t.Start()
        Do
            Threading.Thread.Sleep(200)
            If d.IsOpen <> shown Then
                shown = d.IsOpen
                Console.WriteLine(If(shown, "Drawer open", "Drawer closed"))
            End If
        Loop
    End Sub
End Module
