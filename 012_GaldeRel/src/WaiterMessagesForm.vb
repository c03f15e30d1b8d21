Imports GARSATOR
Imports GARSATOR.FieldValidation
Imports PELLANOR

''' <summary>
''' Separate field comment per field; the TCP listener is created on load and stopped when the form
''' closes.
''' </summary>
Public Class WaiterMessagesForm

    ''' <summary>
    ''' Bound to any local address on port 0, so the operating system picks a free port; the load
    ''' handler reads that port back and broadcasts it so a server can connect in.
    ''' </summary>
    Private TcpListener As Net.Sockets.TcpListener
    ''' <summary>
    ''' Stays Nothing until the accept callback receives an announcement, and both buttons refuse to
    ''' connect until it is set; the address comes from the connecting socket and the port from the
    ''' announcement text.
    ''' </summary>
    Private mPCKHost As Net.IPEndPoint
    Private mKey As Int32

    ''' <summary>
    ''' Bound to the grid, sent by Button2 and replaced whole when ReceiveMessages deserializes a
    ''' new list, so the grid must be rebound after each replacement.
    ''' </summary>
    Private mMessages As New System.ComponentModel.BindingList(Of Message)

    Public Class Message
        Public Sub New()
            ' The default ID is the number of whole seconds since a fixed reference date, so items
            ' created in different seconds get different IDs, while two made within the same
            ' second share one.
            Me.ID = CInt((Now - New DateTime(2014, 5, 1)).TotalSeconds)
            Me.Message = String.Empty
        End Sub
        Private _ID As Integer
        Property ID() As Integer
            Get
                Return Me._ID
            End Get
            Set(ByVal value As Integer)
                Me._ID = value
            End Set
        End Property
        Private _Message As String
        Property Message() As String
            Get
                Return Me._Message
            End Get
            Set(ByVal value As String)
                Me._Message = value
            End Set
        End Property
    End Class


    Private Sub WaiterMessagesForm_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Stopping the listener makes a pending EndAcceptTcpClient throw, which the accept
        ' callback catches and leaves quietly.
        TcpListener.Stop()
    End Sub

    Private Sub WaiterMessagesForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Port 0 here means the real port is only known after Start, via LocalEndpoint.
        TcpListener = New Net.Sockets.TcpListener(New Net.IPEndPoint(Net.IPAddress.Any, 0))
        TcpListener.Start()
        ' Only one accept is started here, and the listener object is passed as state so the
        ' callback can end the accept on it.
        TcpListener.BeginAcceptTcpClient(New AsyncCallback(AddressOf DoAcceptTcpClientCallback), TcpListener)

        Dim client As New Net.Sockets.UdpClient
        ' The announcement has the form Waiter[Port=N]END, for example Waiter[Port=51234]END, sent
        ' as UTF-8 to the limited broadcast address on UDP port 44742.
        Dim aSendBuffer = System.Text.Encoding.UTF8.GetBytes(String.Format("Waiter[Port={0}]END", DirectCast(TcpListener.LocalEndpoint, Net.IPEndPoint).Port))
        client.Send(aSendBuffer, aSendBuffer.Length, "255.255.255.255", 44742)
        client.Close()
        DataGridViewRemap1.AutoGenerateColumns = False
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If mPCKHost IsNot Nothing Then
            Dim TCPClient As New Net.Sockets.TcpClient
            Try
            TCPClient.Connect(mPCKHost)
            ' Requests the message list with application 1 and command 112, with an empty payload,
            ' key 0 and frame 0.
            WriteToTCP(New System.IO.MemoryStream, TCPClient.GetStream, 1, 112, 0, 0, 0)

            Using netStream As Net.Sockets.NetworkStream = TCPClient.GetStream
                If netStream.CanRead Then
                    Dim aInHeaderBytes(18) As Byte
                    netStream.ReadTimeout = 10000
                    Dim bytesRead As Int32 = 0
                    Dim temp As Int32 = 0
                    Dim TotLength As Int32 = 19
                    Dim Taken As DateTime = Now()
                    ' Reads until all 19 header bytes are in; a Read that returns 0 (peer closed)
                    ' adds nothing, so the loop spins until the 10-second check gives up, while a
                    ' blocking read longer than ReadTimeout throws into the outer Catch.
                    While (bytesRead < TotLength)
                        temp = netStream.Read(aInHeaderBytes, bytesRead, TotLength - bytesRead)
                        bytesRead += temp
                        If Now() > Taken.AddSeconds(10) Then
                            netStream.Close()
                            TCPClient.Close()
                            Exit Sub
                        End If
                    End While
                    ' Multi-byte header fields are little-endian on the wire, so on a big-endian
                    ' machine each 4-byte field is flipped before BitConverter reads it.
                    If Not BitConverter.IsLittleEndian Then
                        Array.Reverse(aInHeaderBytes, 0, 4)
                        Array.Reverse(aInHeaderBytes, 7, 4)
                        Array.Reverse(aInHeaderBytes, 11, 4)
                        Array.Reverse(aInHeaderBytes, 15, 4)
                    End If
                    ' The first four bytes together must equal this fixed value or the reply is
                    ' ignored without any message to the user.
                    If BitConverter.ToInt32(aInHeaderBytes, 0) = &H24B4350 Then
                        If aInHeaderBytes(4) <> 1 Then
                            netStream.Close()
                            TCPClient.Close()
                            Exit Sub
                        End If
                        ' Array.BinarySearch needs a sorted array, which this literal is; a
                        ' negative result means the command byte is not one this reply may carry.
                        If Array.BinarySearch(New Byte() {100, 110, 111, 112}, aInHeaderBytes(5)) < 0 Then
                            netStream.Close()
                            TCPClient.Close()
                            Exit Sub
                        End If
                        'Get key and frameid
                        Dim aKey = BitConverter.ToInt32(aInHeaderBytes, 7)
                        Dim aFrameId = BitConverter.ToInt32(aInHeaderBytes, 11)
                        'Get data
                        TotLength = BitConverter.ToInt32(aInHeaderBytes, 15)
                        ' Bytes 15 to 18 give the payload length; ReadPayload returns Nothing for
                        ' a negative length or a 10-second stall, and the Finally still closes the
                        ' client.
                        Dim aOutByteArray As Byte() = ReadPayload(netStream, TotLength)
                        If aOutByteArray Is Nothing Then
                            netStream.Close()
                            Exit Sub
                        End If
                        Dim aData As String = System.Text.Encoding.UTF8.GetString(aOutByteArray)

                        ' Only a reply with command 112 carries the message list; other accepted
                        ' commands are read and then dropped.
                        If aInHeaderBytes(5) = 112 Then
                            ReceiveMessages(aData)
                        End If
                    End If
                End If
                netStream.Close()
            End Using
            Catch ex As Exception
                MessageBox.Show(ex.Message)
            Finally
                TCPClient.Close()
            End Try
        Else
            MessageBox.Show("Ingen PCK Terminal server funnet")
        End If
    End Sub

    Private Sub ReceiveMessages(DataString As String)
        Try
            Dim aNamespaces = New System.Xml.Serialization.XmlSerializerNamespaces(New Xml.XmlQualifiedName() {Xml.XmlQualifiedName.Empty})
            ' The serializer is built for BindingList(Of Message), so the XML must have that
            ' list's root element or Deserialize throws and the catch shows its text.
            Dim aSerializer As New Xml.Serialization.XmlSerializer(mMessages.GetType)

            Dim aConfig As System.IO.StringReader = New System.IO.StringReader(DataString)
            ' The deserialized list replaces the field rather than filling the old one, so the
            ' grid's data source is reassigned on the next line.
            mMessages = aSerializer.Deserialize(aConfig)
            DataGridViewRemap1.DataSource = mMessages
            ' Sending is enabled only after a list has been received at least once.
            Button2.Enabled = True

        Catch ex As Exception
            MessageBox.Show(ex.Message)

        End Try
    End Sub

    Private Sub DoAcceptTcpClientCallback(ByVal ar As IAsyncResult)
        Dim tcpClient As Net.Sockets.TcpClient
        Try
            ' Throws once the listener has been stopped, for example when the form closes, and the
            ' callback then returns without touching the client.
            tcpClient = DirectCast(ar.AsyncState, Net.Sockets.TcpListener).EndAcceptTcpClient(ar)
        Catch ex As Exception
            Exit Sub
        End Try
        Try
            Using netStream As Net.Sockets.NetworkStream = tcpClient.GetStream
                If netStream.CanRead Then
                    Dim aInHeaderBytes(18) As Byte
                    netStream.ReadTimeout = 10000
                    Dim bytesRead As Int32 = 0
                    Dim temp As Int32 = 0
                    Dim TotLength As Int32 = 19
                    Dim Taken As DateTime = Now()
                    While (bytesRead < TotLength)
                        temp = netStream.Read(aInHeaderBytes, bytesRead, TotLength - bytesRead)
                        bytesRead += temp
                        If Now() > Taken.AddSeconds(10) Then
                            netStream.Close()
                            tcpClient.Close()
                            Exit Sub
                        End If
                    End While
                    If Not BitConverter.IsLittleEndian Then
                        Array.Reverse(aInHeaderBytes, 0, 4)
                        Array.Reverse(aInHeaderBytes, 7, 4)
                        Array.Reverse(aInHeaderBytes, 11, 4)
                        Array.Reverse(aInHeaderBytes, 15, 4)
                    End If
                    If BitConverter.ToInt32(aInHeaderBytes, 0) = &H24B4350 Then
                        If aInHeaderBytes(4) <> 1 Then
                            netStream.Close()
                            tcpClient.Close()
                            Exit Sub
                        End If
                        ' Command 112 is missing from this set, so incoming connections may only
                        ' carry commands 100, 110 or 111.
                        If Array.BinarySearch(New Byte() {100, 110, 111}, aInHeaderBytes(5)) < 0 Then
                            netStream.Close()
                            tcpClient.Close()
                            Exit Sub
                        End If
                        'Get key and frameid
                        Dim aKey = BitConverter.ToInt32(aInHeaderBytes, 7)
                        Dim aFrameId = BitConverter.ToInt32(aInHeaderBytes, 11)
                        'Get data
                        TotLength = BitConverter.ToInt32(aInHeaderBytes, 15)
                        Dim aOutByteArray As Byte() = ReadPayload(netStream, TotLength)
                        If aOutByteArray Is Nothing Then
                            netStream.Close()
                            Exit Sub
                        End If
                        Dim aData As String = System.Text.Encoding.UTF8.GetString(aOutByteArray)

                        ' Command 100 is an announcement from a server that wants this client to
                        ' connect back.
                        If aInHeaderBytes(5) = 100 Then
                            'someone wants to talk to me
                            If aData.StartsWith("Waiter") Then
                                Dim aPort As Int32
                                ' Skips the 12 characters before the digits and takes everything
                                ' up to the first closing bracket; for Waiter[Port=5123]END,
                                ' IndexOf returns 16 and Substring(12, 4) gives 5123, while text
                                ' with no bracket throws and is swallowed by the empty Catch.
                                If Int32.TryParse(aData.Substring(12, aData.IndexOf("]") - 12), aPort) Then
                                    ' Keeps the sender's address but overwrites its port with the
                                    ' announced one, since the connecting socket's own port is not
                                    ' the server's listening port.
                                    mPCKHost = CType(tcpClient.Client.RemoteEndPoint, System.Net.IPEndPoint)
                                    mPCKHost.Port = aPort
                                End If
                            End If
                        End If

                    End If
                End If
                netStream.Close()
            End Using
        Catch ex As Exception

        Finally
            ' Runs on every path after a successful accept, including the early exits and the
            ' swallowed exceptions.
            tcpClient.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Builds the 19-byte header: bytes 0 to 2 are the letters P, C and K, byte 3 the frame count,
    ''' 4 the application, 5 the command, 6 the result, then key, frame id and payload length as
    ''' little-endian Int32 at offsets 7, 11 and 15.
    ''' </summary>
    Private Sub WriteToTCP(ByVal stream As IO.MemoryStream, ByVal netStream As Net.Sockets.NetworkStream,
                           ByVal application As Byte, ByVal command As Byte,
                           ByVal result As Byte, ByVal key As Int32, ByVal FrameId As Int32)

        Dim aHeaderBytes(18) As Byte
        aHeaderBytes(0) = Asc("P")
        aHeaderBytes(1) = Asc("C")
        aHeaderBytes(2) = Asc("K")
        aHeaderBytes(3) = 1 'Number of frames, now always 1
        aHeaderBytes(4) = application
        aHeaderBytes(5) = command
        aHeaderBytes(6) = result 'Svar
        Array.Copy(BitConverter.GetBytes(key), 0, aHeaderBytes, 7, 4) 'Crypt key
        If Not BitConverter.IsLittleEndian Then Array.Reverse(aHeaderBytes, 7, 4)
        Array.Copy(BitConverter.GetBytes(FrameId), 0, aHeaderBytes, 11, 4) 'Frame nr
        If Not BitConverter.IsLittleEndian Then Array.Reverse(aHeaderBytes, 11, 4)
        ' The length comes from the whole memory stream, and ToArray below also ignores Position,
        ' so the stream does not have to be rewound after writing to it.
        Array.Copy(BitConverter.GetBytes(CInt(stream.Length)), 0, aHeaderBytes, 15, 4)
        If Not BitConverter.IsLittleEndian Then Array.Reverse(aHeaderBytes, 15, 4)
        netStream.Write(aHeaderBytes, 0, 19)
        netStream.Write(stream.ToArray, 0, CInt(stream.Length))
    End Sub

    Private Function ReadPayload(ByVal netStream As Net.Sockets.NetworkStream, ByVal length As Int32) As Byte()
        If length < 0 Then Return Nothing
        ' The buffer holds at most 81920 bytes; a length of 0 gives an empty buffer, the loop
        ' never runs, and an empty array is returned.
        Dim aBuffer(Math.Min(length, 81920) - 1) As Byte
        Using aPayload As New IO.MemoryStream
            Dim Taken As DateTime = Now()
            While aPayload.Length < length
                ' Never asks for more than is still missing; for a length of 200000 the reads
                ' request 81920, 81920 and then 36160 bytes.
                Dim temp As Int32 = netStream.Read(aBuffer, 0, CInt(Math.Min(CLng(aBuffer.Length), length - aPayload.Length)))
                aPayload.Write(aBuffer, 0, temp)
                ' A Read that returns 0 keeps the loop going until this 10-second limit returns
                ' Nothing.
                If Now() > Taken.AddSeconds(10) Then Return Nothing
            End While
            Return aPayload.ToArray()
        End Using
    End Function

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        If mPCKHost IsNot Nothing Then
            Dim TCPClient As New Net.Sockets.TcpClient
            Try
            TCPClient.Connect(mPCKHost)
            ' An empty qualified name drops the default xsi and xsd namespace declarations from
            ' the root element.
            Dim aNamespaces = New System.Xml.Serialization.XmlSerializerNamespaces(New Xml.XmlQualifiedName() {Xml.XmlQualifiedName.Empty})


            Dim xmlSerializer As New Xml.Serialization.XmlSerializer(mMessages.GetType)
            Dim mw As New System.IO.MemoryStream
            xmlSerializer.Serialize(mw, mMessages, aNamespaces)
            Try
                ' Sends the current list with command 113; if the write fails the connection is
                ' closed and the user is told nothing.
                WriteToTCP(mw, TCPClient.GetStream, 1, 113, 0, 0, 0)
            Catch ex As Exception
                TCPClient.Close()
                Return
            End Try

            Using netStream As Net.Sockets.NetworkStream = TCPClient.GetStream
                If netStream.CanRead Then
                    Dim aInHeaderBytes(18) As Byte
                    netStream.ReadTimeout = 10000
                    Dim bytesRead As Int32 = 0
                    Dim temp As Int32 = 0
                    Dim TotLength As Int32 = 19
                    Dim Taken As DateTime = Now()
                    While (bytesRead < TotLength)
                        temp = netStream.Read(aInHeaderBytes, bytesRead, TotLength - bytesRead)
                        bytesRead += temp
                        If Now() > Taken.AddSeconds(10) Then
                            netStream.Close()
                            TCPClient.Close()
                            Exit Sub
                        End If
                    End While
                    If Not BitConverter.IsLittleEndian Then
                        Array.Reverse(aInHeaderBytes, 0, 4)
                        Array.Reverse(aInHeaderBytes, 7, 4)
                        Array.Reverse(aInHeaderBytes, 11, 4)
                        Array.Reverse(aInHeaderBytes, 15, 4)
                    End If
                    If BitConverter.ToInt32(aInHeaderBytes, 0) = &H24B4350 Then
                        If aInHeaderBytes(4) <> 1 Then
                            netStream.Close()
                            TCPClient.Close()
                            Exit Sub
                        End If
                        ' A wider set than in the other readers, since the reply to a send is
                        ' expected to carry command 113.
                        If Array.BinarySearch(New Byte() {100, 110, 111, 112, 113}, aInHeaderBytes(5)) < 0 Then
                            netStream.Close()
                            TCPClient.Close()
                            Exit Sub
                        End If
                        'Get key and frameid
                        Dim aKey = BitConverter.ToInt32(aInHeaderBytes, 7)
                        Dim aFrameId = BitConverter.ToInt32(aInHeaderBytes, 11)
                        'Get data
                        TotLength = BitConverter.ToInt32(aInHeaderBytes, 15)
                        Dim aOutByteArray As Byte() = ReadPayload(netStream, TotLength)
                        If aOutByteArray Is Nothing Then
                            netStream.Close()
                            Exit Sub
                        End If
                        Dim aData As String = System.Text.Encoding.UTF8.GetString(aOutByteArray)

                        ' A 113 reply with result 0 counts as success and shows nothing; any other
                        ' result, or any other accepted command, shows the payload text to the
                        ' user.
                        Select Case aInHeaderBytes(5)
                            Case 113
                                Select Case aInHeaderBytes(6)
                                    Case Is = 0
                                    Case Else
                                        MessageBox.Show(aData)
                                End Select
                            Case Else
                                MessageBox.Show(aData)
                        End Select

                    End If
                End If
                netStream.Close()
            End Using
            Catch ex As Exception
                MessageBox.Show(ex.Message)
            Finally
                TCPClient.Close()
            End Try
        Else
            MessageBox.Show("Ingen PCK Terminal server funnet")
        End If
    End Sub
End Class
