Imports System.IO.Ports

''' <summary>
''' Vekten ved kassen på en serieport (eller over TCP når porten er "vert:port", som
''' bankterminalens ITUComPort). StartRead sender kommandoen (med SendSuffix), leser svaret
''' fram til ReceiveTerminator, tar ut Length tegn fra StartPos (0 = første), bytter desimaltegnet
''' og ganger med Factor. En avlesning over minstevekten svares med WeightRead; ellers spørres det
''' på nytt opp til ReadRetries ganger. Uten åpen vekt, eller når ingen avlesning lykkes, er svaret
''' at ingen vekt ble lest (brukeren taster den inn). Svaret kommer på tråden som kalte StartRead.
''' </summary>
Public Class Weight

    Public Class WeightReadEventArgs
        Inherits EventArgs

        Public Sub New(ByVal valueRead As Boolean, ByVal value As Decimal)
            Me.ValueRead = valueRead
            Me.Value = value
        End Sub

        ''' <summary>
        ''' Sann når vekten ga en avlesning.
        ''' </summary>
        Public ReadOnly Property ValueRead As Boolean
        Public ReadOnly Property Value As Decimal
    End Class

    Public Shared Event WeightRead(ByVal e As WeightReadEventArgs)

    Private Shared mPort As SerialPort
    Private Shared mTcp As Net.Sockets.TcpClient
    Private Shared mStream As IO.Stream
    Private Shared mMinValue As Decimal
    Private Shared mStartPos As Integer
    Private Shared mLength As Integer
    Private Shared mDecimalSeparator As String
    Private Shared mCommand As String
    Private Shared mFactor As Decimal
    Private Shared mTerminator As String
    Private Shared mReadRetries As Integer
    Private Shared mReadNo As Integer

    Public Shared ReadOnly Property IsOpen As Boolean
        Get
            Return mStream IsNot Nothing
        End Get
    End Property

    ''' <summary>
    ''' Åpner vekten på serieporten med innstillingene fra programinnstillingene. Kommando, suffiks
    ''' og terminator kan ha kontrolltegn skrevet som \r, \n og \x02. Går porten ikke å åpne, er
    ''' vekten ikke åpen.
    ''' </summary>
    Public Shared Sub Init(ByVal port As String, ByVal baudRate As Integer, ByVal parity As Integer, ByVal bits As Integer,
                           ByVal stopBits As Integer, ByVal handShake As Integer, ByVal minValue As Decimal, ByVal startPos As Integer,
                           ByVal length As Integer, ByVal decimalSeparator As String, ByVal command As String, ByVal factor As Decimal,
                           ByVal sendSuffix As String, ByVal receiveTerminator As String, ByVal readTimeout As Integer, ByVal readRetries As Integer)
        close()
        mMinValue = minValue
        mStartPos = startPos
        mLength = length
        mDecimalSeparator = If(decimalSeparator, String.Empty)
        mCommand = Unescape(command) & Unescape(sendSuffix)
        mFactor = If(factor = 0, 1D, factor)
        mTerminator = Unescape(receiveTerminator)
        If mTerminator = String.Empty Then mTerminator = vbCr
        mReadRetries = readRetries
        Try
            Dim address = If(port, String.Empty).Split(":"c)
            If address.Length = 2 Then
                mTcp = New Net.Sockets.TcpClient(address(0), CInt(address(1)))
                mStream = mTcp.GetStream
            Else
                mPort = New SerialPort(port, baudRate, CType(parity, Parity), bits, CType(stopBits, StopBits)) With {.Handshake = CType(handShake, Handshake)}
                mPort.Open()
                mStream = mPort.BaseStream
            End If
            mStream.ReadTimeout = If(readTimeout > 0, readTimeout, Threading.Timeout.Infinite)
        Catch ex As Exception
            close()
        End Try
    End Sub

    Public Shared Sub close()
        If mPort IsNot Nothing Then mPort.Close()
        If mTcp IsNot Nothing Then mTcp.Close()
        mPort = Nothing
        mTcp = Nothing
        mStream = Nothing
    End Sub

    ''' <summary>
    ''' Ber om en avlesning over minWeight; svaret kommer som WeightRead.
    ''' </summary>
    Public Shared Sub StartRead(ByVal minWeight As Decimal)
        If Not IsOpen Then
            RaiseEvent WeightRead(New WeightReadEventArgs(False, 0))
            Return
        End If
        Dim readNo = Threading.Interlocked.Increment(mReadNo)
        Dim context = If(Threading.SynchronizationContext.Current, New Threading.SynchronizationContext)
        Dim post As Action(Of Action) = Sub(a) context.Post(Sub() a(), Nothing)
        ' Monos WindowsFormsSynchronizationContext sender til tråden som laget den første av dem, ikke til
        ' denne (kassen går i egen tråd); en kontroll laget her sender svaret hit.
        If TypeOf context Is WindowsFormsSynchronizationContext Then
            Dim here As New Control
            here.CreateControl()
            post = Sub(a) here.BeginInvoke(New MethodInvoker(Sub()
                                                                 here.Dispose()
                                                                 a()
                                                             End Sub))
        End If
        Dim stream = mStream
        Dim serial = mPort
        Threading.Tasks.Task.Run(
            Sub()
                Dim e As New WeightReadEventArgs(False, 0)
                For i = 0 To Math.Max(mReadRetries, 0)
                    If readNo <> mReadNo Then Exit For
                    Dim value As Decimal
                    Try
                        value = Parse(Ask(stream, serial))
                    Catch ex As Exception
                        Continue For
                    End Try
                    If value > minWeight AndAlso value >= mMinValue Then
                        e = New WeightReadEventArgs(True, value)
                        Exit For
                    End If
                Next
                post(Sub()
                         If readNo = mReadNo Then RaiseEvent WeightRead(e)
                     End Sub)
            End Sub)
    End Sub

    ''' <summary>
    ''' Avbryter avlesningen; et svar som kommer senere, meldes ikke.
    ''' </summary>
    Public Shared Sub CancelRead()
        Threading.Interlocked.Increment(mReadNo)
    End Sub

    ''' <summary>
    ''' Sender kommandoen og leser svaret fram til terminatoren (uten den).
    ''' </summary>
    Private Shared Function Ask(ByVal stream As IO.Stream, ByVal serial As SerialPort) As String
        Dim latin1 = Text.Encoding.GetEncoding(28591)
        If serial IsNot Nothing Then
            serial.DiscardInBuffer()
        Else
            Dim ns = DirectCast(stream, Net.Sockets.NetworkStream)
            Dim junk(255) As Byte
            While ns.DataAvailable
                ns.Read(junk, 0, junk.Length)
            End While
        End If
        If mCommand <> String.Empty Then
            Dim cmd = latin1.GetBytes(mCommand)
            stream.Write(cmd, 0, cmd.Length)
        End If
        Dim answer As New Text.StringBuilder
        Do
            Dim b = stream.ReadByte()
            If b < 0 Then Throw New IO.EndOfStreamException
            answer.Append(ChrW(b))
        Loop Until answer.Length >= mTerminator.Length AndAlso answer.ToString(answer.Length - mTerminator.Length, mTerminator.Length) = mTerminator
        Return answer.ToString(0, answer.Length - mTerminator.Length)
    End Function

    ''' <summary>
    ''' Vekten i svaret fra vekten; et svar uten tall kaster FormatException.
    ''' </summary>
    Friend Shared Function Parse(ByVal answer As String) As Decimal
        Dim s = answer.Trim(ControlChars.Lf, ControlChars.Cr, " "c)
        If mStartPos > 0 Then s = If(mStartPos < s.Length, s.Substring(mStartPos), String.Empty)
        If mLength > 0 AndAlso mLength < s.Length Then s = s.Substring(0, mLength)
        s = s.Trim
        If mDecimalSeparator <> String.Empty Then s = s.Replace(mDecimalSeparator, ".")
        Return Decimal.Parse(s, Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture) * mFactor
    End Function

    Private Shared Function Unescape(ByVal value As String) As String
        Return If(String.IsNullOrEmpty(value), String.Empty, Text.RegularExpressions.Regex.Unescape(value))
    End Function
End Class
