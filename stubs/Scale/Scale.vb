' Stand-in for the scale at the till (PCKBO.Weight, read by ReadWeightForm). A real scale sits on a
' serial port; Mono's SerialPort can't open a pseudo-terminal (it sets DTR, which a pty refuses), so
' the stand-in listens on 127.0.0.1 and PCKBO.Weight reaches it through its "host:port" form of the
' port setting (WeightPort), as the bank terminal does. Every command that ends in CR is answered
' with the weight on the scale in kilos as "0001.234" + CR LF.
Public Class ScaleDevice
    Implements IDisposable

    Private ReadOnly mListener As Net.Sockets.TcpListener

    ''' <summary>Porten å sette i oppsettet (WeightPort), "127.0.0.1:port".</summary>
    Public ReadOnly Property Port As String
    ''' <summary>Vekten på vekta i kilo.</summary>
    Public Property Weight As Decimal

    Public Sub New(Optional ByVal tcpPort As Integer = 0)
        mListener = New Net.Sockets.TcpListener(Net.IPAddress.Loopback, tcpPort)
        mListener.Start()
        Port = "127.0.0.1:" & CType(mListener.LocalEndpoint, Net.IPEndPoint).Port
        Dim t As New Threading.Thread(AddressOf Serve) With {.IsBackground = True}
        t.Start()
    End Sub

    Private Sub Serve()
        Try
            Do
                Dim client = mListener.AcceptTcpClient()
                Dim t As New Threading.Thread(Sub() Answer(client)) With {.IsBackground = True}
                t.Start()
            Loop
        Catch ex As Exception
            ' Stoppet
        End Try
    End Sub

    Private Sub Answer(ByVal client As Net.Sockets.TcpClient)
        Using client
            Dim st = client.GetStream
            Try
                Do
                    Dim b = st.ReadByte
                    If b < 0 Then Exit Do
                    If b = 13 Then
                        Dim a = Text.Encoding.ASCII.GetBytes(Weight.ToString("0000.000", Globalization.CultureInfo.InvariantCulture) & vbCrLf)
                        st.Write(a, 0, a.Length)
                    End If
                Loop
            Catch ex As IO.IOException
            End Try
        End Using
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        mListener.Stop()
    End Sub
End Class

Module Program
    Public Sub Main(args As String())
        Dim s As New ScaleDevice(If(args.Length > 0, CInt(args(0)), 8096)) With {.Weight = If(args.Length > 1, Decimal.Parse(args(1), Globalization.CultureInfo.InvariantCulture), 1.234D)}
        Console.WriteLine("Scale stand-in on " & s.Port & " (weight " & s.Weight & " kg)")
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub
End Module
