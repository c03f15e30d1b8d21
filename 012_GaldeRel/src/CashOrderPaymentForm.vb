' Every payment button adds a CashPayment to mOrder.CashPayments, and the ListChanged handler
' hooked onto that list recomputes mCash and mRounding after each add or remove, so the labels and
' FinishSale always work from the latest totals. Card, central gift card, central credit note and
' mobile payments go through an outside terminal, service or dialog first, and are added only when
' that step succeeds. mCentralUse keeps the service use id of each central payment so
' RemovePayment can cancel it. FinishSale books the remaining cash and rounding and closes with
' OK. The handler is unhooked only once closing goes ahead.
Imports PCKBO
Imports GARSATOR
Imports PELLANOR

''' <summary>
''' Kassens betalingsbilde: betalingene legges på ordren (kontant med vekslepenger, bankkort
''' gjennom Navigation.SharedItuForm, gavekort, tilgodelapp, mobil og valuta). Fullfør legger
''' resten som kontant og avrundingen, og svarer OK; kassen lagrer så salget og skriver kvitteringen.
''' </summary>
Public Class CashOrderPaymentForm
    ''' <summary>
    ''' The order being paid; it is shared with the caller, which saves it after an OK result.
    ''' </summary>
    Private ReadOnly mOrder As Order
    Private ReadOnly mSetup As Setup
    ''' <summary>
    ''' May be Nothing; FinishSale then opens the cash drawer instead of depositing.
    ''' </summary>
    Private ReadOnly mCashMachine As CashMachine
    ''' <summary>
    ''' Difference between the exact rest and mCash; ListChanged sets it and FinishSale books it as
    ''' a type -9 payment.
    ''' </summary>
    Private mRounding As Decimal
    ''' <summary>
    ''' Rest to pay rounded to half units, negative when change is due; recomputed on every list
    ''' change.
    ''' </summary>
    Private mCash As Decimal
    ''' <summary>
    ''' Set once any terminal payment was verified by signature, and never reset, so FinishSale
    ''' shows the reminder.
    ''' </summary>
    Private mITUSignature As Boolean
    ' Bruken i gavekorttjenesten (for annullering) til de sentrale gavekort- og tilgodelappbetalingene.
    Private ReadOnly mCentralUse As New Dictionary(Of CashPayment, Integer)

    ''' <summary>
    ''' cashMachine may be Nothing; every other field is set here and read only after Load.
    ''' </summary>
    Public Sub New(ByVal order As Order, ByVal setup As Setup, ByVal cashMachine As CashMachine)
        InitializeComponent()
        mOrder = order
        mSetup = setup
        mCashMachine = cashMachine
    End Sub

    Private Sub CashOrderPaymentForm_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        ' Filters typing into the amount box to digits, backspace and a single comma, so
        ' EnteredAmount gets a decimal in comma notation.
        If Me.ActiveControl Is TextBox1 Then
            If (e.KeyChar < "0" OrElse e.KeyChar > "9") AndAlso
            e.KeyChar <> ControlChars.Back AndAlso
            (e.KeyChar <> "," OrElse Me.ActiveControl.Text.Contains(",")) Then
                e.Handled = True
            End If
        End If
    End Sub

    Private Sub CashOrderPaymentForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Gift card, credit note and mobile buttons are shown only when setup enables them.
        Button2.Visible = mSetup.ShowGiftAmount
        Button4.Visible = mSetup.ShowReturnAmount
        Button21.Visible = SetupMobilePayment.IsActive()

        ' Columns are defined by hand and bound by DataPropertyName, so column order is fixed:
        ' Name 0, Amount 1, Remove 2. CellContentClick and CellFormatting depend on these indexes.
        DataGridView1.AutoGenerateColumns = False
        With DataGridView1.Columns
            With .Item(.Add("Name", My.Resources.LocalizedFormStrings.CashOrderPaymentForm_CashOrderPaymentForm_Load_CashPaymentColumnName))
                .DataPropertyName = "Name"
                .Width = 150
            End With
            With .Item(.Add("Amount", My.Resources.LocalizedFormStrings.CashOrderPaymentForm_CashOrderPaymentForm_Load_CashPaymentAmountColumn))
                .DataPropertyName = "Amount"
                .Width = 140
                .DefaultCellStyle.Format = "n"
                .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            End With
            Dim dc As New DataGridViewButtonColumn
            dc.Name = "Remove"
            dc.Text = My.Resources.LocalizedFormStrings.CashOrderPaymentForm_CashOrderPaymentForm_Load_CashPaymentsRemoveBtn
            dc.DefaultCellStyle.Font = New System.Drawing.Font("Arial", 8.25)
            ' Every row's button shows the same column text.
            dc.UseColumnTextForButtonValue = True
            dc.Width = 60
            .Add(dc)
        End With
        GroupBox3.Text = My.Resources.LocalizedFormStrings.CashOrderPaymentForm_CashOrderPaymentForm_Load_Denomination
        Button12.Text = My.Resources.LocalizedFormStrings.CashOrderPaymentForm_CashOrderPaymentForm_Load_Cancel

        Label2.Text = mOrder.Amount.ToString("n")
        ' The handler is hooked before binding and then called directly, so the labels and
        ' suggested amount are filled before the first payment; its arguments are ignored, so
        ' Nothing is fine.
        AddHandler mOrder.CashPayments.ListChanged, AddressOf ListChanged
        DataGridView1.DataSource = mOrder.CashPayments
        ListChanged(Nothing, Nothing)
        TextBox1.Select()
    End Sub

    ''' <summary>
    ''' Det som gjenstår: ordrens beløp minus betalingene (uten tips).
    ''' </summary>
    Private Function Remaining() As Decimal
        ' Tips are taken out of each payment, so a 120 payment with a 20 tip reduces the rest by
        ' 100. A negative result means overpaid or, on a return, money owed to the customer.
        Return mOrder.Amount - mOrder.CashPayments.Sum(Function(cp) cp.Amount - cp.Tip)
    End Function

    ''' <summary>
    ''' Regner ut rest å betale (eller tilbake), avrundet til halve kroner for kontant, og avrundingen.
    ''' </summary>
    Private Sub ListChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ListChangedEventArgs)
        ' Runs on every add or remove in CashPayments, including the rest and rounding rows
        ' FinishSale adds.
        Dim rest As Decimal = Remaining()

        ' When rest has the opposite sign of the order amount (change due), it is nudged 0.01
        ' toward zero before rounding, so midpoints round toward zero. Example: order 100, rest
        ' -12.75 gives -25.5 + 0.01 = -25.49, rounded -25, so change is 12.50 and rounding -0.25;
        ' without the nudge it would be 13.00. A rest of 0 also lands here and yields 0.
        If Math.Sign(rest) <> Math.Sign(mOrder.Amount) Then
            mCash = Math.Round(CDec((rest * 2) - (0.01 * Math.Sign(rest))), 0, MidpointRounding.AwayFromZero) / 2
        Else
            ' Same sign: round to half units, midpoints away from zero. Rest 123.30 gives 246.6 →
            ' 247 → 123.50, rounding -0.20; rest 123.24 gives 246.48 → 246 → 123.00, rounding
            ' 0.24.
            mCash = Math.Round(rest * 2, 0, MidpointRounding.AwayFromZero) / 2
        End If
        mRounding = rest - mCash

        If mCash < 0 Then
            ' On a return order with no payments yet, the heading shows the total owed to the
            ' customer instead of change due.
            Label4.Text = If(mOrder.Amount < 0 AndAlso mOrder.CashPayments.Count = 0, My.Resources.LocalizedFormStrings.CashOrderPaymentForm_CashOrderPaymentForm_Load_Totalt_tilgode, My.Resources.LocalizedFormStrings.CashOrderPaymentForm_ListChanged_Change_due)
            Label5.Text = (-mCash).ToString("n")
            TextBox1.Text = String.Empty
            Button13.Text = String.Empty
        Else
            Label4.Text = My.Resources.LocalizedFormStrings.CashOrderPaymentForm_ListChanged_Amount_due
            Label5.Text = mCash.ToString("n")
            ' With the integrated terminal the suggestion is the exact rest, since a card pays to
            ' the øre; otherwise it is the rounded cash amount.
            TextBox1.Text = If(mSetup.ITUInUse, rest, mCash).ToString("n")
            Button13.Text = TextBox1.Text
        End If

        Label7.Visible = mRounding <> 0
        Label8.Visible = mRounding <> 0
        Label8.Text = mRounding.ToString("n")

        ' Tips are shown separately, because Remaining leaves them out of the rest.
        Dim tip = mOrder.CashPayments.Sum(Function(cp) cp.Tip)
        Label9.Visible = tip <> 0
        Label9.Text = String.Format(My.Resources.LocalizedFormStrings.CashOrderPaymentForm_AddedTipText, tip.ToString("n"))
    End Sub

    Private Function EnteredAmount() As Decimal
        Dim amount As Decimal
        ' Unparsable or empty text leaves amount at 0, which every caller treats as no amount
        ' entered.
        Decimal.TryParse(TextBox1.Text, amount)
        Return amount
    End Function

    ' Kontant
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim amount = EnteredAmount()
        If amount > 0 Then
            ' Cash is taken in half units: 12.25 → 24.5 → 25 → 12.50.
            amount = Math.Round(amount * 2, MidpointRounding.AwayFromZero) / 2
            mOrder.CashPayments.Add(New CashPayment(CashPayment.CashPaymentTypeEnum.Cash, amount, mOrder))
        End If
        TextBox1.Select()
    End Sub

    ' Sedler
    Private Sub Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click, Button6.Click, Button7.Click, Button8.Click, Button9.Click
        ' Each note button must carry its denomination as a numeric Tag, because CDec converts it
        ' directly.
        mOrder.CashPayments.Add(New CashPayment(CashPayment.CashPaymentTypeEnum.Cash, CDec(CType(sender, Button).Tag), mOrder))
    End Sub

    Private Sub Button13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button13.Click
        ' Button13 shows the suggested amount; when change is due it is empty, so the amount box
        ' is cleared.
        TextBox1.Text = Button13.Text
        TextBox1.Select()
    End Sub

    ' Bankkort
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim amount = EnteredAmount()
        ' Zero or negative amounts are ignored without a message.
        If amount > 0 Then MakeBankPayment(amount)
        TextBox1.Select()
    End Sub

    ''' <summary>
    ''' Kortbetaling av beløpet: gjennom bankterminalen når den er integrert, ellers slås beløpet
    ''' inn på terminalen og bekreftes her. Beløp over resten er kontantuttak.
    ''' </summary>
    Private Sub MakeBankPayment(ByVal amount As Decimal)
        ' Asks for confirmation when the card amount exceeds the rest by more than 1000, for
        ' example rest 250 and amount 1300; Cancel drops the payment.
        If amount > Remaining() + 1000 AndAlso Touch.MessageBox.ShowBox(My.Resources.LocalizedFormStrings.CashOrderPaymentForm_MakeBankPayment_LargeWithdrawal1 & vbCrLf & My.Resources.LocalizedFormStrings.CashOrderPaymentForm_MakeBankPayment_LargeWithdrawal2, Button3.Text, True) = DialogResult.Cancel Then Return

        Dim itu = Navigation.SharedItuForm
        ' Uses the integrated terminal only when setup enables it and the shared terminal form
        ' exists; otherwise the amount is entered on the terminal by hand and confirmed here.
        If mSetup.ITUInUse AndAlso itu IsNot Nothing Then
            Dim extra As Decimal
            If mSetup.ItuAskExtra Then
                ' Cancelling the extra-amount dialog aborts the whole card payment.
                Using f As New ItuPaymentExtraForm(0)
                    If f.ShowDialog(Me) <> DialogResult.OK Then Return
                    extra = f.ReturnValue
                End Using
            End If
            ' The terminal charges amount plus extra, while PurchaseAmount stays the entered
            ' amount.
            itu.Amount = amount + extra
            itu.PurchaseAmount = amount
            itu.Operation = ItuFormOperationEnum.Purchase
            itu.ShowDialog(Me)
            If itu.Result = ItuFormResultEnum.Successful Then
                ' A successful transaction is recorded as a payment only when the accumulator
                ' update is below UpdateError, but the signature flag and receipt text are kept
                ' either way.
                If itu.AccumulatorUpdate < ITUFormAccumulatorUpdateEnum.UpdateError Then
                    mOrder.CashPayments.Add(New CashPayment(itu.CardIssuer, mOrder, itu.Amount, If(itu.InternalReference, String.Empty), 0, itu.Extra, itu.OptionalData))
                End If
                If itu.VerificationMethod = ITUFormVerificationMethodEnum.Signatur Then mITUSignature = True
                mOrder.AddRecieptText(itu.PrintText)
            Else
                ' A failed transaction adds nothing; the terminal status is shown.
                Touch.MessageBox.ShowBox(itu.LastStatus, My.Resources.LocalizedFormStrings.CashOrderPaymentForm_MakeBankPayment_ItuProblem, False)
            End If
        ElseIf Touch.MessageBox.ShowBox(My.Resources.LocalizedFormStrings.CashOrderPaymentForm_MakeBankPayment_ManualMode1 & vbCrLf & My.Resources.LocalizedFormStrings.CashOrderPaymentForm_MakeBankPayment_ManualMode2, Button3.Text, True) = DialogResult.OK Then
            ' A manual card payment gets type 0; RemovePayment and FinishSale treat types of zero
            ' and above as card payments.
            mOrder.CashPayments.Add(New CashPayment(0, amount, mOrder))
        End If
    End Sub

    ' Gavekort
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim numInput As New Touch.NumInput
        numInput.Controls("Heading").Text = My.Resources.LocalizedFormStrings.CashOrderPaymentForm_Button2_Click_Enter_GiftCardNo
        numInput.Text = Button2.Text
        ' The card number comes from the dialog's Answer control, the amount from the main amount
        ' box.
        If numInput.ShowDialog(Me) = DialogResult.OK Then PayByGiftCard(numInput.Controls("Answer").Text.Trim, EnteredAmount())
        TextBox1.Select()
    End Sub

    ''' <summary>
    ''' Betaling med gavekortet: sentralt gavekort gjennom gavekorttjenesten, ellers lokalt kort
    ''' (gavekortvarens serienummer) med saldoen fra salg og bruk. Aldri mer enn saldoen.
    ''' </summary>
    Private Sub PayByGiftCard(ByVal giftCardNo As String, ByVal amount As Decimal)
        ' Does nothing for an empty number or a zero, negative or unparsable amount.
        If String.IsNullOrEmpty(giftCardNo) OrElse amount <= 0 Then Return
        Dim title = String.Format(My.Resources.LocalizedFormStrings.CashOrderPaymentForm_Button2_Click_Payment_With_0, Button2.Text)
        ' The central service is used whenever a centralized gift card id is set; it applies
        ' first, before the local gift card article.
        If Setup.SharedCentralizedGiftCardId > 0 Then
            Dim gc As New PCKBO.no.galderel.GaldeRelGiftCard.GaldeRelGiftCard()
            Dim user = My.Computer.Name & "\" & My.User.Name
            Dim use = gc.Use(mSetup.LicenceNo, giftCardNo, amount, user, Encrypting.Encrypt(user, "GIFTCARD_SERVICE_KEY"))
            If use.Result <> 0 Then
                Touch.MessageBox.ShowBox(use.ErrorMessage, My.Resources.LocalizedFormStrings.CashOrderPaymentForm_Button2_Click_Could_not_use_gift_card, False)
                Return
            End If
            ' AddCentral stores the service use id so the row can be cancelled later.
            AddCentral(New CashPayment(CashPayment.CashPaymentTypeEnum.CentralizedGiftCard, mOrder, use.Amount, use.GiftCardNo, use.ID, 0, Nothing), use.ID)
            ' Offers to spend a small leftover. Example: threshold 50, 30 left after use, OK calls
            ' Use again for 30 and adds a second row with its own use id.
            If use.CurrentAmount > 0 AndAlso use.CurrentAmount < mSetup.GiftCardThreshold Then
                ' Tilbyr å bruke opp resten, så det ikke blir småbeløp igjen på kortet.
                Using gcs As New PCKGiftCardSummaryForm(use.GiftCardNo, use.InitialAmount, use.PreviousAmount, use.Amount, use.CurrentAmount, mSetup.GiftCardThreshold)
                    If gcs.ShowDialog(Me) = DialogResult.OK Then
                        Dim rest = gc.Use(mSetup.LicenceNo, giftCardNo, use.CurrentAmount, user, Encrypting.Encrypt(user, "GIFTCARD_SERVICE_KEY"))
                        If rest.Result = 0 Then
                            AddCentral(New CashPayment(CashPayment.CashPaymentTypeEnum.CentralizedGiftCard, mOrder, rest.Amount, rest.GiftCardNo, rest.ID, 0, Nothing), rest.ID)
                        Else
                            Touch.MessageBox.ShowBox(rest.ErrorMessage, My.Resources.LocalizedFormStrings.CashOrderPaymentForm_Button2_Click_Could_not_empty_the_gift_voucher, False)
                        End If
                    End If
                End Using
            ElseIf Not SetupUI.GetDoNotShowGiftCardSummary() Then
                ' Threshold 0 shows the summary without the spend-the-rest offer.
                Using gcs As New PCKGiftCardSummaryForm(use.GiftCardNo, use.InitialAmount, use.PreviousAmount, use.Amount, use.CurrentAmount, 0)
                    gcs.ShowDialog(Me)
                End Using
            End If
        ElseIf mSetup.GiftCardArticleID > 0 AndAlso New Article(mSetup.GiftCardArticleID).SerialNumbers > 0 Then
            ' A card number may be used only once per order.
            For Each cp As CashPayment In mOrder.CashPayments
                If cp.CashPaymentType = CashPayment.CashPaymentTypeEnum.GiftCard AndAlso cp.IntRef = giftCardNo Then
                    Touch.MessageBox.ShowBox(My.Resources.LocalizedFormStrings.CashOrderPaymentForm_Button2_Click_Gift_card_already_used, title, False)
                    Return
                End If
            Next
            Dim balance = GiftCard.GetBalance(giftCardNo)
            If balance <= 0 Then
                Touch.MessageBox.ShowBox(My.Resources.LocalizedFormStrings.CashOrderPaymentForm_Button2_Click_This_gift_card_is_used_up_, My.Resources.LocalizedFormStrings.CashOrderPaymentForm_Button2_Click_Not_valid, False)
                Return
            End If
            ' Payment is capped at the balance: balance 300 and amount 500 gives 300.
            If amount > balance Then amount = balance
            Dim sale = GiftCard.GetSale(giftCardNo)
            ' Example: balance 300, amount 280 leaves 20; below a threshold of 50 the offer
            ' appears, and OK makes the amount 300. sale - balance is what was used before.
            If balance - amount > 0 AndAlso balance - amount < mSetup.GiftCardThreshold Then
                ' Tilbyr å bruke hele saldoen.
                Using gcs As New PCKGiftCardSummaryForm(giftCardNo, sale, sale - balance, amount, balance - amount, mSetup.GiftCardThreshold)
                    If gcs.ShowDialog(Me) = DialogResult.OK Then amount = balance
                End Using
            ElseIf Not SetupUI.GetDoNotShowGiftCardSummary() Then
                Using gcs As New PCKGiftCardSummaryForm(giftCardNo, sale, sale - balance, amount, balance - amount, 0)
                    gcs.ShowDialog(Me)
                End Using
            End If
            Dim sn As New SerialNumber
            ' Looks up the serial number row for this article and number, with single quotes
            ' doubled inside the literal; if none is found, one is created as a gift card and
            ' saved before the payment references it.
            If Not sn.Fetch("ArticleID=" & mSetup.GiftCardArticleID & " and SerialNumber='" & giftCardNo.Replace("'", "''") & "'") Then
                sn.SerialNumber = giftCardNo
                sn.Article.ID = mSetup.GiftCardArticleID
                sn.InType = SerialNumberInType.GiftCard
                sn.AcceptChanges()
            End If
            mOrder.CashPayments.Add(New CashPayment(CashPayment.CashPaymentTypeEnum.GiftCard, amount, mOrder, sn))
        Else
            ' Gavekort uten nummer: beløpet tas imot som gavekort.
            mOrder.CashPayments.Add(New CashPayment(CashPayment.CashPaymentTypeEnum.GiftCard, amount, mOrder))
        End If
    End Sub

    ''' <summary>
    ''' The use id is written before Add, whose ListChanged runs right away; an existing entry for
    ''' the same payment is overwritten.
    ''' </summary>
    Private Sub AddCentral(ByVal cp As CashPayment, ByVal useId As Integer)
        mCentralUse(cp) = useId
        mOrder.CashPayments.Add(cp)
    End Sub

    ' Tilgodelapp
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        ' On a return (rest below zero) the button turns the order itself into a credit note and
        ' finishes; FinishSale then zeroes cash and rounding so the remainder stays owed.
        If Remaining() < 0 Then
            ' Retur: resten gis som tilgodelapp (ordren blir tilgodelappen).
            mOrder.RefundNote = True
            FinishSale()
            Return
        End If
        Dim numInput As New Touch.NumInput
        numInput.Controls("Heading").Text = My.Resources.LocalizedFormStrings.CashOrderPaymentForm_Button4_Click_Credit_voucher_no_
        numInput.Text = My.Resources.LocalizedFormStrings.CashOrderPaymentForm_Button4_Click_Payment_with_credit_cvoucher
        If numInput.ShowDialog(Me) = DialogResult.OK Then PayByCreditNote(numInput.Controls("Answer").Text.Trim)
        TextBox1.Select()
    End Sub

    ''' <summary>
    ''' Betaling med tilgodelappen (sentral gjennom tjenesten, ellers en lokal tilgodelappordre).
    ''' En tilgodelapp kan bare brukes én gang.
    ''' </summary>
    Private Sub PayByCreditNote(ByVal creditNoteNo As String)
        Dim title = My.Resources.LocalizedFormStrings.CashOrderPaymentForm_Button4_Click_Payment_with_credit_cvoucher
        ' Number "0" means a credit note without a number: the entered amount is taken as-is, and
        ' zero or less adds nothing.
        If creditNoteNo = "0" Then
            ' Tilgodelapp uten nummer: beløpet tas imot som tilgodelapp.
            If EnteredAmount() > 0 Then mOrder.CashPayments.Add(New CashPayment(CashPayment.CashPaymentTypeEnum.CreditNote, EnteredAmount(), mOrder))
            Return
        End If
        ' Central check: any payment on this order with the same IntRef blocks reuse. The service
        ' returns the amount to book, and the credit note id is kept for cancellation.
        If Setup.SharedCentralizedGiftCardId > 0 AndAlso Not String.IsNullOrEmpty(creditNoteNo) Then
            For Each cp As CashPayment In mOrder.CashPayments
                If cp.IntRef = creditNoteNo Then
                    Touch.MessageBox.ShowBox(My.Resources.LocalizedFormStrings.CashOrderPaymentForm_Button4_Click_The_credit_voucher_is_allready_used_on_this_order, title, False)
                    Return
                End If
            Next
            Dim gc As New PCKBO.no.galderel.GaldeRelGiftCard.GaldeRelGiftCard()
            Dim user = My.Computer.Name & "\" & My.User.Name
            Dim use = gc.UseCreditNote(mSetup.LicenceNo, creditNoteNo, user, Encrypting.Encrypt(user, "GIFTCARD_SERVICE_KEY"), True)
            If use.Result = 0 Then
                AddCentral(New CashPayment(CashPayment.CashPaymentTypeEnum.CreditNote, mOrder, use.Amount, use.CreditNoteNo, use.CreditNoteId, 0, Nothing), use.CreditNoteId)
            Else
                Touch.MessageBox.ShowBox(use.ErrorMessage, title, False)
            End If
            Return
        End If

        Dim creditNo As Integer
        ' A local credit note number is the order id of the credit note order, so it must be a
        ' positive integer.
        If Not Integer.TryParse(creditNoteNo, creditNo) OrElse creditNo <= 0 Then
            Touch.MessageBox.ShowBox(My.Resources.LocalizedFormStrings.CashOrderPaymentForm_Button4_Click_Not_a_valid_credit_voucher_number, title, False)
            Return
        End If
        ' Reuse is checked in three places: on this order, on saved cash payments, and on deposit
        ' payments of type -2 with that IntRef.
        For Each cp As CashPayment In mOrder.CashPayments
            If cp.CreditNoteID = creditNo Then
                Touch.MessageBox.ShowBox(My.Resources.LocalizedFormStrings.CashOrderPaymentForm_Button4_Click_The_credit_voucher_is_allready_used_on_this_order, title, False)
                Return
            End If
        Next
        Dim used As New CashPayment
        If used.Fetch("CreditNoteID=" & creditNo) Then
            ' The Replace turns placeholder {2} into {2:d}, so the invoice date prints as a short
            ' date.
            Touch.MessageBox.ShowBox(String.Format(My.Resources.LocalizedFormStrings.CashOrderPaymentForm_Button4_Click_CreditVoucher_Allready_Used.Replace("({2})", "({2:d})"), "ordre", used.Order.ID, used.Order.InvoiceDate), My.Resources.LocalizedFormStrings.CashOrderPaymentForm_Button4_Click_Used_before, False)
            Return
        End If
        Dim usedDeposit As New DepositPayment
        If usedDeposit.Fetch("DepositPaymentType=-2 and IntRef=" & creditNo) Then
            Touch.MessageBox.ShowBox(String.Format(My.Resources.LocalizedFormStrings.CashOrderPaymentForm_Button4_Click_Credit_Voucher_Allready_Used_For_Invoice_Payment, usedDeposit.Deposit.InvoiceNo), My.Resources.LocalizedFormStrings.CashOrderPaymentForm_Button4_Click_Used_before, False)
            Return
        End If
        ' The order must be flagged RefundNote; the payment amount is its RefundAmount negated.
        Dim creditNote As New Order(creditNo)
        If Not creditNote.RefundNote Then
            Touch.MessageBox.ShowBox(My.Resources.LocalizedFormStrings.CashOrderPaymentForm_Button4_Click_This_Order_Is_Not_A_Credit_Voucher, title, False)
            Return
        End If
        Dim cpn As New CashPayment(CashPayment.CashPaymentTypeEnum.CreditNote, -creditNote.RefundAmount, mOrder)
        cpn.CreditNoteID = creditNo
        mOrder.CashPayments.Add(cpn)
    End Sub

    ' Mobil
    Private Sub Button21_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button21.Click
        Dim amount = EnteredAmount()
        ' Zero or negative amounts open nothing.
        If amount <= 0 Then Return
        Using mph As New MobilePaymentForm(amount, "", False, Nothing, mOrder)
            mph.ShowDialog(Me)
            ' A row is added only when the mobile dialog reports approval, with the amount it
            ' actually charged.
            If mph.PaymentApproved Then
                mOrder.CashPayments.Add(New CashPayment(CashPayment.CashPaymentTypeEnum.MobilePay, mOrder, mph.PayedAmount, mph.TransactionId, 0, 0, Nothing))
            End If
        End Using
        TextBox1.Select()
    End Sub

    ' Valuta
    Private Sub Button11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button11.Click
        ' Remaining is clamped to zero, so an overpaid order passes 0 to the currency dialog.
        Using f As New CurrencyPaymentForm(mOrder, Math.Max(Remaining(), 0))
            f.ShowDialog(Me)
        End Using
        TextBox1.Select()
    End Sub

    Private Sub DataGridView1_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellContentClick
        ' Only clicks on the Remove button column (index 2) in a data row count; moving that
        ' column changes this index.
        If e.RowIndex < 0 OrElse e.ColumnIndex <> 2 Then Return
        RemovePayment(mOrder.CashPayments(e.RowIndex))
        TextBox1.Select()
    End Sub

    ''' <summary>
    ''' Fjerner betalingen; en kortbetaling annulleres på terminalen, et sentralt gavekort i tjenesten
    ''' og en mobilbetaling refunderes først.
    ''' </summary>
    Private Sub RemovePayment(ByVal cp As CashPayment)
        Dim couldNotCancel = My.Resources.LocalizedFormStrings.CashOrderPaymentForm_DataGridView1_CellContentClick_Could_not_cancel
        Dim user = My.Computer.Name & "\" & My.User.Name
        ' Card types cancel on the terminal only when it is integrated; manual card rows are
        ' removed directly. Any failed cancel or refund returns early, so the row stays.
        If cp.CashPaymentType >= 0 Then
            If mSetup.ITUInUse AndAlso Navigation.SharedItuForm IsNot Nothing Then
                Dim itu = Navigation.SharedItuForm
                itu.Amount = cp.Amount
                itu.Operation = ItuFormOperationEnum.CancelOperation
                itu.ShowDialog(Me)
                If itu.Result <> ItuFormResultEnum.Successful Then
                    Touch.MessageBox.ShowBox(itu.LastStatus, couldNotCancel, False)
                    Return
                End If
                mOrder.AddRecieptText(itu.PrintText)
            End If
        ElseIf cp.CashPaymentType = CashPayment.CashPaymentTypeEnum.CentralizedGiftCard Then
            ' Central gift card rows always come from AddCentral, so their use id is in
            ' mCentralUse.
            Dim cancel = New PCKBO.no.galderel.GaldeRelGiftCard.GaldeRelGiftCard().CancelUse(mSetup.LicenceNo, mCentralUse(cp), cp.Amount, user, Encrypting.Encrypt(user, "GIFTCARD_SERVICE_KEY"))
            If cancel.Result <> 0 Then
                Touch.MessageBox.ShowBox(cancel.ErrorMessage, couldNotCancel, False)
                Return
            End If
        ElseIf cp.CashPaymentType = CashPayment.CashPaymentTypeEnum.CreditNote AndAlso mCentralUse.ContainsKey(cp) Then
            Dim cancel = New PCKBO.no.galderel.GaldeRelGiftCard.GaldeRelGiftCard().CancelCreditNoteUse(mSetup.LicenceNo, cp.IntRef, mCentralUse(cp), user, Encrypting.Encrypt(user, "GIFTCARD_SERVICE_KEY"))
            If cancel.Result <> 0 Then
                Touch.MessageBox.ShowBox(cancel.ErrorMessage, couldNotCancel, False)
                Return
            End If
        ElseIf cp.CashPaymentType = CashPayment.CashPaymentTypeEnum.MobilePay Then
            ' Reopens the mobile dialog with the payment's reference to refund it; the row is
            ' removed only if that is approved.
            Using mph As New MobilePaymentForm(cp.Amount, cp.IntRef, False, Nothing, mOrder)
                mph.ShowDialog(Me)
                If Not mph.PaymentApproved Then
                    Touch.MessageBox.ShowBox(couldNotCancel, Button21.Text, False)
                    Return
                End If
            End Using
        End If
        ' Other types (cash, local gift cards and credit notes, currency) are removed with no
        ' outside call.
        mOrder.CashPayments.Remove(cp)
    End Sub

    Private Sub DataGridView1_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DataGridView1.CellFormatting
        ' Guards the row index against the list length, since formatting can run while the list is
        ' changing.
        If e.RowIndex < 0 OrElse e.RowIndex >= mOrder.CashPayments.Count OrElse e.ColumnIndex <> 0 Then Return
        Dim cp = mOrder.CashPayments(e.RowIndex)
        ' Negative rows are named Return when cash and Refund for other types.
        If cp.Amount < 0 Then
            e.Value = If(cp.CashPaymentType = CashPayment.CashPaymentTypeEnum.Cash, My.Resources.LocalizedFormStrings.CashOrderPaymentForm_DataGridView1_CellFormatting__Return, My.Resources.LocalizedFormStrings.CashOrderPaymentForm_DataGridView1_CellFormatting_Refund)
        End If
    End Sub

    ' Fullfør
    Private Sub Button10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button10.Click
        FinishSale()
    End Sub

    ''' <summary>
    ''' Avslutter betalingen: resten betales kontant (eller gis tilbake fra kontantene), avrundingen
    ''' føres, kasseautomaten eller skuffen tar imot kontantene, og dialogen svarer OK.
    ''' </summary>
    Private Sub FinishSale()
        ' Only Cash rows count as cash the customer handed over; change is limited to this.
        Dim cashPaid = mOrder.CashPayments.Where(Function(cp) cp.CashPaymentType = CashPayment.CashPaymentTypeEnum.Cash).Sum(Function(cp) cp.Amount)
        If mOrder.RefundNote Then
            ' Tilgodelapp: det som ikke er betalt tilbake, står til gode.
            mCash = 0
            mRounding = 0
        ElseIf mCash > 0 Then
            ' With full payment required, any unpaid rest blocks finishing. Otherwise, if card
            ' payments exist, the cashier must confirm that the rest is paid in cash.
            If mSetup.RequireFullPayment Then
                Touch.MessageBox.ShowBox(My.Resources.LocalizedFormStrings.CashOrderPaymentForm_FinishSale_It_is_not_paid_enough_, My.Resources.LocalizedFormStrings.CashOrderPaymentForm_FinishSale_Not_paid_enough, False)
                Return
            End If
            If mOrder.CashPayments.Any(Function(cp) cp.CashPaymentType >= 0) AndAlso
                Touch.MessageBox.ShowBox(My.Resources.LocalizedFormStrings.CashOrderPaymentForm_FinishSale_Is_it_correct_that_the_customer_will_pay_a_little_by_card_and_the_rest_in_cash_, My.Resources.LocalizedFormStrings.CashOrderPaymentForm_FinishSale_Not_paid_enough, True) = DialogResult.Cancel Then Return
        ElseIf mCash < 0 AndAlso mOrder.Amount > 0 AndAlso -mCash > cashPaid Then
            ' Vekslepenger gis bare fra kontantene kunden har gitt (resten er kontantuttak på kort).
            Touch.MessageBox.ShowBox(My.Resources.LocalizedFormStrings.CashOrderPaymentForm_FinishSale_Can_Not_Give_Back_More_Than & " " & cashPaid.ToString("n"), My.Resources.LocalizedFormStrings.CashOrderPaymentForm_ListChanged_Change_due, False)
            ' Example: order 180, cash 200 gives rest -20, mCash -20, cashPaid 200, so finishing
            ' is allowed.
            Return
        End If

        ' Net cash into the drawer; in the example 200 + (-20) = 180.
        Dim cash = cashPaid + mCash
        If mCashMachine IsNot Nothing AndAlso mCashMachine.Operational AndAlso cash <> 0 Then
            ' A non-zero result from the cash machine aborts before any row is added, so finishing
            ' can be retried.
            If mCashMachine.Deposit(cash, mOrder.ID) <> 0 Then
                Touch.MessageBox.ShowBox(mCashMachine.Message, My.Resources.LocalizedFormStrings.CashOrderPaymentForm_FinishSale_Message_from_cash_machine, False)
                Return
            End If
        ElseIf cash <> 0 AndAlso CashDrawer.IsActive Then
            CashDrawer.OpenDrawer()
        End If

        ' Resten kontant, vekslepengene som negativ kontant, og avrundingen (type -9, som på innbetalinger).
        If mCash <> 0 Then mOrder.CashPayments.Add(New CashPayment(CashPayment.CashPaymentTypeEnum.Cash, mCash, mOrder))
        ' The Add above reruns ListChanged; the new rest equals the old rounding, at most a
        ' quarter, which rounds to zero cash, so mRounding keeps its value here.
        If mRounding <> 0 Then mOrder.CashPayments.Add(New CashPayment(-9, mRounding, mOrder))

        If mITUSignature Then
            Touch.MessageBox.ShowBox(My.Resources.LocalizedFormStrings.CashOrderPaymentForm_FinishSale_Bank_cards_with_signature_were_used__Remember_to_get_a_signature_, My.Resources.LocalizedFormStrings.CashOrderPaymentForm_FinishSale_Remember_signature, False)
        End If
        ' Setting OK before Close lets FormClosing allow the close.
        DialogResult = DialogResult.OK
        Close()
    End Sub

    ''' <summary>
    ''' Vinduet lukkes ikke uten å fullføre så lenge det står betalinger på ordren.
    ''' </summary>
    Private Sub CashOrderPaymentForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Closing without OK is blocked while any payments are on the order, since they would
        ' otherwise be left unbooked.
        If DialogResult <> DialogResult.OK AndAlso mOrder.CashPayments.Count > 0 Then
            Touch.MessageBox.ShowBox(My.Resources.LocalizedFormStrings.CashOrderPaymentForm_CashOrderPaymentForm_FormClosing_1 & vbCrLf & My.Resources.LocalizedFormStrings.CashOrderPaymentForm_CashOrderPaymentForm_FormClosing_2, My.Resources.LocalizedFormStrings.CashOrderPaymentForm_CashOrderPaymentForm_FormClosing_CanNotClose, False)
            e.Cancel = True
        End If
        ' Unhooks only when the close goes ahead, so a blocked close keeps updating, and the
        ' order, which outlives the form, stops calling into it.
        If Not e.Cancel Then RemoveHandler mOrder.CashPayments.ListChanged, AddressOf ListChanged
    End Sub
End Class
