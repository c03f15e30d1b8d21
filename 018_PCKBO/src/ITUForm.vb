''' <summary>
''' Den delte dialogen mot integrert betalingsterminal (Navigation.SharedItuForm). Kalleren setter
''' Amount/PurchaseAmount og Operation, kaller ShowDialog og leser Result og de andre svarene.
''' Uten driver for terminalen, eller for en operasjon terminalen ikke kan, svarer dialogen NoContact
''' med årsaken i LastStatus (og i dialogen før den lukkes).
''' </summary>
Partial Public Class ITUForm
    Inherits Form

    ''' <summary>
    ''' Terminaldriverne som kan velges i programinnstillingene.
    ''' </summary>
    Public Enum ItuDriverEnun
        Nets
        Osko
        VerifoneOpi
        VerifoneCgi
        Elavon
        VerifoneNETS
        Pay80
        IngenikoPluto
        IngenikoTalk
        PAX
        Verifone
        VpaySIM
        Winpos
        BAXI
        Simulator
        DNT
        Heatland
    End Enum

    ''' <summary>
    ''' Protokollen mot terminalen (velges for PAX).
    ''' </summary>
    Public Enum ProtocolEnum
        Itu
        Connect2T
    End Enum

    Private mResult As ItuFormResultEnum
    Private mLastStatus As String = String.Empty
    Private mPrintText As String = String.Empty
    Private mMerchantReceipt As String = String.Empty
    Private mCardIssuer As Integer
    Private mInternalReference As String
    Private mExtra As Decimal
    Private mOptionalData As String
    Private mAccumulatorUpdate As Integer
    Private mVerificationMethod As ITUFormVerificationMethodEnum
    Private ReadOnly mStatusLabel As New Label With {.Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleCenter}

    Public Sub New()
        Text = "Bankterminal"
        StartPosition = FormStartPosition.CenterScreen
        ClientSize = New Drawing.Size(360, 120)
        Controls.Add(mStatusLabel)
    End Sub

    ''' <summary>
    ''' Beløpet som skal belastes (eller tas ut/annulleres).
    ''' </summary>
    Public Property Amount As Decimal

    ''' <summary>
    ''' Kjøpsbeløpet (uten kontantuttak).
    ''' </summary>
    Public Property PurchaseAmount As Decimal

    ''' <summary>
    ''' Det terminalen skal gjøre neste gang dialogen vises.
    ''' </summary>
    Public Property Operation As ItuFormOperationEnum

    Public ReadOnly Property Result As ItuFormResultEnum
        Get
            Return mResult
        End Get
    End Property

    ''' <summary>
    ''' Siste statusmelding fra terminalen (eller årsaken til at den ikke svarte).
    ''' </summary>
    Public ReadOnly Property LastStatus As String
        Get
            Return mLastStatus
        End Get
    End Property

    ''' <summary>
    ''' Kundens kvitteringstekst.
    ''' </summary>
    Public ReadOnly Property PrintText As String
        Get
            Return mPrintText
        End Get
    End Property

    ''' <summary>
    ''' Brukerstedets kvitteringstekst.
    ''' </summary>
    Public ReadOnly Property MerchantReceipt As String
        Get
            Return mMerchantReceipt
        End Get
    End Property

    ''' <summary>
    ''' Korttypen (betalingstypen betalingen bokføres på).
    ''' </summary>
    Public ReadOnly Property CardIssuer As Integer
        Get
            Return mCardIssuer
        End Get
    End Property

    Public ReadOnly Property InternalReference As String
        Get
            Return mInternalReference
        End Get
    End Property

    ''' <summary>
    ''' Tilleggsbeløp (tips) godkjent på terminalen.
    ''' </summary>
    Public ReadOnly Property Extra As Decimal
        Get
            Return mExtra
        End Get
    End Property

    Public ReadOnly Property OptionalData As String
        Get
            Return mOptionalData
        End Get
    End Property

    ''' <summary>
    ''' Terminalens akkumulatoroppdatering; verdier fra &amp;H30 betyr at transaksjonen ikke ble ført.
    ''' </summary>
    Public ReadOnly Property AccumulatorUpdate As Integer
        Get
            Return mAccumulatorUpdate
        End Get
    End Property

    Public ReadOnly Property VerificationMethod As ITUFormVerificationMethodEnum
        Get
            Return mVerificationMethod
        End Get
    End Property

    ''' <summary>
    ''' Skriver en kvitteringstekst fra terminalen på kasseskriveren.
    ''' </summary>
    Public Sub PrintReceipt(ByVal text As String)
        If String.IsNullOrEmpty(text) Then Return
        Using doc As New Drawing.Printing.PrintDocument, font As New Font("Courier New", 8)
            If Not String.IsNullOrEmpty(Setup.SharedCashPrinter) Then doc.PrinterSettings.PrinterName = Setup.SharedCashPrinter
            AddHandler doc.PrintPage, Sub(sender As Object, e As Drawing.Printing.PrintPageEventArgs) e.Graphics.DrawString(text, font, Brushes.Black, e.MarginBounds.Left, e.MarginBounds.Top)
            doc.Print()
        End Using
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        MyBase.OnLoad(e)
        ' Svarene fra forrige operasjon gjelder ikke lenger.
        mPrintText = String.Empty
        mMerchantReceipt = String.Empty
        mCardIssuer = 0
        mInternalReference = Nothing
        mExtra = 0
        mOptionalData = Nothing
        mAccumulatorUpdate = 0
        mVerificationMethod = ITUFormVerificationMethodEnum.Pin
        mResult = ItuFormResultEnum.NoContact
        If UsesConnect2T() Then
            If Not Controls.Contains(mDialogButtons) Then Controls.Add(mDialogButtons)
            RunConnect2T()
            Return
        End If
        If UsesBaxi() Then
            RunBaxi()
            Return
        End If
        If UsesPayPoint() Then
            RunPayPoint()
            Return
        End If
        EndWithStatus("Driver for bankterminal mangler: " & New Setup().ItuDriver.ToString & ".")
    End Sub

    ''' <summary>
    ''' Avslutter dialogen uten svar fra terminalen: årsaken står i dialogen en liten stund før den lukkes.
    ''' </summary>
    Private Sub EndWithStatus(ByVal status As String)
        mLastStatus = status
        mStatusLabel.Text = status
        Dim t As New Timer With {.Interval = 2500}
        AddHandler t.Tick, Sub()
                               t.Dispose()
                               DialogResult = DialogResult.Cancel
                           End Sub
        t.Start()
    End Sub

    ''' <summary>
    ''' Sann for operasjonene som belaster beløpet (Settlement er oppgjøret av en betaling; dagens
    ''' oppgjør er ZPrint).
    ''' </summary>
    Private Function IsPayment() As Boolean
        Return Operation = ItuFormOperationEnum.Purchase OrElse Operation = ItuFormOperationEnum.Settlement OrElse Operation = ItuFormOperationEnum.CashOutOperation
    End Function

    ''' <summary>
    ''' Kjøpsbeløpet i øre: ved kjøp er Amount utover PurchaseAmount tips; kontantuttak belaster hele beløpet.
    ''' </summary>
    Private Function PurchaseCents() As Integer
        Dim purchase = If(Operation <> ItuFormOperationEnum.CashOutOperation AndAlso PurchaseAmount > 0 AndAlso PurchaseAmount < Amount, PurchaseAmount, Amount)
        Return CInt(Math.Round(purchase * 100, MidpointRounding.AwayFromZero))
    End Function

    ''' <summary>
    ''' Tipset kalleren ba om; det er tipset som er betalt når terminalen ikke melder noe annet.
    ''' </summary>
    Private Function AskedExtra() As Decimal
        Return Amount - PurchaseCents() / 100D
    End Function
End Class

''' <summary>
''' Operasjonene ITUForm kan be terminalen om.
''' </summary>
Public Enum ItuFormOperationEnum
    Purchase
    CancelOperation
    CashOutOperation
    Settlement
    XPrint
    ZPrint
    PrintLastReceipt
    PrintLastTransactions
    CheckGiftCard
    PerformSetup
