Imports PCKBO
Imports GARSATOR
Imports PELLANOR

''' <summary>
''' Collects the payments for a Deposit in a touch-style dialog and then completes the deposit. Most
''' buttons parse the typed amount and add a DepositPayment to mDeposit.Payments. Each payment
''' carries a type code for how it was paid: cash, card terminal, gift card, credit note and others.
''' Every change to that list runs ListChanged, which recomputes the remaining sum, rounds it to
''' half units in mCash and mRounding, and refreshes the labels and the suggested amount. Removing a
''' row through the grid first reverses card, central gift card and central credit note uses.
''' Button10 turns mCash and mRounding into final cash and rounding rows, then saves, updates the
''' invoice and prints. Deposit must be set before the form loads.
''' </summary>
Public Class DepositPaymentFormNew
    ''' <summary>
    ''' Deposit being paid. Set through the Deposit property before Load, because Load binds to it
    ''' and subscribes to its Payments list.
    ''' </summary>
    Private mDeposit As Deposit
    ''' <summary>
    ''' Exact remaining sum minus the rounded mCash, recalculated by ListChanged. A nonzero value
    ''' becomes a rounding payment when the deposit is completed.
    ''' </summary>
    Private mRounding As Decimal
    ''' <summary>
    ''' Remaining sum rounded to the nearest 0.5, recalculated by ListChanged. A positive value is
    ''' still owed and a negative value is change to hand back.
    ''' </summary>
    Private mCash As Decimal
    ''' <summary>
    ''' Settings loaded once in Load and read by every handler afterwards.
    ''' </summary>
    Private mSetup As Setup
    ''' <summary>
    ''' Set when a card-terminal cash-out was verified by signature. Button10 then prints the
    ''' terminal receipt after the deposit receipt.
    ''' </summary>
    Private mITUSignature As Boolean

    Public Property Deposit() As Deposit
        Get
            Return mDeposit
        End Get
        Set(ByVal value As Deposit)
            mDeposit = value
        End Set
    End Property

    ''' <summary>
    ''' Keystrokes reach this handler even when another control has focus, so typing works without
    ''' first tapping a text box.
    ''' </summary>
    Private Sub CashOrderPaymentForm_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        If Me.ActiveControl Is TextBox1 OrElse _
          Me.ActiveControl Is TextBox2 Then
            ' In the two amount boxes only digits, backspace and a first comma pass. A second
            ' comma is rejected once the active box already contains one.
            If (e.KeyChar < "0" OrElse e.KeyChar > "9") AndAlso _
            e.KeyChar <> ControlChars.Back AndAlso _
            (e.KeyChar <> "," OrElse Me.ActiveControl.Text.Contains(",")) Then
                e.Handled = True
            End If
        Else
            ' Any other keystroke moves focus to TextBox1 and is replayed there. SendKeys treats
            ' the characters +^%~(){} as commands, so they are wrapped in braces to be sent
            ' literally.
            TextBox1.Select()
            SendKeys.Send(If("+^%~(){}".IndexOf(e.KeyChar) >= 0, "{" & e.KeyChar & "}", e.KeyChar.ToString))
        End If
    End Sub

    ''' <summary>
    ''' Builds the grid by hand and binds it to the payment list. Column index 2 is the button
    ''' column that the grid handlers below check for.
    ''' </summary>
    Private Sub CashOrderPaymentForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        mSetup = New Setup()

        Button2.Visible = mSetup.ShowGiftAmount
        Button4.Visible = mSetup.ShowReturnAmount

        DataGridView1.AutoGenerateColumns = False
        With DataGridView1.Columns
            ' Add returns the new column's index, which Item uses to reach the column and set its
            ' binding.
            With .Item(.Add("Name", "Navn"))
                .DataPropertyName = "Name"
            End With
            .Item("Name").Width = 130

            With .Item(.Add("Amount", "Beløp"))
                .DataPropertyName = "Amount"
            End With
            .Item("Amount").Width = 145
            .Item("Amount").DefaultCellStyle.Format = "n"
            .Item("Amount").DefaultCellStyle.Alignment = _
                DataGridViewContentAlignment.MiddleRight

            Dim dc As New DataGridViewButtonColumn
            dc.Name = "Remove"
            dc.Text = "Fjern"
            dc.DefaultCellStyle.Font = New System.Drawing.Font("Arial", 8.25)
            dc.UseColumnTextForButtonValue = True
            dc.Width = 60
            .Add(dc)
        End With

        ' One-way binding: the label shows the deposit amount with the "n" format and never writes
        ' back to it.
        Label2.DataBindings.Add("Text", mDeposit, "Amount", True, _
            DataSourceUpdateMode.Never, 0, "n")

        ' The handler is attached before ResetBindings so that the reset raises ListChanged once.
        ' That first call fills mCash, the labels and TextBox1 before the user types anything.
        AddHandler mDeposit.Payments.ListChanged, AddressOf ListChanged
        mDeposit.Payments.ResetBindings()
        DataGridView1.DataSource = mDeposit.Payments

        TextBox1.Select()
    End Sub

    ''' <summary>
    ''' Adds a cash payment of type -1. The amount is the sum of both text boxes, and empty or
    ''' unparsable text counts as zero.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim Amount As Decimal
        Decimal.TryParse(TextBox1.Text, Amount)
        Dim c As Decimal
        Decimal.TryParse(TextBox2.Text, c)
        Amount += c

        If Amount > 0 Then
            ' Rounds to the nearest 0.5 with halves going up. For example 123.30 gives 246.6,
            ' which rounds to 247 and halves to 123.50. 123.20 gives 246.4, which becomes 246 and
            ' then 123.00.
            Amount = System.Math.Round(Amount * 2, MidpointRounding.AwayFromZero) / 2
            mDeposit.Payments.Add( _
                New DepositPayment(-1, Amount, mDeposit))
        End If

        TextBox1.Select()
    End Sub

    ''' <summary>
    ''' Pays out money, through the card terminal when it is in use and otherwise as a type 0
    ''' payment.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim Amount As Decimal
        Decimal.TryParse(TextBox1.Text, Amount)
        Dim c As Decimal
        Decimal.TryParse(TextBox2.Text, c)
        Amount += c

        If Amount > 0 Then
            ' Asks for confirmation when the amount exceeds the deposit amount by more than 1000.
            ' Cancelling leaves without adding anything.
            If (Amount > mDeposit.Amount + 1000) AndAlso (New Touch.MessageBox("Stemmer det at kunden skal ha ut over 1000kr?", "Stort uttak", True).ShowDialog() = DialogResult.Cancel) Then Exit Sub

            ' The shared terminal form is reused. Amount and Operation are set first, and its
            ' Result is read after the modal dialog closes.
            If mSetup.ITUInUse AndAlso Not Navigation.SharedItuForm Is Nothing Then
                Navigation.SharedItuForm.Amount = Amount
                Navigation.SharedItuForm.Operation = ItuFormOperationEnum.CashOutOperation
                Navigation.SharedItuForm.ShowDialog()

                If Navigation.SharedItuForm.Result = ItuFormResultEnum.ITUTransactionSuccessful Then
                    ' The payment row is added only when the terminal reports an accumulator state
                    ' below UpdateError in the enum order. The receipt text is appended whenever
                    ' the transaction succeeded.
                    If Navigation.SharedItuForm.AccumulatorUpdate < ITUFormAccumulatorUpdateEnum.UpdateError Then
                        ' The card issuer value becomes the payment type, so these rows are the
                        ' ones with type above zero that the grid cancels through the terminal.
                        mDeposit.Payments.Add( _
                            New DepositPayment( _
                            Navigation.SharedItuForm.CardIssuer, _
                            Navigation.SharedItuForm.Amount, _
                            mDeposit))
                    End If
                    If Navigation.SharedItuForm.VerificationMethod = ITUFormVerificationMethodEnum.Signatur Then
                        mITUSignature = True
                    End If
                    mDeposit.ReceiptText &= Navigation.SharedItuForm.PrintText
                End If
            Else
                ' Type 0 marks a payment taken without the terminal. Removing it from the grid
                ' does not contact the terminal.
                mDeposit.Payments.Add( _
                    New DepositPayment(0, _
                        Amount, mDeposit))
            End If

        End If

        TextBox1.Select()
    End Sub

    ''' <summary>
    ''' Runs on every change to the payment list and keeps mCash, mRounding and the labels
    ''' consistent with it.
    ''' </summary>
    Private Sub ListChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ListChangedEventArgs)
        Dim Remaining As Decimal = mDeposit.Amount
        For Each p As DepositPayment In mDeposit.Payments
            Remaining -= p.Amount
        Next

        ' When the payments have gone past the deposit amount, the remaining sum changes sign. The
        ' doubled value is then moved 0.01 toward zero before rounding, so exact halves round
        ' toward zero.
        If Math.Sign(Remaining) <> System.Math.Sign(mDeposit.Amount) Then
            ' Example with a deposit of 100 and payments of 150.25. Remaining is -50.25, and
            ' -100.5 + 0.01 = -100.49 rounds to -100, giving change of 50.00 and mRounding -0.25.
            ' Without the shift the result would be 50.50.
            mCash = System.Math.Round(CDec((Remaining * 2) - (0.01 * System.Math.Sign(Remaining))), 0, MidpointRounding.AwayFromZero) / 2
        Else
            ' Example: remaining 40.30 doubles to 80.6, which rounds to 81, so mCash is 40.50 and
            ' mRounding is -0.20.
            mCash = System.Math.Round(Remaining * 2, 0, MidpointRounding.AwayFromZero) / 2
        End If
        mRounding = Remaining - mCash

        If mCash < 0 Then
            Label4.Text = "Tilbake"
            Label5.Text = (-mCash).ToString("n")
            TextBox1.Text = String.Empty
            Button13.Text = String.Empty
        Else
            Label4.Text = "Rest å betale"
            Label5.Text = mCash.ToString("n")
            ' With the card terminal in use, the unrounded remaining sum is suggested so a card
            ' can pay it exactly. Otherwise the rounded cash figure is suggested.
            If mSetup.ITUInUse Then
                TextBox1.Text = Remaining.ToString("n")
                Button13.Text = Remaining.ToString("n")
            Else
                TextBox1.Text = mCash.ToString("n")
                Button13.Text = mCash.ToString("n")
            End If
        End If

        ' A decimal in an If counts as true when it is nonzero, so the rounding labels appear only
        ' when rounding occurred.
        If mRounding Then
            Label7.Visible = True
            Label8.Visible = True
            Label8.Text = mRounding.ToString("n")
        Else
            Label8.Visible = False
            Label7.Visible = False
        End If
        ' The second box is cleared after every change so its value cannot be added twice to the
        ' next payment.
        TextBox2.Text = String.Empty
    End Sub

    ''' <summary>
    ''' Quick cash buttons: the button caption is the amount, so each caption must be a decimal
    ''' number that CDec can convert.
    ''' </summary>
    Private Sub Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click, Button6.Click, Button7.Click, Button8.Click, Button9.Click
        mDeposit.Payments.Add( _
            New DepositPayment(-1, CDec(CType(sender, Button).Text), _
            mDeposit))
    End Sub

    ''' <summary>
    ''' Button13 shows the suggested amount set by ListChanged. Clicking it copies that amount into
    ''' TextBox1 and clears the second box.
    ''' </summary>
    Private Sub Button13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button13.Click
        TextBox1.Text = Button13.Text
        TextBox2.Text = String.Empty
        TextBox1.Select()
    End Sub

    ''' <summary>
    ''' Adds gift card payments. A centralized card is checked through the web service, a local
    ''' serial-numbered card against local balances, and otherwise a plain type -3 row is added.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim Amount As Decimal
        Decimal.TryParse(TextBox1.Text, Amount)
        Dim c As Decimal
        Decimal.TryParse(TextBox2.Text, c)
        Amount += c

        If PCKBO.Setup.SharedCentralizedGiftCardId > 0 Then
            ' Centralized giftcards

            Dim numInput As New Touch.NumInput
            numInput.Controls("Heading").Text = "Sentralt gavekort nr"
            numInput.Text = "Sentralt gavekort nr"
            If numInput.ShowDialog = Windows.Forms.DialogResult.OK Then
                Dim giftCardNumber As String = numInput.Controls("Answer").Text.Trim()

                Dim gc As New PCKBO.no.galderel.GaldeRelGiftCard.GaldeRelGiftCard()
                Dim giftCardUse As PCKBO.no.galderel.GaldeRelGiftCard.GiftCardUse

                ' The typed amount is sent as the wanted amount. The row added afterwards uses
                ' giftCardUse.Amount, the figure the service returns.
                Dim allowedAmount As Decimal = Amount

                giftCardUse = gc.Use(mSetup.LicenceNo, giftCardNumber, allowedAmount, My.Computer.Name & "\" & My.User.Name, Encrypting.Encrypt(My.Computer.Name & "\" & My.User.Name, "GIFTCARD_SERVICE_KEY"))

                If giftCardUse.Result = 0 Then

                    ' Handles a small leftover balance that stays above zero but below the
                    ' threshold. The first use is booked immediately, then the summary offers to
                    ' spend the rest.
                    If giftCardUse.CurrentAmount > 0 AndAlso giftCardUse.CurrentAmount < mSetup.GiftCardThreshold Then
                        ' offer to use all to avoid left-over money
                        Dim gcs As New PCKGiftCardSummaryForm( _
                                giftCardUse.GiftCardNo, giftCardUse.InitialAmount, giftCardUse.PreviousAmount, giftCardUse.Amount, giftCardUse.CurrentAmount, _
                                mSetup.GiftCardThreshold)
                        mDeposit.Payments.Add(New DepositPayment(-10, giftCardUse.Amount, mDeposit, giftCardUse.ID, giftCardUse.GiftCardNo))
                        If gcs.ShowDialog() = Windows.Forms.DialogResult.OK Then
                            ' The second call asks for GiftCardThreshold as the amount. Whatever
                            ' amount the service returns is added as a second row with its own use
                            ' ID.
                            giftCardUse = gc.Use(mSetup.LicenceNo, giftCardNumber, mSetup.GiftCardThreshold, My.Computer.Name & "\" & My.User.Name, Encrypting.Encrypt(My.Computer.Name & "\" & My.User.Name, "GIFTCARD_SERVICE_KEY"))
                            If giftCardUse.Result = 0 Then
                                mDeposit.Payments.Add(New DepositPayment(-10, giftCardUse.Amount, mDeposit, giftCardUse.ID, giftCardUse.GiftCardNo))
                            Else
                                Touch.MessageBox.ShowBox(giftCardUse.ErrorMessage, "Kunne ikke bruke opp resten", False)
                            End If
                        Else
                            ' skipped offer of complete payment, so ignore
                        End If
                    Else
                        ' Normal case: books the use and shows the summary unless that setting
                        ' turns the summary off.
                        mDeposit.Payments.Add(New DepositPayment(-10, giftCardUse.Amount, mDeposit, giftCardUse.ID, giftCardUse.GiftCardNo))
                        If Not SetupUI.GetDoNotShowGiftCardSummary() Then
                            Dim gcs As New PCKGiftCardSummaryForm( _
                                    giftCardUse.GiftCardNo, giftCardUse.InitialAmount, giftCardUse.PreviousAmount, giftCardUse.Amount, giftCardUse.CurrentAmount, _
                                    0)
                            gcs.ShowDialog()
                        End If
                    End If

                    ' mCash is read after the payment was added, so it already reflects the
                    ' ListChanged recalculation. The deposit completes without further input only
                    ' when nothing remains to pay.
                    If SetupUI.GetDoNotShowGiftCardSummary() AndAlso _
                                    mSetup.AutoCompleteSale AndAlso _
                                    mCash <= 0 Then

                        Button10_Click(Button10, New System.EventArgs)

                    End If

                    TextBox1.Select()
                Else
                    Touch.MessageBox.ShowBox(giftCardUse.ErrorMessage, "Kunne ikke bruke gavekort", False)
                End If
            Else
                ' abort
            End If
        ElseIf mSetup.GiftCardArticleID > 0 AndAlso New Article(mSetup.GiftCardArticleID).SerialNumbers > 0 Then
            Dim numInput As New Touch.NumInput
            numInput.Controls("Heading").Text = "Gavekort nr"
            numInput.Text = "Gavekort nr"
            If numInput.ShowDialog = Windows.Forms.DialogResult.OK Then
                Dim giftcardNo As String = numInput.Controls("Answer").Text.Trim

                ' The same local card may appear only once per deposit. It is matched by type -3
                ' and card number in StringRef.
                For Each p As DepositPayment In mDeposit.Payments
                    If p.DepositPaymentType = -3 AndAlso p.StringRef = giftcardNo Then
                        System.Windows.Forms.MessageBox.Show("Dette gavekortet er allerede brukt på denne innbetalingen. Fjern den forrige og legg inn nytt beløp...")
                        Exit Sub
                    End If
                Next
                Dim giftcardAmount As Decimal = GiftCard.GetBalance(giftcardNo)
                If giftcardAmount > 0 Then
                    ' Caps the payment at the card balance. For example, a balance of 520 with 600
                    ' typed gives 520.
                    If Amount > giftcardAmount Then
                        Amount = giftcardAmount
                    End If
                    ' Example: balance 520, typed 500 and threshold 50. The leftover of 20 is
                    ' below the threshold, so the summary offers the full 520, and OK raises
                    ' Amount to 520.
                    If giftcardAmount - Amount > 0 AndAlso _
                        giftcardAmount - Amount < mSetup.GiftCardThreshold Then
                        'korriger slik at hele beløpet går opp
                        Dim saleAmount As Decimal = GiftCard.GetSale(giftcardNo)
                        Dim gcs As New PCKGiftCardSummaryForm(giftcardNo, saleAmount, saleAmount - giftcardAmount, Amount, giftcardAmount - Amount, mSetup.GiftCardThreshold)
                        If gcs.ShowDialog() = DialogResult.OK Then
                            Amount = giftcardAmount
                        End If
                    ElseIf Not SetupUI.GetDoNotShowGiftCardSummary Then
                        Dim saleAmount As Decimal = GiftCard.GetSale(giftcardNo)
                        Dim gcs As New PCKGiftCardSummaryForm(giftcardNo, saleAmount, saleAmount - giftcardAmount, Amount, giftcardAmount - Amount, 0)
                        gcs.ShowDialog()
                    End If
                    ' Stores the card number in StringRef, which is what the duplicate check above
                    ' compares.
                    mDeposit.Payments.Add( _
                        New DepositPayment(-3, Amount, mDeposit, 0, giftcardNo))
                    TextBox1.Select()
                    If SetupUI.GetDoNotShowGiftCardSummary AndAlso mSetup.AutoCompleteSale AndAlso mCash <= 0 Then
                        Button10_Click(Button10, New System.EventArgs)
                    End If
                Else
                    Dim mb As New Touch.MessageBox("Dette gavekortet er brukt opp.", "Ikke gyldig")
                    mb.ShowDialog()
                End If
            End If
        Else
            ' No serial-numbered gift card article is configured, so only the amount is recorded,
            ' without a card number or balance check.
            If Amount > 0 Then
                mDeposit.Payments.Add( _
                    New DepositPayment(-3, Amount, mDeposit))
            End If

            TextBox1.Select()
        End If
    End Sub

    ''' <summary>
    ''' Adds credit note payments, centrally through the web service or locally against stored
    ''' orders. Entering "0" in either branch books the typed amount as type -2 without any lookup.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Dim Amount As Decimal
        Decimal.TryParse(TextBox1.Text, Amount)
        Dim c As Decimal
        Decimal.TryParse(TextBox2.Text, c)
        Amount += c

        If PCKBO.Setup.SharedCentralizedGiftCardId > 0 Then
            ' Centralized creditnote

            Dim numInput As New Touch.NumInput
            numInput.Controls("Heading").Text = "Tilgodelapp nr"
            numInput.Text = "Tilgodelapp nr"
            If numInput.ShowDialog() = Windows.Forms.DialogResult.OK Then
                Dim creditNoteNumber As String = numInput.Controls("Answer").Text.Trim()

                If creditNoteNumber = "0" Then
                    mDeposit.Payments.Add(New DepositPayment(-2, Amount, mDeposit))
                    Exit Sub
                ElseIf Not String.IsNullOrEmpty(creditNoteNumber) Then
                    ' Rejects a note number that already matches the StringRef of any payment on
                    ' this deposit.
                    For Each p As DepositPayment In mDeposit.Payments
                        If p.StringRef = creditNoteNumber Then
                            Touch.MessageBox.ShowBox("Tilgodelappen er allerede brukt på denne innbetalingen...", "Allerede i bruk", False)
                            Exit Sub
                        End If
                    Next

                    Dim gc As New PCKBO.no.galderel.GaldeRelGiftCard.GaldeRelGiftCard()
                    ' On Result 0 the row takes the service's amount, ID and number. Any other
                    ' result shows the service's error message and adds nothing.
                    Dim creditNoteUse As PCKBO.no.galderel.GaldeRelGiftCard.CreditNoteUse = gc.UseCreditNote(mSetup.LicenceNo, creditNoteNumber, My.Computer.Name & "\" & My.User.Name, Encrypting.Encrypt(My.Computer.Name & "\" & My.User.Name, "GIFTCARD_SERVICE_KEY"), True)
                    If creditNoteUse.Result = 0 Then
                        mDeposit.Payments.Add(New DepositPayment(-11, creditNoteUse.Amount, mDeposit, creditNoteUse.CreditNoteId, creditNoteUse.CreditNoteNo))
                    ElseIf creditNoteUse.Result = 2 Then
                        Touch.MessageBox.ShowBox(creditNoteUse.ErrorMessage, "Feilmelding", False)
                    Else
                        Touch.MessageBox.ShowBox(creditNoteUse.ErrorMessage, "Feilmelding", False)
                    End If
                Else
                    Dim mb As New Touch.MessageBox("Ikke et gyldig tilgodelappnr.", "Ikke gyldig nr.")
                    mb.ShowDialog()
                    Exit Sub
                End If

            Else
                ' Aborted

            End If

        Else
            ' Local creditnote

            Dim numInput As New Touch.NumInput
            numInput.Controls("Heading").Text = "Tilgodelapp nr"
            numInput.Text = "Tilgodelapp nr"
            If numInput.ShowDialog = Windows.Forms.DialogResult.OK Then
                Dim CreditNo As Integer
                Dim CreditNoInput As String = numInput.Controls("Answer").Text.Trim
                If CreditNoInput = "0" Then
                    mDeposit.Payments.Add( _
                        New DepositPayment(-2, Amount, mDeposit))
                    Exit Sub
                End If
                ' Only a positive whole number is accepted as a local note number. Anything else
                ' shows the invalid-number message.
                If Integer.TryParse(CreditNoInput, CreditNo) AndAlso CreditNo > 0 Then
                    ' A local note is referenced by IntRef. It is rejected if any current payment,
                    ' whatever its type, carries the same IntRef.
                    For Each p As DepositPayment In mDeposit.Payments
                        If p.IntRef = CreditNo Then
                            'Feilmelding
                            Touch.MessageBox.ShowBox("Tilgodelappen er allerede brukt på denne innbetalingen...", "Allerede i bruk", False)
                            Exit Sub
                        End If
                    Next
                    ' The note is also rejected when an earlier cash payment or deposit payment
                    ' already used it. The message names where it was used.
                    Dim usedCashPayment As New CashPayment
                    If usedCashPayment.Fetch("CreditNoteID=" & CreditNo) Then
                        'Feilmelding
                        Dim Betalingstype As String = String.Empty
                        ' Turns the order type into a word for the message. Other order types
                        ' leave that word empty.
                        Select Case usedCashPayment.Order.OrderType
                            Case OrderType.Hold : Betalingstype = "parkert"
                            Case OrderType.Normal : Betalingstype = "kontant"
                            Case OrderType.RefundNote : Betalingstype = "kreditt"
                            Case OrderType.Webshop : Betalingstype = "Webshop"
                        End Select
                        Dim mb As New Touch.MessageBox("Tilgodelappen er allerede brukt som betaling på " & Betalingstype & " ordre nr. " & usedCashPayment.Order.ID, "Allerede brukt")
                        mb.ShowDialog()
                        Exit Sub
                    End If
                    Dim usedDepositPayment As New DepositPayment
                    If usedDepositPayment.Fetch("IntRef=" & CreditNo) Then
                        'Feilmelding
                        Dim mb As New Touch.MessageBox("Tilgodelappen er allerede brukt som betaling på innbetaling den " & usedDepositPayment.Deposit.DepositDate.ToShortDateString, "Allerede brukt")
                        mb.ShowDialog()
                        Exit Sub
                    End If
                    Dim CreditNote As New Order(CreditNo)
                    If CreditNote.RefundNote Then
                        ' The value of the note is its amount minus the cash payments already made
                        ' against it. The row stores the negated value, so an amount of -200 with
                        ' no payments is added as 200.
                        Amount = CreditNote.Amount
                        For Each cp As CashPayment In CreditNote.CashPayments
                            Amount -= cp.Amount
                        Next
                        mDeposit.Payments.Add(New DepositPayment(-2, -Amount, mDeposit, CreditNo, String.Empty))
                    Else
                        'Feilmelding
                        Dim mb As New Touch.MessageBox("Dette er ikke en tilgodelapp.", "Ikke gyldig nr.")
                        mb.ShowDialog()
                        Exit Sub
                    End If
                Else
                    'Feilmelding
                    Dim mb As New Touch.MessageBox("Ikke et gyldig tilgodelappnr.", "Ikke gyldig nr.")
                    mb.ShowDialog()
                    Exit Sub
                End If
            End If
        End If

        TextBox1.Select()
    End Sub

    ''' <summary>
    ''' Handles the remove button in column 2. It reverses external transactions before removing the
    ''' row, and a failed reversal leaves the row in place.
    ''' </summary>
    Private Sub DataGridView1_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellContentClick
        If e.ColumnIndex = 2 Then
            ' Types above zero are card-terminal payments. With the terminal active they are
            ' removed only after a successful cancel, and the cancel receipt text is appended.
            If mDeposit.Payments(e.RowIndex).DepositPaymentType > 0 Then
                If mSetup.ITUInUse AndAlso Not Navigation.SharedItuForm Is Nothing Then
                    Navigation.SharedItuForm.Amount = mDeposit.Payments(e.RowIndex).Amount
                    Navigation.SharedItuForm.Operation = ItuFormOperationEnum.CancelOperation
                    Navigation.SharedItuForm.ShowDialog()

                    If Navigation.SharedItuForm.Result = ItuFormResultEnum.ITUTransactionSuccessful Then
                        mDeposit.Payments.RemoveAt(e.RowIndex)
                        mDeposit.ReceiptText &= Navigation.SharedItuForm.PrintText
                    End If
                Else
                    mDeposit.Payments.RemoveAt(e.RowIndex)
                End If
            ElseIf mDeposit.Payments(e.RowIndex).DepositPaymentType = -10 Then
                ' A central gift card row needs the use ID in IntRef to be cancelled. Without it
                ' the row cannot be removed.
                If mDeposit.Payments(e.RowIndex).IntRef > 0 Then
                    Dim gc As New PCKBO.no.galderel.GaldeRelGiftCard.GaldeRelGiftCard()
                    ' Sends the use ID and the row amount so the service can restore the card. The
                    ' returned balances are shown in the summary after removal.
                    Dim cancelUse As PCKBO.no.galderel.GaldeRelGiftCard.GiftCardCancelUse = gc.CancelUse(mSetup.LicenceNo, mDeposit.Payments(e.RowIndex).IntRef, mDeposit.Payments(e.RowIndex).Amount, My.Computer.Name & "\" & My.User.Name, Encrypting.Encrypt(My.Computer.Name & "\" & My.User.Name, "GIFTCARD_SERVICE_KEY"))
                    If cancelUse.Result = 0 Then
                        mDeposit.Payments.RemoveAt(e.RowIndex)
                        Dim giftcardSummary As New PCKGiftCardSummaryForm( _
                                    cancelUse.GiftCardNo, cancelUse.InitialAmount, cancelUse.PreviousAmount, cancelUse.Amount, cancelUse.CurrentAmount, 0)
                        giftcardSummary.ShowDialog()
                    Else
                        Touch.MessageBox.ShowBox(cancelUse.ErrorMessage, "Kunne ikke angre", False)
                    End If
                Else
                    Dim mb As New Touch.MessageBox("Sentraltgavekort mangler ID...", "Kunne ikke angre")
                    mb.ShowDialog()
                End If
            ElseIf mDeposit.Payments(e.RowIndex).DepositPaymentType = -11 Then
                If mDeposit.Payments(e.RowIndex).IntRef > 0 Then
                    Dim gc As New PCKBO.no.galderel.GaldeRelGiftCard.GaldeRelGiftCard()
                    ' The central credit note is cancelled using both its number in StringRef and
                    ' its ID in IntRef.
                    Dim cancelUse As PCKBO.no.galderel.GaldeRelGiftCard.CreditNoteCancelUse = gc.CancelCreditNoteUse(mSetup.LicenceNo, mDeposit.Payments(e.RowIndex).StringRef, mDeposit.Payments(e.RowIndex).IntRef, My.Computer.Name & "\" & My.User.Name, Encrypting.Encrypt(My.Computer.Name & "\" & My.User.Name, "GIFTCARD_SERVICE_KEY"))

                    If cancelUse.Result = 0 Then
                        mDeposit.Payments.RemoveAt(e.RowIndex)
                    Else
                        Touch.MessageBox.ShowBox(cancelUse.ErrorMessage, "Kunne ikke angre", False)
                    End If
                Else
                    Dim mb As New Touch.MessageBox("Sentral tilgodelapp mangler ID...", "Kunne ikke angre")
                    mb.ShowDialog()
                End If
            Else
                ' All remaining types, including 0, -1, -2, -3, -4 and -9, are removed locally
                ' with no outside call.
                mDeposit.Payments.RemoveAt(e.RowIndex)
            End If
        End If

        TextBox1.Select()
    End Sub

    Private Sub TextBox1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Click
        TextBox1.SelectAll()
    End Sub

    Private Sub TextBox1_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Enter
        TextBox1.SelectAll()
    End Sub

    Private Sub TextBox2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.Click
        TextBox2.SelectAll()
    End Sub

    Private Sub TextBox2_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.Enter
        TextBox2.SelectAll()
    End Sub

    ''' <summary>
    ''' Replaces the default button caption in the remove column for rows of type zero and above.
    ''' </summary>
    Private Sub DataGridView1_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DataGridView1.CellFormatting
        If e.ColumnIndex = 2 Then
            If mDeposit.Payments(e.RowIndex).DepositPaymentType >= 0 Then
                e.Value = "Annuler"
            End If
        End If
    End Sub

    ''' <summary>
    ''' Completes the deposit: settles the remainder in cash, books rounding, saves, updates the
    ''' invoice, and prints or opens the drawer.
    ''' </summary>
    Private Sub Button10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button10.Click
        If mCash > 0 Then
            ' With full payment required, an open balance blocks completion completely.
            If mSetup.RequireFullPayment Then
                System.Windows.Forms.MessageBox.Show("Det er ikke betalt nok...", "Ikke nok betalt", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
            ' One confirmation is asked for each payment of type zero or above, and any Cancel
            ' stops completion.
            For Each p As DepositPayment In mDeposit.Payments
                If p.DepositPaymentType >= 0 Then
                    Dim mb As New Touch.MessageBox("Stemmer det at kunden skal betale litt med kort og resten kontant?", "Restbeløp etter bankkort", True)
                    If mb.ShowDialog = Windows.Forms.DialogResult.Cancel Then
                        Exit Sub
                    End If
                End If
            Next
            'Contanteringsinnbetaling
            mDeposit.Payments.Add(New DepositPayment(-1, mCash, mDeposit))
        End If

        ' Adding the cash row has just rerun ListChanged. Example: remaining 40.30 gives mCash
        ' 40.50. After adding it, the remaining sum is -0.20, which rounds to 0, so mRounding
        ' stays -0.20 and is booked here.
        If mRounding Then
            'Avrunding
            mDeposit.Payments.Add(New DepositPayment(-9, mRounding, mDeposit))
        End If

        ' The date is set before Save and is reused as the invoice payment time below.
        mDeposit.DepositDate = Date.Now
        mDeposit.Save()

        ' Errors while updating the invoice are shown but do not stop printing or closing. The
        ' deposit has already been saved at this point.
        Dim statusWindow As Status = Nothing
        Try
            statusWindow = New Status("Oppdaterer fakturastatus...")
            PrintRemindersForm.CheckFirstTime()
            PrintRemindersForm.MakeInvoices()
            statusWindow.Unload()
            statusWindow = Nothing

            Dim i As New InvoicePayment
            i.InvoiceNo = mDeposit.InvoiceNo
            ' A payment for the full deposit amount is recorded as non-cash only when the
            ' deposit's invoice number resolves to an existing invoice.
            If i.Invoice.ID > 0 Then
                i.Amount = mDeposit.Amount
                i.DateTime = mDeposit.DepositDate
                i.SetPaymentType(PCKBO.InvoicePaymentType.NonCash)
                i.AcceptChanges()
                PCKBO.Invoice.CheckState(CInt(i.Invoice.ID))
            End If

        Catch ex As Exception
            If statusWindow IsNot Nothing Then statusWindow.Unload()
            Touch.MessageBox.ShowBox("Kunne ikke oppdatere fakturastatus: " & ex.Message, "Feilmelding", False)
        End Try

        Dim printer As New PrintDeposit
        printer.Deposit = mDeposit

        ' With CheckBox1 unchecked, the receipt goes to the cash printer, preceded by the
        ' configured raw string. Checked, it goes to the normal printer with no raw string.
        If Not CheckBox1.Checked Then
            Dim s As String = String.Empty
            ' The setting is read two hex digits at a time, and each pair becomes one character.
            ' An empty setting yields an empty string and nothing is sent.
            For OpenCashDrawerStringKey As Integer = 1 To mSetup.OpenCashDrawerHexString.Length Step 2
                s = s & Chr(Convert.ToInt32(Mid(mSetup.OpenCashDrawerHexString, OpenCashDrawerStringKey, 2), 16))
            Next
            If s <> String.Empty Then
                RawPrinterHelper.SendStringToPrinter(mSetup.CashPrinter, s)
            End If

            printer.Print(mSetup.CashPrinter)
            If mITUSignature Then
                printer.PrintItuReceipt(mSetup.CashPrinter)
            End If
        Else
            printer.Print(mSetup.Printer)
        End If

        ' Setting OK lets the caller tell a completed deposit from one closed with Button12.
        DialogResult = Windows.Forms.DialogResult.OK
        Close()
    End Sub

    ''' <summary>
    ''' Closes without saving. Rows already added stay in mDeposit.Payments, and a ShowDialog caller
    ''' gets Cancel.
    ''' </summary>
    Private Sub Button12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button12.Click
        Close()
    End Sub

    ''' <summary>
    ''' Adds the summed amount as a type -4 payment when it is above zero.
    ''' </summary>
    Private Sub Button11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button11.Click
        Dim Amount As Decimal
        Decimal.TryParse(TextBox1.Text, Amount)
        Dim c As Decimal
        Decimal.TryParse(TextBox2.Text, c)
        Amount += c

        If Amount > 0 Then
            mDeposit.Payments.Add( _
                New DepositPayment(-4, Amount, mDeposit))
        End If
        TextBox1.Select()
    End Sub

    ''' <summary>
    ''' Writes a payment log entry with the given text, tagged with this machine, the user, and the
    ''' deposit's employee and customer.
    ''' </summary>
    Private Sub WriteToLog(ByVal Value As String)
        PCKBO.Log.WriteLog(PCKBO.LogTypeEnum.Betaling, My.Computer.Name, My.User.Name, 0, mDeposit.Employee.ID, mDeposit.Employee.Name, mDeposit.Customer.ID, mDeposit.Customer.CustomerNo, Value, 0D, True)
    End Sub
End Class
