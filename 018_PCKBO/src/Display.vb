Imports System.IO.Ports

''' <summary>
''' Kundedisplayet (to linjer tekst) på serieporten fra programinnstillingene. Init åpner porten
''' og sender displayets init-streng; Write skriver to linjer fra hjem-posisjonen.
''' </summary>
Public Class Display

    Private Shared mPort As SerialPort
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
            mPort = New SerialPort(Port, If(BaudRate > 0, BaudRate, 9600)) With {.Handshake = Handshake}
            mPort.Open()
            Dim init = HexToBytes(InitHex)
            If init.Length > 0 Then mPort.Write(init, 0, init.Length)
        Catch ex As Exception
            mPort = Nothing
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
        If mPort Is Nothing OrElse Not mPort.IsOpen Then Return
        Try
            If mHome.Length > 0 Then mPort.Write(mHome, 0, mHome.Length)
            mPort.Write(Fit(Line1).PadRight(mWidth) & Fit(Line2).PadRight(mWidth))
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
        If mPort IsNot Nothing Then
            Try
                mPort.Close()
            Catch ex As Exception
            End Try
            mPort = Nothing
        End If
    End Sub
End Class
