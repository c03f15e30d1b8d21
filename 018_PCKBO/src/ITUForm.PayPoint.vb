''' <summary>
''' Driveren for Verifone-terminalen (ItuDriverEnun.Verifone) gjennom PayPoint-serveren (COM-klassen i
''' PAYPOINTAPILib), laget med CreateObject og koblet sent. Terminalen står på serieporten ITUComPort
''' med ITUBaudRate. Forespørselen kjøres i bakgrunnen: OnStatus melder forløpet (2 godkjent,
''' 3 avvist, 4 avbrutt) og OnReturn avslutter den. Betalinger er transaksjonstype 0; X- og Z-rapport er
''' administrasjonskode 1 og 2 (valgt, som BAXI-kontrollens).
''' </summary>
Partial Class ITUForm

    ''' <summary>
    ''' The server object is created on the first run and then reused. It is stored only after open
    ''' succeeds.
    ''' </summary>
    Private mPayPoint As Object
    ''' <summary>
    ''' This holds the last OnStatus code. It is reset to 0 before each request, so a status from a
    ''' previous run is not read as this one's.
    ''' </summary>
    Private mPayPointStatus As Short

    ''' <summary>
    ''' Sann når oppsettet velger Verifone-terminalen.
    ''' </summary>
    Private Shared Function UsesPayPoint() As Boolean
        Dim s As New Setup
        Return s.ITUInUse AndAlso s.ItuDriver = ItuDriverEnun.Verifone
    End Function

    Private Sub RunPayPoint()
        ' Only payments, XPrint and ZPrint are sent. Every other operation ends the dialog here.
        If Not IsPayment() AndAlso Operation <> ItuFormOperationEnum.XPrint AndAlso Operation <> ItuFormOperationEnum.ZPrint Then
            EndWithStatus("Operasjonen støttes ikke av terminalen.")
            Return
        End If
        Try
            If mPayPoint Is Nothing Then
                Dim pp = CreateObject("PAYPOINTAPILib.paypoint")
                For Each evName In {"OnStatus", "OnReturn"}
                    Dim ev = pp.GetType.GetEvent(evName)
                    ' Handlers are bound by name to "PayPoint" & event name, so renaming those
                    ' methods breaks this at run time.
                    ev.AddEventHandler(pp, [Delegate].CreateDelegate(ev.EventHandlerType, Me, "PayPoint" & evName))
                Next
                Dim s As New Setup
                ' Unlike BAXI's Open, a nonzero result here means failure.
                If pp.open(s.ITUComPort, s.ITUBaudRate, String.Empty, 0, 0) <> 0 Then Throw New InvalidOperationException("Terminalen kunne ikke åpnes på " & s.ITUComPort & ".")
                mPayPoint = pp
            End If
        Catch ex As Exception
            EndWithStatus(ex.Message)
            Return
        End Try
        Dim total = CInt(Math.Round(Amount * 100, MidpointRounding.AwayFromZero))
        mPayPointStatus = 0
        mLastStatus = "Venter på terminalen..."
        mStatusLabel.Text = mLastStatus
        ' Payments send transaction type 0 with total and purchase in øre. Administration sends 1
        ' for XPrint and 2 for any other admin operation, which here can only be ZPrint.
        Dim started = If(IsPayment(), mPayPoint.startTransaction(0, total, PurchaseCents(), 0), mPayPoint.startAdmin(If(Operation = ItuFormOperationEnum.XPrint, 1, 2)))
        If started <> 0 Then EndWithStatus("Terminalen tok ikke imot forespørselen.")
    End Sub

    Private Sub PayPointOnStatus(ByVal statusType As Short)
        mPayPointStatus = statusType
    End Sub

    Private Sub PayPointOnReturn()
        ' The return event is posted to the form's thread so the form is finished and closed
        ' there.
        BeginInvoke(New MethodInvoker(AddressOf FinishPayPoint))
    End Sub

    Private Sub FinishPayPoint()
        If mPayPointStatus = 2 Then
            mResult = ItuFormResultEnum.Successful
            If IsPayment() Then mExtra = AskedExtra()
            mLastStatus = "Godkjent"
            mPrintText = If(IsPayment(), "BANKTERMINAL" & vbCrLf & "Beløp NOK " & Amount.ToString("n"), If(Operation = ItuFormOperationEnum.XPrint, "X-RAPPORT", "Z-RAPPORT")) & vbCrLf & "GODKJENT"
            mMerchantReceipt = mPrintText
        Else
            mResult = ItuFormResultEnum.NotApproved
            ' Only status 2 approves. A 4 shows as aborted, while 3, no status (0) or any other
            ' code shows as not approved.
            mLastStatus = If(mPayPointStatus = 4, "Avbrutt", "Ikke godkjent")
        End If
        mStatusLabel.Text = mLastStatus
        DialogResult = If(mResult = ItuFormResultEnum.Successful, DialogResult.OK, DialogResult.Cancel)
        Close()
    End Sub
End Class
