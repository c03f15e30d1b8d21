Imports Belrirex.Connect2T

''' <summary>
''' Driveren for en terminal med Connect2T-protokollen (PAX med protokollen Connect2T) gjennom
''' BelrirexConnect2T over TCP. Terminalens adresse står i ITUComPort som "vert:port".
''' Terminalens spørsmål til kassereren (DialogRequest) vises i dialogen med knapper for svarene.
''' </summary>
Partial Class ITUForm

    ''' <summary>
    ''' The connection exists only while one request runs. It is created and cleared on the worker
    ''' thread. The Ja/Nei handlers check it before answering, so a late click after the request has
    ''' ended sends nothing.
    ''' </summary>
    Private mConnect2T As Connection
    ''' <summary>
    ''' The answer is whatever message is neither a dialog nor a receipt line. It stays Nothing on
    ''' error or timeout, which FinishConnect2T turns into NoContact.
    ''' </summary>
    Private mConnect2TAnswer As Response
    Private mConnect2TReceipt As String
    ''' <summary>
    ''' This is the reference of the last approved payment. OnLoad does not clear it, so it survives
    ''' between showings and is what a reversal or receipt copy points back to.
    ''' </summary>
    Private mConnect2TLastReference As String
    ''' <summary>
    ''' The panel is added to the form only by OnLoad, and only when Connect2T is in use.
    ''' </summary>
    Private ReadOnly mDialogButtons As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 44}

    ''' <summary>
    ''' Sann når oppsettet velger Connect2T-terminalen.
    ''' </summary>
    Private Shared Function UsesConnect2T() As Boolean
        Dim s As New Setup
        Return s.ITUInUse AndAlso s.ItuDriver = ItuDriverEnun.PAX AndAlso s.ItuProtocol = ProtocolEnum.Connect2T
    End Function

    Private Function Connect2TRequest() As Transaction
        Dim total = CInt(Math.Round(Amount * 100, MidpointRounding.AwayFromZero))
        Dim purchase = PurchaseCents()
        Select Case Operation
            Case ItuFormOperationEnum.Purchase, ItuFormOperationEnum.Settlement, ItuFormOperationEnum.CashOutOperation
                Dim sale As New SaleRequest With {.BaseAmount = purchase, .CurrencyCode = "0578", .CashierId = "1", .RegisterId = "1"}
                ' Tip is sent as ExtraAmount only when Amount exceeds the purchase. With Amount
                ' 110 and PurchaseAmount 100, the request carries BaseAmount 10000 and ExtraAmount
                ' 1000.
                If total > purchase Then sale.ExtraAmount = total - purchase
                Return sale
            Case ItuFormOperationEnum.CancelOperation
                Return New ReversalRequest With {.OriginalInternalReference = mConnect2TLastReference}
            Case ItuFormOperationEnum.ZPrint
                Return New SettleRequest
            Case ItuFormOperationEnum.PrintLastReceipt
                Return New GetTransactionRequest With {.OriginalInternalReference = mConnect2TLastReference, .PrintReceipt = True}
            Case ItuFormOperationEnum.PrintLastTransactions
                Return New TransactionListRequest With {.PrintReceipt = True}
            Case ItuFormOperationEnum.PerformSetup
                Return New InitializeRequest
            Case Else
                ' Operations not listed here, such as XPrint or CheckGiftCard, return Nothing, and
                ' RunConnect2T then ends the dialog as unsupported.
                Return Nothing
        End Select
    End Function

    ''' <summary>
    ''' Sender operasjonen til terminalen og venter på svaret i bakgrunnen; dialogen lukkes med svaret.
    ''' </summary>
    Private Sub RunConnect2T()
        Dim request = Connect2TRequest()
        If request Is Nothing Then
            EndWithStatus("Operasjonen støttes ikke av terminalen.")
            Return
        End If
        ' A value such as term1:5000 splits into exactly two parts. A missing colon, an extra
        ' colon or a non-numeric port ends the dialog before anything is sent.
        Dim address = If(New Setup().ITUComPort, String.Empty).Split(":"c)
        Dim port As Integer
        If address.Length <> 2 OrElse Not Integer.TryParse(address(1), port) Then
            EndWithStatus("Terminalens adresse (vert:port) mangler i oppsettet.")
            Return
        End If
        mLastStatus = "Venter på terminalen..."
        mStatusLabel.Text = mLastStatus
        mConnect2TAnswer = Nothing
        mConnect2TReceipt = String.Empty
        ' The event is set by the final answer or by the error callback. It releases the worker,
        ' which otherwise gives up after 120000 ms (two minutes).
        Dim done As New Threading.ManualResetEvent(False)
        ' The exchange runs on a pool thread so the form stays responsive and can show the
        ' terminal's questions while the request is waiting.
        Threading.ThreadPool.QueueUserWorkItem(
            Sub()
                Try
                    mConnect2T = New Connection(address(0), port,
                        Sub(s, e)
                            Dim r = e.GetData()
                            Select Case r.GetMessageType
                                Case "DialogRequest"
                                    ' Terminal questions are marshalled to the form's thread,
                                    ' because they create buttons.
                                    BeginInvoke(Sub() ShowTerminalDialog(r))
                                Case "ReceiptRequest"
                                    ' Receipt lines are collected as they arrive and later used as
                                    ' the printed text.
                                    mConnect2TReceipt &= r.ReceiptData & vbCrLf
                                Case Else
                                    mConnect2TAnswer = r
                                    done.Set()
                            End Select
                        End Sub,
                        Sub(s, e)
                            ' On error, the message info becomes the status and the wait ends with
                            ' no answer, giving NoContact.
                            mLastStatus = e.GetMessageInfo()
                            done.Set()
                        End Sub,
                        Sub(s, e)
                        End Sub)
                    mConnect2T.SendRequest(request)
                    ' On a timeout the answer stays Nothing, and the status explains why.
                    If Not done.WaitOne(120000) Then mLastStatus = "Ikke svar fra terminalen."
                Catch ex As Exception
                    mLastStatus = ex.Message
                Finally
                    ' Disposing the connection and clearing the field in Finally happens on
                    ' success, error and timeout alike.
                    If mConnect2T IsNot Nothing Then mConnect2T.Dispose()
                    mConnect2T = Nothing
                End Try
                ' Finishing is skipped when the form has already been disposed, since BeginInvoke
                ' cannot post to it then.
                If Not IsDisposed Then BeginInvoke(Sub() FinishConnect2T())
            End Sub)
    End Sub

    Private Sub FinishConnect2T()
        ' This removes any Ja/Nei buttons still showing from a question that got no answer.
        mDialogButtons.Controls.Clear()
        Dim r = mConnect2TAnswer
        If r Is Nothing Then
            mResult = ItuFormResultEnum.NoContact
        ElseIf r.Result.GetValueOrDefault(-1) = 0 AndAlso r.TransactionResult.GetValueOrDefault(0) = 0 Then
            mResult = ItuFormResultEnum.Successful
            If IsPayment() Then
                ' The asked tip is taken before Amount is overwritten, because AskedExtra is
                ' derived from Amount.
                Dim asked = AskedExtra()
                ' The terminal's total in øre replaces Amount, so a TotalAmount of 12500 becomes
                ' 125.00.
                If r.TotalAmount.HasValue Then Amount = r.TotalAmount.Value / 100D
                mExtra = If(r.ExtraAmount.HasValue, r.ExtraAmount.Value / 100D, asked)
                mConnect2TLastReference = r.InternalReference
            End If
            mInternalReference = r.InternalReference
            ' Only "S" switches to signature. Any other value keeps the Pin that OnLoad set.
            If r.VerificationMethod = "S"c Then mVerificationMethod = ITUFormVerificationMethodEnum.Signatur
            mLastStatus = "Godkjent"
            Dim heading = If(Operation = ItuFormOperationEnum.ZPrint, "AVSTEMMING " & r.SettleReference, If(Operation = ItuFormOperationEnum.PrintLastReceipt, "KOPI", "BANKTERMINAL"))
            ' When the terminal sent no receipt lines, a short receipt is built instead. Its
            ' reference is the list joined with spaces, or the single reference when the list is
            ' empty.
            mPrintText = If(mConnect2TReceipt <> String.Empty, mConnect2TReceipt,
                heading & vbCrLf & r.MaskedPAN & vbCrLf & "Ref " & If(r.InternalReferenceList Is Nothing OrElse r.InternalReferenceList.Count = 0, r.InternalReference, String.Join(" ", r.InternalReferenceList)) & vbCrLf &
                "Beløp NOK " & (r.TotalAmount.GetValueOrDefault(0) / 100D).ToString("n") & vbCrLf & "GODKJENT")
            mMerchantReceipt = mPrintText
        Else
            mResult = ItuFormResultEnum.NotApproved
            mLastStatus = "Ikke godkjent"
        End If
        mStatusLabel.Text = mLastStatus
        DialogResult = If(mResult = ItuFormResultEnum.Successful, DialogResult.OK, DialogResult.Cancel)
        Close()
    End Sub

    ''' <summary>
    ''' Terminalens spørsmål: teksten og én knapp per svar; svaret går tilbake som DialogResponse.
    ''' </summary>
    Private Sub ShowTerminalDialog(ByVal r As Response)
        mStatusLabel.Text = r.DialogText
        mDialogButtons.Controls.Clear()
        ' The same two answers are always offered, with tags 1 for Ja and 0 for Nei, whatever the
        ' question.
        For Each o In {"1|Ja", "0|Nei"}
            Dim p = o.Split("|"c)
            Dim b As New Button With {.Text = p(1), .Tag = p(0), .Size = New Drawing.Size(100, 36)}
            AddHandler b.Click, Sub()
                                    mDialogButtons.Controls.Clear()
                                    mStatusLabel.Text = "Venter på terminalen..."
                                    ' The chosen button's tag is sent back as the dialog answer
                                    ' with Result 0.
                                    If mConnect2T IsNot Nothing Then mConnect2T.SendRequest(New DialogResponse With {.Result = 0, .DialogResult = CStr(b.Tag)})
                                End Sub
            mDialogButtons.Controls.Add(b)
        Next
    End Sub
End Class
