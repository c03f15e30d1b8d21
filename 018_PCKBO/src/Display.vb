Imports System.IO.Ports

''' <summary>
''' Kundedisplayet (to linjer tekst) på serieporten fra programinnstillingene (eller over TCP når
''' porten er "vert:port", som vekten). Init åpner porten og sender displayets init-streng; Write
''' skriver to linjer fra hjem-posisjonen.
''' </summary>
Public Class Display

    Private Shared mPort As SerialPort
    Private Shared mTcp As Net.Sockets.TcpClient
    Private Shared mStream As IO.Stream
    Private Shared mWidth As Integer = 20
    Private Shared mHome As Byte() = {}

    ''' <summary>
    ''' InitHex og HomeHex er bytene som heksadesimal tekst, f.eks. "1B40" eller "1B 40".
    ''' </summary>
    Public Shared Sub Init(ByVal Port As String, ByVal BaudRate As Integer, ByVal Width As Integer, ByVal InitHex As String, ByVal HomeHex As String, ByVal Handshake As Handshake)
        close()
        If Width > 0 Then mWidth = Width
        mHome = HexToBytes(HomeHex)
        Try
            Dim address = If(Port, String.Empty).Split(":"c)
            If address.Length = 2 Then
                mTcp = New Net.Sockets.TcpClient(address(0), CInt(address(1)))
                mStream = mTcp.GetStream
            Else
                mPort = New SerialPort(Port, If(BaudRate > 0, BaudRate, 9600)) With {.Handshake = Handshake}
                mPort.Open()
                mStream = mPort.BaseStream
            End If
            Dim init = HexToBytes(InitHex)
            If init.Length > 0 Then mStream.Write(init, 0, init.Length)
        Catch ex As Exception
            close()
        End Try
    End Sub

    Private Shared Function HexToBytes(ByVal Hex As String) As Byte()
        Dim h = If(Hex, String.Empty).Replace(" ", String.Empty)
        Dim b(h.Length \ 2 - 1) As Byte
        For i = 0 To b.Length - 1
            b(i) = System.Convert.ToByte(h.Substring(i * 2, 2), 16)
        Next
        Return b
    End Function

    ''' <summary>
    ''' Skriver linjene, kuttet eller fylt til displayets bredde.
    ''' </summary>
    Public Shared Sub Write(ByVal Line1 As String, ByVal Line2 As String)
        If mStream Is Nothing Then Return
        Try
            If mHome.Length > 0 Then mStream.Write(mHome, 0, mHome.Length)
            Dim lines = Text.Encoding.GetEncoding(28591).GetBytes(Fit(Line1).PadRight(mWidth) & Fit(Line2).PadRight(mWidth))
            mStream.Write(lines, 0, lines.Length)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Skriver linjene midtstilt.
    ''' </summary>
    Public Shared Sub WriteSenter(ByVal Line1 As String, ByVal Line2 As String)
        Write(Center(Fit(Line1)), Center(Fit(Line2)))
    End Sub

    Private Shared Function Fit(ByVal Text As String) As String
        Return Strings.Left(If(Text, String.Empty), mWidth)
    End Function

    Private Shared Function Center(ByVal Text As String) As String
        Return Text.PadLeft((mWidth + Text.Length) \ 2)
    End Function

    Public Shared Sub close()
        Try
            If mPort IsNot Nothing Then mPort.Close()
            If mTcp IsNot Nothing Then mTcp.Close()
        Catch ex As Exception
        End Try
        mPort = Nothing
        mTcp = Nothing
        mStream = Nothing
    End Sub
End Class
