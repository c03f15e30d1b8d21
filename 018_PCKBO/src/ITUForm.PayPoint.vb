''' <summary>
''' Driveren for Verifone-terminalen (ItuDriverEnun.Verifone) gjennom PayPoint-serveren (COM-klassen i
''' PAYPOINTAPILib), laget med CreateObject og koblet sent. Terminalen står på serieporten ITUComPort
''' med ITUBaudRate. Forespørselen kjøres i bakgrunnen: OnStatus melder forløpet (2 godkjent,
''' 3 avvist, 4 avbrutt) og OnReturn avslutter den.
''' </summary>
Partial Class ITUForm

    Private mPayPoint As Object
    Private mPayPointStatus As Short

    ''' <summary>
    ''' Sann når oppsettet velger Verifone-terminalen.
    ''' </summary>
    Private Shared Function UsesPayPoint() As Boolean
        Dim s As New Setup
        Return s.ITUInUse AndAlso s.ItuDriver = ItuDriverEnun.Verifone
    End Function

    Private Sub RunPayPoint()
        If Operation <> ItuFormOperationEnum.Purchase Then
            mLastStatus = "Operasjonen støttes ikke av terminalen."
            mStatusLabel.Text = mLastStatus
            Return
        End If
        Try
            If mPayPoint Is Nothing Then
                Dim pp = CreateObject("PAYPOINTAPILib.paypoint")
                For Each evName In {"OnStatus", "OnReturn"}
                    Dim ev = pp.GetType.GetEvent(evName)
                    ev.AddEventHandler(pp, [Delegate].CreateDelegate(ev.EventHandlerType, Me, "PayPoint" & evName))
                Next
                Dim s As New Setup
                If pp.open(s.ITUComPort, s.ITUBaudRate, String.Empty, 0, 0) <> 0 Then Throw New InvalidOperationException("Terminalen kunne ikke åpnes på " & s.ITUComPort & ".")
                mPayPoint = pp
            End If
        Catch ex As Exception
            mLastStatus = ex.Message
            mStatusLabel.Text = mLastStatus
            Return
        End Try
        Dim total = CInt(Math.Round(Amount * 100, MidpointRounding.AwayFromZero))
        Dim purchase = If(PurchaseAmount > 0 AndAlso PurchaseAmount < Amount, CInt(Math.Round(PurchaseAmount * 100, MidpointRounding.AwayFromZero)), total)
        mPayPointStatus = 0
        mLastStatus = "Venter på terminalen..."
        mStatusLabel.Text = mLastStatus
        If mPayPoint.startTransaction(0, total, purchase, 0) <> 0 Then
            mLastStatus = "Terminalen tok ikke imot forespørselen."
            mStatusLabel.Text = mLastStatus
        End If
    End Sub

    Private Sub PayPointOnStatus(ByVal statusType As Short)
        mPayPointStatus = statusType
    End Sub

    Private Sub PayPointOnReturn()
        BeginInvoke(New MethodInvoker(AddressOf FinishPayPoint))
    End Sub

    Private Sub FinishPayPoint()
        If mPayPointStatus = 2 Then
            mResult = ItuFormResultEnum.Successful
            mLastStatus = "Godkjent"
            mPrintText = "BANKTERMINAL" & vbCrLf & "Beløp NOK " & Amount.ToString("n") & vbCrLf & "GODKJENT"
            mMerchantReceipt = mPrintText
        Else
            mResult = ItuFormResultEnum.NotApproved
            mLastStatus = If(mPayPointStatus = 4, "Avbrutt", "Ikke godkjent")
        End If
        mStatusLabel.Text = mLastStatus
        DialogResult = If(mResult = ItuFormResultEnum.Successful, DialogResult.OK, DialogResult.Cancel)
        Close()
    End Sub
End Class