End Enum

''' <summary>
''' Utfallet av en operasjon. Navnene på samme verdi er de ulike kallernes navn på samme utfall.
''' </summary>
Public Enum ItuFormResultEnum
    Successful = 0
    ITUTransactionSuccessful = Successful
    Approved = Successful
    CreditApproved = Successful
    Done = Successful
    NotApproved = 1
    TransactionNotApproved = NotApproved
    NoContact = 2
    CouldNotConnect = NoContact
    HostReady = NoContact
End Enum

''' <summary>
''' Hvordan kortholderen bekreftet betalingen.
''' </summary>
Public Enum ITUFormVerificationMethodEnum
    Pin = 0
    Signatur = 1
    SignatureLine = Signatur
    SignatureRequired = Signatur
    BySignature = Signatur
    NoCvm = 2
End Enum

''' <summary>
''' Akkumulatoroppdatering fra terminalen; fra UpdateError og oppover er transaksjonen ikke ført.
''' </summary>
Public Enum ITUFormAccumulatorUpdateEnum
    Standard = &H20
    UpdateError = &H30
End Enum

''' <summary>
''' Samme verdier som ITUFormAccumulatorUpdateEnum, under navnene en del kallere bruker.
''' </summary>
Public Enum ItuAccumulatorUpdateEnum
    Standard = &H20
    TvAccessFailed = &H30
End Enum
