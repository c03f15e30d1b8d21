''' <summary>
''' Driveren for BAXI-terminalen (ItuDriverEnun.BAXI) gjennom BAXI-kontrollen (ActiveX-klassen i
''' BAXILib), laget med CreateObject og koblet sent. Kontrollen svarer med hendelser:
''' OnPrinterText_V2 (kvitteringen), OnStdRsp (svarlinjen med Stan) og OnLocalMode (resultatet,
''' 0 er godkjent), som avslutter operasjonen. Administrasjonskode 1 er X-rapport, 2 avstemming
''' (dagens oppgjør, ZPrint); saldoforespørselen (Balance) sjekker gavekort.
''' </summary>
Partial Class ITUForm

    ''' <summary>
    ''' The control is created on the first run and then reused on every later showing of the
    ''' dialog. It is stored only after Open succeeds, so a failed start is retried from scratch
    ''' next time.
    ''' </summary>
    Private mBaxi As Object
    ''' <summary>
    ''' The receipt collects the printer-text lines. The response holds the last standard response
    ''' line. The result stays at -1 until OnLocalMode reports one.
    ''' </summary>
    Private mBaxiReceipt As String
    Private mBaxiResponse As String
    Private mBaxiResult As Integer

    ''' <summary>
    ''' Sann når oppsettet velger BAXI-terminalen.
    ''' </summary>
    Private Shared Function UsesBaxi() As Boolean
        Dim s As New Setup
        Return s.ITUInUse AndAlso s.ItuDriver = ItuDriverEnun.BAXI
    End Function

    Private Sub RunBaxi()
        Try
            If mBaxi Is Nothing Then
                Dim baxi = CreateObject("BAXILib.BaxiCtrl")
                For Each evName In {"OnPrinterText_V2", "OnStdRsp", "OnLocalMode"}
                    Dim ev = baxi.GetType.GetEvent(evName)
                    ' Handlers are bound by name to the methods "Baxi" & event name. Renaming
                    ' BaxiOnPrinterText_V2, BaxiOnStdRsp or BaxiOnLocalMode makes CreateDelegate
                    ' fail at run time.
                    ev.AddEventHandler(baxi, [Delegate].CreateDelegate(ev.EventHandlerType, Me, "Baxi" & evName))
                Next
                ' An Open result of 0 counts as failure. The catch below shows the message and
                ' closes the dialog.
                If baxi.Open() = 0 Then Throw New InvalidOperationException("Terminalen kunne ikke åpnes.")
                mBaxi = baxi
            End If
        Catch ex As Exception
            EndWithStatus(ex.Message)
            Return
        End Try
        ' Kroner become øre with midpoints rounded up: 123.455 becomes 12346.
        Dim total = CInt(Math.Round(Amount * 100, MidpointRounding.AwayFromZero))
        Dim purchase = PurchaseCents()
        mBaxiReceipt = String.Empty
        mBaxiResponse = String.Empty
        mBaxiResult = -1
        mLastStatus = "Venter på terminalen..."
        mStatusLabel.Text = mLastStatus
        Dim accepted As Integer
        Select Case Operation
            Case ItuFormOperationEnum.Purchase, ItuFormOperationEnum.Settlement, ItuFormOperationEnum.CashOutOperation
                ' When purchase is below total, the difference goes as cashback. With Amount 250
                ' and PurchaseAmount 200, the call is Cashback(25000, 20000, "1"). A cash-out
                ' passes the whole Amount as purchase, so it goes to Purchase instead.
                accepted = If(purchase < total, mBaxi.Cashback(total, purchase, "1"), mBaxi.Purchase(total, "1"))
            Case ItuFormOperationEnum.CancelOperation
                accepted = mBaxi.Reversal(total, "1")
            Case ItuFormOperationEnum.XPrint
                accepted = mBaxi.Administration(1, "1")
            Case ItuFormOperationEnum.ZPrint
                accepted = mBaxi.Administration(2, "1")
            Case ItuFormOperationEnum.CheckGiftCard
                accepted = mBaxi.Balance("1")
            Case Else
                EndWithStatus("Operasjonen støttes ikke av terminalen.")
                Return
        End Select
        ' A return of 0 means the request was not taken. Any other value leaves the dialog open
        ' until OnLocalMode arrives.
        If accepted = 0 Then EndWithStatus("Terminalen tok ikke imot forespørselen.")
    End Sub

    Private Sub BaxiOnPrinterText_V2(ByVal text As String)
        mBaxiReceipt &= text & vbCrLf
    End Sub

    Private Sub BaxiOnStdRsp(ByVal response As String)
        mBaxiResponse = response
    End Sub

    ''' <summary>
    ''' Resultatet kommer før svarlinjen, så avslutningen venter til hendelsene er levert.
    ''' </summary>
    Private Sub BaxiOnLocalMode(ByVal result As Short, ByVal value As Short)
        mBaxiResult = result
        ' BeginInvoke queues FinishBaxi on the form's thread instead of calling it inside the
        ' event.
        BeginInvoke(New MethodInvoker(AddressOf FinishBaxi))
    End Sub

    Private Sub FinishBaxi()
        If mBaxiResult = 0 Then
            mResult = ItuFormResultEnum.Successful
            ' For a response such as "A;Stan=004711;B", the part starting with Stan= is found and
            ' Substring(5) drops the prefix, leaving 004711. Without such a part, the reference is
            ' left as it is.
            Dim stan = mBaxiResponse.Split(";"c).FirstOrDefault(Function(p) p.StartsWith("Stan="))
            If stan IsNot Nothing Then mInternalReference = stan.Substring(5)
            If IsPayment() Then mExtra = AskedExtra()
            ' A balance check shows the raw response line as its status.
            mLastStatus = If(Operation = ItuFormOperationEnum.CheckGiftCard, mBaxiResponse, "Godkjent")
            mPrintText = mBaxiReceipt
            mMerchantReceipt = mBaxiReceipt
        Else
            mResult = ItuFormResultEnum.NotApproved
            mLastStatus = "Ikke godkjent"
        End If
        mStatusLabel.Text = mLastStatus
        DialogResult = If(mResult = ItuFormResultEnum.Successful, DialogResult.OK, DialogResult.Cancel)
        Close()
    End Sub
End Class
