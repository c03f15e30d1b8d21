' Stand-in for the pole display at the till (PCKBO.Display). A real one sits on a serial port; Mono's
' SerialPort can't open a pseudo-terminal, so the stand-in listens on 127.0.0.1 and PCKBO.Display
' reaches it through the "host:port" form of the DisplayComPort setting, as the scale does. It keeps
' every byte it is sent and shows them as a two-line display with the usual ESC/POS display codes:
' ESC @ and FF clear, VT (or the home code) puts the cursor home, CR goes to the start of the line,
' LF to the next; other text is written at the cursor, which runs on from line 1 into line 2 and back home.
Public Class PoleDisplayDevice
    Implements IDisposable

    Private ReadOnly mListener As Net.Sockets.TcpListener
    Private ReadOnly mReceived As New IO.MemoryStream
    Private ReadOnly mScreen As Char()
    Private mCursor As Integer
    Private mEsc As Boolean

    ''' <summary>Porten å sette i oppsettet (DisplayComPort), "127.0.0.1:port".</summary>
    Public ReadOnly Property Port As String
    ''' <summary>Tegn per linje.</summary>
    Public ReadOnly Property Width As Integer

    Public Sub New(Optional ByVal tcpPort As Integer = 0, Optional ByVal width As Integer = 20)
        Me.Width = width
        mScreen = New String(" "c, 2 * width).ToCharArray
        mListener = New Net.Sockets.TcpListener(Net.IPAddress.Loopback, tcpPort)
        mListener.Start()
        Port = "127.0.0.1:" & CType(mListener.LocalEndpoint, Net.IPEndPoint).Port
        Dim t As New Threading.Thread(AddressOf Serve) With {.IsBackground = True}
        t.Start()
    End Sub

    ''' <summary>Alt displayet har fått (Latin-1).</summary>
    Public ReadOnly Property Received As String
        Get
            SyncLock mReceived
                Return Text.Encoding.GetEncoding(28591).GetString(mReceived.ToArray)
            End SyncLock
        End Get
    End Property

    ''' <summary>Linjen (1 eller 2) slik den står på displayet.</summary>
    Public ReadOnly Property Line(ByVal no As Integer) As String
        Get
            SyncLock mReceived
                Return New String(mScreen, (no - 1) * Width, Width)
            End SyncLock
        End Get
    End Property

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
            Try
                Do
                    Dim b = st.ReadByte
                    If b < 0 Then Exit Do
                    SyncLock mReceived
                        mReceived.WriteByte(CByte(b))
                        Show(b)
                    End SyncLock
                Loop
            Catch ex As IO.IOException
            End Try
        End Using
    End Sub

    Private Sub Show(ByVal b As Integer)
        If mEsc Then
            mEsc = False
            If b = &H40 Then Clear()
            Return
        End If
        Select Case b
            Case &H1B : mEsc = True
            Case &HC : Clear()
            Case &HB : mCursor = 0
            Case &HD : mCursor -= mCursor Mod Width
            Case &HA : mCursor = Math.Min(mCursor + Width, mScreen.Length - Width + mCursor Mod Width)
            Case Is >= &H20
                mScreen(mCursor) = ChrW(b)
                mCursor = (mCursor + 1) Mod mScreen.Length
        End Select
    End Sub

    Private Sub Clear()
        For i = 0 To mScreen.Length - 1
            mScreen(i) = " "c
        Next
        mCursor = 0
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        mListener.Stop()
    End Sub
End Class

Module Program
    Public Sub Main(args As String())
        Dim d As New PoleDisplayDevice(If(args.Length > 0, CInt(args(0)), 8120))
        Console.WriteLine("Pole display stand-in on " & d.Port)
        Dim shown = String.Empty
        Do
            Threading.Thread.Sleep(200)
            Dim now = d.Line(1) & "|" & d.Line(2)
            If now <> shown Then
                shown = now
                Console.WriteLine("[" & d.Line(1) & "]" & vbLf & "[" & d.Line(2) & "]")
            End If
        Loop
    End Sub
End Module
