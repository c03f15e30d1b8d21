Imports System.Net
Imports System.Net.Sockets

Namespace Global.PELLANOR

    ''' <summary>
    ''' Status of an item that can be active, passive or blocked. Stored as the item's status column
    ''' (lists load with "status=0" for the active ones).
    ''' </summary>
    <ComponentModel.TypeConverter(GetType(LocalizedEnumConverter))>
    Public Enum ActivePassivEnum
        Active = 0
        Passive = 1
        Blocked = 2
        ''' <summary>Same as Blocked (sperret).</summary>
        Locked = 2
    End Enum

    ''' <summary>
    ''' Marks a class whose objects have a status (ActivePassivEnum). SmartSearch, TouchSearch and
    ''' DataGridViewMaker offer a status choice for such lists.
    ''' </summary>
    Public Interface IActivePassive
    End Interface

    ''' <summary>
    ''' As IActivePassive, with the status values taken from TEnum instead of ActivePassivEnum.
    ''' </summary>
    Public Interface IActivePassive(Of TEnum)
    End Interface

    ''' <summary>
    ''' Simple SNTP client (RFC 4330): asks a time server and tells how far the local clock is off.
    ''' </summary>
    Public Class SNTPClient
        Private ReadOnly mHost As String
        Private mLocalClockOffset As Double

        Public Property Port As Integer = 123
        Public Property TimeoutMs As Integer = 3000

        Public Sub New(ByVal host As String)
            mHost = host
        End Sub

        ''' <summary>Local clock offset in milliseconds (server time minus local time).</summary>
        Public ReadOnly Property LocalClockOffset As Double
            Get
                Return mLocalClockOffset
            End Get
        End Property

        ''' <summary>Asks the server. False when it can't be reached or answers nonsense.</summary>
        Public Function Connect() As Boolean
            Try
                Using udp As New UdpClient()
                    udp.Client.ReceiveTimeout = TimeoutMs
                    udp.Connect(mHost, Port)
                    Dim req(47) As Byte
                    req(0) = &H1B ' LI 0, version 3, mode 3 (client)
                    Dim t1 As Date = Date.UtcNow
                    WriteTimestamp(req, 40, t1)
                    udp.Send(req, req.Length)
                    Dim remote As IPEndPoint = Nothing
                    Dim ans() As Byte = udp.Receive(remote)
                    Dim t4 As Date = Date.UtcNow
                    If ans.Length < 48 OrElse (ans(0) And 7) <> 4 Then Return False
                    Dim t2 As Date = ReadTimestamp(ans, 32)
                    Dim t3 As Date = ReadTimestamp(ans, 40)
                    mLocalClockOffset = ((t2 - t1).TotalMilliseconds + (t3 - t4).TotalMilliseconds) / 2
                    Return True
                End Using
            Catch ex As Exception
                Return False
            End Try
        End Function

        Private Shared ReadOnly Epoch As New Date(1900, 1, 1, 0, 0, 0, DateTimeKind.Utc)

        Private Shared Function ReadTimestamp(ByVal b() As Byte, ByVal offset As Integer) As Date
            Dim secs As ULong = 0, frac As ULong = 0
            For i As Integer = 0 To 3
                secs = (secs << 8) Or b(offset + i)
                frac = (frac << 8) Or b(offset + 4 + i)
            Next
            Return Epoch.AddMilliseconds(secs * 1000.0 + frac * 1000.0 / 4294967296.0)
        End Function

        Private Shared Sub WriteTimestamp(ByVal b() As Byte, ByVal offset As Integer, ByVal d As Date)
            Dim ms As Double = (d - Epoch).TotalMilliseconds
            Dim secs As ULong = CULng(Math.Floor(ms / 1000))
            Dim frac As ULong = CULng((ms - secs * 1000.0) * 4294967296.0 / 1000.0)
            For i As Integer = 3 To 0 Step -1
                b(offset + i) = CByte(secs And &HFF) : secs >>= 8
                b(offset + 4 + i) = CByte(frac And &HFF) : frac >>= 8
            Next
        End Sub
    End Class

End Namespace
