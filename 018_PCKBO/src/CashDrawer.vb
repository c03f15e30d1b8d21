''' <summary>
''' Kasseskuffen. Den åpnes gjennom kvitteringsskriveren: koden i Setup.OpenCashDrawerHexString
''' sendes rått til Setup.CashPrinter (som innbetalingsbildet gjør). Uten kode er det ingen skuff:
''' Init svarer False med årsaken i InitMessage, og OpenDrawer åpner ingenting. En skuff på
''' skriveren melder ikke om den er åpen eller lukket; en skuff som gjør det (som POS for .NET sin
''' CashDrawer), nås på adressen i innstillingen CashDrawerPort ("vert:port"): den får koden og
''' melder "OPEN" eller "CLOSED" på en linje når den kobles til og hver gang den åpnes eller lukkes.
''' </summary>
Public Class CashDrawer

    ''' <summary>
    ''' Meldes når skuffen åpnes.
    ''' </summary>
    Public Shared Event Opened()

    Private Shared mInitMessage As String = String.Empty
    Private Shared mTcp As Net.Sockets.TcpClient
    Private Shared mIsOpen As Boolean

    Public Shared ReadOnly Property InitMessage As String
        Get
            Return mInitMessage
        End Get
    End Property

    ''' <summary>
    ''' Sann når skuffen er startet.
    ''' </summary>
    Public Shared ReadOnly Property IsActive As Boolean
        Get
            Return OpenCode() <> String.Empty
        End Get
    End Property

    Public Shared ReadOnly Property IsOpen As Boolean
        Get
            Return mIsOpen
        End Get
    End Property

    ''' <summary>
    ''' Sann når skuffen melder om den er åpen eller lukket: den på CashDrawerPort svarer.
    ''' </summary>
    Public Shared ReadOnly Property ReportsOpenClosedState As Boolean
        Get
            If mTcp Is Nothing Then Connect()
            Return mTcp IsNot Nothing
        End Get
    End Property

    ''' <summary>
    ''' Kobler til skuffen på CashDrawerPort og venter på at den melder sin tilstand; meldingene
    ''' leses videre på en egen tråd, og Opened meldes når skuffen går fra lukket til åpen.
    ''' </summary>
    Private Shared Sub Connect()
        Dim tcp As Net.Sockets.TcpClient
        Dim reader As IO.StreamReader
        Try
            Dim address = Settings.Default.CashDrawerPort.Split(":"c)
            tcp = New Net.Sockets.TcpClient(address(0), CInt(address(1))) With {.ReceiveTimeout = 5000}
            reader = New IO.StreamReader(tcp.GetStream, Text.Encoding.ASCII)
            mIsOpen = (reader.ReadLine = "OPEN")
            tcp.ReceiveTimeout = 0
        Catch ex As Exception
            Return
        End Try
        mTcp = tcp
        Dim t As New Threading.Thread(
            Sub()
                Try
                    Do
                        Dim state = reader.ReadLine
                        If state Is Nothing Then Exit Do
                        Dim wasOpen = mIsOpen
                        mIsOpen = (state = "OPEN")
                        ' Den som tar imot Opened, venter gjerne til skuffen er lukket: meldingen går på en annen tråd.
                        If mIsOpen AndAlso Not wasOpen Then Threading.ThreadPool.QueueUserWorkItem(Sub() RaiseEvent Opened())
                    Loop
                Catch ex As Exception
                End Try
                tcp.Close()
                If mTcp Is tcp Then
                    mTcp = Nothing
                    mIsOpen = False
                End If
            End Sub) With {.IsBackground = True}
        t.Start()
    End Sub

    Public Shared Function Init() As Boolean
        If IsActive Then Return True
        mInitMessage = "Ingen kasseskuff er satt opp (kode for å åpne kasseskuff mangler i programinnstillingene)."
        Return False
    End Function

    ''' <summary>
    ''' Åpner skuffen; sann når den ble åpnet.
    ''' </summary>
    Public Shared Function OpenDrawer() As Boolean
        Dim code = OpenCode()
        If code = String.Empty Then Return False
        Dim tcp = mTcp
        If tcp Is Nothing Then Return RawPrinterHelper.SendStringToPrinter(New Setup().CashPrinter, code)
        Try
            Dim bytes = Text.Encoding.GetEncoding(28591).GetBytes(code)
            tcp.GetStream.Write(bytes, 0, bytes.Length)
        Catch ex As Exception
            Return False
        End Try
        ' Skuffen melder at den er åpnet.
        For i = 1 To 20
            If mIsOpen Then Exit For
            Threading.Thread.Sleep(100)
        Next
        Return mIsOpen
    End Function

    ''' <summary>
    ''' Koden som åpner skuffen, fra hex-strengen i programinnstillingene (to siffer per tegn).
    ''' </summary>
    Private Shared Function OpenCode() As String
        Dim hex = New Setup().OpenCashDrawerHexString
        Dim s As String = String.Empty
        For i As Integer = 1 To Len(hex) - 1 Step 2
            s &= Chr(System.Convert.ToInt32(Mid(hex, i, 2), 16))
        Next
        Return s
    End Function

    ''' <summary>
    ''' Venter til skuffen er lukket.
    ''' </summary>
    Public Shared Sub WaitForDrawerClose()
        While IsOpen
            Threading.Thread.Sleep(200)
        End While
    End Sub
End Class
