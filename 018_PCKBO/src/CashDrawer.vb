''' <summary>
''' Kasseskuffen. Den åpnes gjennom kvitteringsskriveren: koden i Setup.OpenCashDrawerHexString
''' sendes rått til Setup.CashPrinter (som innbetalingsbildet gjør). Uten kode er det ingen skuff:
''' Init svarer False med årsaken i InitMessage, og OpenDrawer åpner ingenting. En skuff på
''' skriveren melder ikke om den er åpen eller lukket.
''' </summary>
Public Class CashDrawer

    ''' <summary>
    ''' Meldes når skuffen åpnes.
    ''' </summary>
    Public Shared Event Opened()

    Private Shared mInitMessage As String = String.Empty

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
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Sann når skuffen melder om den er åpen eller lukket.
    ''' </summary>
    Public Shared ReadOnly Property ReportsOpenClosedState As Boolean
        Get
            Return False
        End Get
    End Property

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
        Return RawPrinterHelper.SendStringToPrinter(New Setup().CashPrinter, code)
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
