Imports PELLANOR
Imports PCKBO

''' <summary>
''' Selvbetjent kasse: kunden skanner eller taster inn strekkoden, kan endre antallet på en linje, og
''' betaler hele ordren med bankkort (Navigation.SharedItuForm), gavekort (sentralt eller lokalt) eller
''' mobil. Salget lagres, signeres og skrives ut som i kassen; Esc angrer ordren. Navigation åpner den
''' uten argumenter når Setup.SelfServiceOrderForm er satt.
''' </summary>
Public Class SelfServiceOrderForm
    ''' <summary>
    ''' WithEvents lets Cleared, Saving and GuiNotification from this one order be handled below.
    ''' The same Order object is reused for every sale and cleared after each one.
    ''' </summary>
    Private WithEvents mOrder As Order
    ''' <summary>
    ''' A per-instance setup, read for customer, location, employee, printers and payment options.
    ''' Shared settings are read through Setup's shared members.
    ''' </summary>
    Private mSetup As Setup
    ''' <summary>
    ''' The setup's employee at startup. InitOrder puts it back after each clear when
    ''' RememberCashEmployee is on.
    ''' </summary>
    Private mLastEmployeeID As Integer

    Public Sub New()
        InitializeComponent()
        mSetup = New Setup()
        mOrder = New Order
        ' No customer can be created from this order, and its prices are gross.
        mOrder.Customer.SetDenyCreate(True)
        mOrder.SetUseGrossPrice(True)
        If mSetup.EmployeeID > 0 Then
            mOrder.Employee.ID = mSetup.EmployeeID
            mLastEmployeeID = mOrder.Employee.ID
        End If
        ' InitOrder runs here and again from mOrder_Cleared, so every sale starts from the same
        ' defaults.
        InitOrder()
    End Sub

    Private Sub InitOrder()
        If mSetup.RememberCashEmployee Then
            ' When the option is on, the employee is reset to the startup employee, which stays 0
            ' if setup had none.
            mOrder.Employee.ID = mLastEmployeeID
        End If
        ' A per-user cash customer number wins over the general one. 0 means the user has none.
        If mSetup.UserCashCustomer = 0 Then
            mOrder.Customer.CustomerNo = mSetup.CashCustomer
        Else
            mOrder.Customer.CustomerNo = mSetup.UserCashCustomer
        End If
        mOrder.Location.ID = mSetup.LocationID
        mOrder.AlternativeTax = mSetup.DefaultAlternativeTax
        mOrder.ShippingMethod.ID = mSetup.ShippingMethodId
    End Sub

    Private Sub SelfServiceOrderForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The form covers the whole primary screen.
        Me.Left = 0
        Me.Top = 0
        Me.Width = Screen.PrimaryScreen.Bounds.Width
        Me.Height = Screen.PrimaryScreen.Bounds.Height

        Label1.Text = My.Resources.SelfServiceOrderFormStrings.ScanOrEnterBarcode
        Button1.Text = My.Resources.SelfServiceOrderFormStrings.ChangeCount
        ' Betalingsknappene heter som betalingsmåtene på kvitteringen.
        Button3.Text = New CashPayment(0, 0, mOrder).Name
        ' Names central gift cards when a centralized gift-card ID is set, else local ones, which
        ' is the same choice Button4 makes.
        Button4.Text = New CashPayment(If(Setup.SharedCentralizedGiftCardId > 0, CashPayment.CashPaymentTypeEnum.CentralizedGiftCard, CashPayment.CashPaymentTypeEnum.GiftCard), 0, mOrder).Name
        Button5.Text = New CashPayment(CashPayment.CashPaymentTypeEnum.MobilePay, 0, mOrder).Name
        ' The mobile button is shown only when mobile payment is active.
        Button5.Visible = SetupMobilePayment.IsActive()

        DataGridView1.AutoGenerateColumns = False
        With DataGridView1.Columns
            ' Add returns the new column's index, which is used to get the column back and set its
            ' binding.
            .Item(.Add("Description", String.Empty)).DataPropertyName = "Description"
            .Item("Description").AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            With .Item(.Add("Count", String.Empty))
                .DataPropertyName = "Count"
                .Width = 90
                .DefaultCellStyle.Format = "0.###"
                .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            End With
            With .Item(.Add("Amount", String.Empty))
                .DataPropertyName = "Amount"
                .Width = 150
                .DefaultCellStyle.Format = "n"
                .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            End With
        End With
        DataGridView1.DataSource = mOrder.OrderLines
        ' The handler keeps the count and total labels current on every line change. The direct
        ' call fills them for the empty order.
        AddHandler mOrder.OrderLines.ListChanged, AddressOf OrderLinesChanged
        OrderLinesChanged(Nothing, Nothing)
        TextBox1.Select()
    End Sub

    Private Sub OrderLinesChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ListChangedEventArgs)
        ' Shows the sum of line counts, not the number of lines: lines of 3 and 1.5 show 4.5.
        Label2.Text = My.Resources.SelfServiceOrderFormStrings.OrderLineCount & ": " & mOrder.OrderLines.Sum(Function(ol) ol.Count).ToString("0.###")
        Label3.Text = mOrder.Amount.ToString("n")
    End Sub

    Private Sub ShowMessage(ByVal Text As String)
        Label4.Text = Text
    End Sub

    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        If e.KeyCode <> Keys.Enter Then Return
        e.SuppressKeyPress = True
        ' The box is cleared whatever the scan gives, ready for the next barcode.
        Scan(TextBox1.Text.Trim)
        TextBox1.Text = String.Empty
    End Sub

    ''' <summary>
    ''' Legger varen med strekkoden (eller varenummeret) på ordren, slik webkassen gjør.
    ''' </summary>
    Private Sub Scan(ByVal Barcode As String)
        ShowMessage(String.Empty)
        ' Empty input only clears the message.
        If Barcode = String.Empty Then Return
        Dim ol As New OrderLine(mOrder)
        Try
            ' Any exception from setting ArticleNo is reported as article not found, and no line
            ' is added.
            ol.ArticleNo = Barcode
        Catch ex As Exception
            ShowMessage(My.Resources.SelfServiceOrderFormStrings.ArticleNotFound)
            Return
        End Try
        Try
            ' For a numeric Count, Nothing compares as 0, so a line that got no count gets 1.
            If ol.Count = Nothing Then
                ol.Count = 1
            End If
            ' An invalid line is not added, and its error text is shown instead.
            If ol.IsValid Then
                ' The scanned line becomes the current row, so Button1 changes its count.
                mOrder.OrderLines.Add(ol)
                ' Den skannede linjen er den antallet endres på.
                DataGridView1.CurrentCell = DataGridView1.Rows(mOrder.OrderLines.IndexOf(ol)).Cells(0)
            Else
                ShowMessage(ol.Error)
            End If
        Catch ex As Exception
            ShowMessage(ex.Message)
        End Try
    End Sub

    ' Endre antall
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ShowMessage(String.Empty)
        ' With no current row there is no line to change.
        If DataGridView1.CurrentRow Is Nothing Then Return
        ' The current row's index is used as the index into OrderLines, since the grid is bound
        ' straight to that list.
        Dim ol As OrderLine = mOrder.OrderLines(DataGridView1.CurrentRow.Index)
        Using numInput As New Touch.NumInput
            numInput.Controls("Heading").Text = My.Resources.SelfServiceOrderFormStrings.ChangeCount
            numInput.Text = My.Resources.SelfServiceOrderFormStrings.ChangeCount
            numInput.Controls("Answer").Text = ol.Count.ToString("0.###")
            ' Only OK applies the new count. The text is trimmed and checked in SetCount.
            If numInput.ShowDialog(Me) = DialogResult.OK Then SetCount(ol, numInput.Controls("Answer").Text.Trim)
        End Using
        TextBox1.Select()
    End Sub

    ''' <summary>
    ''' Nytt antall på linjen: et tall, ikke 0, og ikke negativt (retur gjøres i kassen).
    ''' </summary>
    Private Sub SetCount(ByVal ol As OrderLine, ByVal Text As String)
        Dim count As Decimal
        ' Text that is not a number is refused first, then 0, then negative values. Only a
        ' positive number reaches the setter.
        If Not Decimal.TryParse(Text, count) Then
            ShowMessage(My.Resources.SelfServiceOrderFormStrings.NotAValidNumber)
        ElseIf count = 0 Then
            ShowMessage(My.Resources.SelfServiceOrderFormStrings.ErrorCountZero)
        ElseIf count < 0 Then
            ShowMessage(My.Resources.SelfServiceOrderFormStrings.CannotReturn)
        Else
            Try
                ol.Count = count
            Catch ex As Exception
                ShowMessage(ex.Message)
            End Try
        End If
        ' The labels are refreshed in every branch, since a refused value or a setter exception
        ' leaves the old count.
        OrderLinesChanged(Nothing, Nothing)
    End Sub

    ' Esc angrer ordren.
    Private Sub SelfServiceOrderForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Only Esc is handled. Any exception from Clear is shown as a could-not-undo message.
        If e.KeyCode <> Keys.Escape Then Return
        ShowMessage(String.Empty)
        Try
            mOrder.Clear()
        Catch ex As Exception
            ShowMessage(My.Resources.SelfServiceOrderFormStrings.CouldNotRegret)
        End Try
    End Sub

    ''' <summary>
    ''' Ordren gjøres til kontantsalg og sjekkes før den betales.
    ''' </summary>
    Private Function OrderIsValid() As Boolean
        ShowMessage(String.Empty)
        ' An empty order returns False without a message.
        If mOrder.OrderLines.Count = 0 Then Return False
        ' The order type is set to Invoice before the check, so the order is validated as a sale.
        ' Every payment button does this again.
        mOrder.SetOrderType(OrderType.Invoice)
        If mOrder.IsValid Then Return True
        ShowMessage(My.Resources.SelfServiceOrderFormStrings.OrderNotValid & vbCrLf & mOrder.Error)
        Return False
    End Function

    ' Bankkort
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        ' Validation comes first, so the terminal is never started for an empty or invalid order.
        If Not OrderIsValid() Then Return
        Dim itu = Navigation.SharedItuForm
        ' Refused when the terminal is not in use in setup or no shared terminal form exists.
        If Not mSetup.ITUInUse OrElse itu Is Nothing Then
            ShowMessage(My.Resources.SelfServiceOrderFormStrings.CouldNotPay)
            Return
        End If
        ' Amount and purchase amount are both the whole order, so nothing is paid out in cash.
        itu.Amount = mOrder.Amount
        itu.PurchaseAmount = mOrder.Amount
        itu.Operation = ItuFormOperationEnum.Purchase
        itu.ShowDialog(Me)
        Select Case itu.Result
            Case ItuFormResultEnum.Successful
                ' The card payment is added only when the accumulator update is below UpdateError
                ' in the enum's order. The receipt text is added and the sale completed after any
                ' successful result.
                If itu.AccumulatorUpdate < ITUFormAccumulatorUpdateEnum.UpdateError Then
                    mOrder.CashPayments.Add(New CashPayment(itu.CardIssuer, mOrder, itu.Amount, If(itu.InternalReference, String.Empty), 0, itu.Extra, itu.OptionalData))
                End If
                mOrder.AddRecieptText(itu.PrintText)
                ' Signature verification makes CompleteSale ask the customer to sign.
                CompleteSale(itu.VerificationMethod = ITUFormVerificationMethodEnum.Signatur)
            Case ItuFormResultEnum.NoContact
                ShowMessage(My.Resources.SelfServiceOrderFormStrings.ItuError & vbCrLf & itu.LastStatus)
            Case Else
                ShowMessage(My.Resources.SelfServiceOrderFormStrings.CouldNotUseBankcard & vbCrLf & itu.LastStatus)
        End Select
        TextBox1.Select()
    End Sub

    ' Gavekort
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        ' Central gift cards are used whenever a centralized ID is set. Local ones also need a
        ' gift-card article.
        Dim central = Setup.SharedCentralizedGiftCardId > 0
        ' The setup is checked before OrderIsValid, so a missing setup does not change the order's
        ' type.
        If Not central AndAlso mSetup.GiftCardArticleID = 0 Then
            ShowMessage(My.Resources.SelfServiceOrderFormStrings.GiftcardNotSetUp)
            Return
        End If
        If Not OrderIsValid() Then Return
        Dim giftCardNo As String
        Using numInput As New Touch.NumInput
            numInput.Controls("Heading").Text = If(central, My.Resources.SelfServiceOrderFormStrings.SentralGiftcardNo, My.Resources.SelfServiceOrderFormStrings.GiftcardNo)
            numInput.Text = My.Resources.SelfServiceOrderFormStrings.ScanOrEnter
            ' Cancelling the input returns with the order unchanged.
            If numInput.ShowDialog(Me) <> DialogResult.OK Then Return
            giftCardNo = numInput.Controls("Answer").Text.Trim
        End Using
        If giftCardNo = String.Empty Then
            ShowMessage(My.Resources.SelfServiceOrderFormStrings.GiftcardMissingId)
        ElseIf central Then
            PayByCentralGiftCard(giftCardNo)
        Else
            PayByGiftCard(giftCardNo)
        End If
        TextBox1.Select()
    End Sub

    ''' <summary>
    ''' Hele beløpet trekkes fra det sentrale gavekortet; feiler salget, annulleres bruken.
    ''' </summary>
    Private Sub PayByCentralGiftCard(ByVal GiftCardNo As String)
        Dim gc As New PCKBO.no.galderel.GaldeRelGiftCard.GaldeRelGiftCard()
        Dim user = My.Computer.Name & "\" & My.User.Name
        ' The same user string and its encrypted form go with each call to the service: balance,
        ' use and cancel.
        Dim balance = gc.CheckBalance(mSetup.LicenceNo, GiftCardNo, user, Encrypting.Encrypt(user, "GIFTCARD_SERVICE_KEY"))
        ' Each service call reports success as Result 0.
        If balance.Result <> 0 Then
            ShowMessage(My.Resources.SelfServiceOrderFormStrings.CouldNotUseGiftcard & vbCrLf & balance.ErrorMessage)
            Return
        End If
        If balance.CurrentAmount <= 0 Then
            ShowMessage(My.Resources.SelfServiceOrderFormStrings.GiftcardEmpty)
            Return
        End If
        ' The card must cover the whole order: a balance of 300 on an order of 450 is refused
        ' before anything is drawn.
        If balance.CurrentAmount < mOrder.Amount Then
            ShowMessage(My.Resources.SelfServiceOrderFormStrings.GiftcardDidNotCover)
            Return
        End If
        ' The amount is drawn before the sale is saved, so a failed sale must cancel the use below
        ' by its ID and amount.
        Dim use = gc.Use(mSetup.LicenceNo, GiftCardNo, mOrder.Amount, user, Encrypting.Encrypt(user, "GIFTCARD_SERVICE_KEY"))
        If use.Result <> 0 Then
            ShowMessage(My.Resources.SelfServiceOrderFormStrings.CouldNotCompleteSaleGiftcardFail & vbCrLf & use.ErrorMessage)
            Return
        End If
        ' The payment carries the amount, card number and use ID the service returned.
        mOrder.CashPayments.Add(New CashPayment(CashPayment.CashPaymentTypeEnum.CentralizedGiftCard, mOrder, use.Amount, use.GiftCardNo, use.ID, 0, Nothing))
        If Not CompleteSale(False) Then
            ' The payment is removed so the still-open order can be paid again. The cancel result
            ' decides which message is shown.
            mOrder.CashPayments.Clear()
            If gc.CancelUse(mSetup.LicenceNo, use.ID, use.Amount, user, Encrypting.Encrypt(user, "GIFTCARD_SERVICE_KEY")).Result = 0 Then
                ShowMessage(My.Resources.SelfServiceOrderFormStrings.CouldNotCompleteSaleGiftcard)
            Else
                ShowMessage(My.Resources.SelfServiceOrderFormStrings.CouldNotCompleteSaleGiftcard & vbCrLf & My.Resources.SelfServiceOrderFormStrings.CouldNotCancelGiftcard)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Lokalt gavekort: serienummeret til gavekortvaren, med saldoen fra salg og bruk. Det må dekke hele beløpet.
    ''' </summary>
    Private Sub PayByGiftCard(ByVal GiftCardNo As String)
        ' Local gift cards are serial numbers of the gift-card article, so that article must use
        ' serial numbers.
        If New Article(mSetup.GiftCardArticleID).SerialNumbers = Article.SerialNumbersEnum.NoSerialNumbers Then
            ShowMessage(My.Resources.SelfServiceOrderFormStrings.GiftcardWithoutSN)
            Return
        End If
        Dim balance = GiftCard.GetBalance(GiftCardNo)
        If balance <= 0 Then
            ShowMessage(My.Resources.SelfServiceOrderFormStrings.GiftcardEmpty)
            Return
        End If
        ' Here too, only a balance that covers the whole order is accepted.
        If balance < mOrder.Amount Then
            ShowMessage(My.Resources.SelfServiceOrderFormStrings.GiftcardDidNotCover)
            Return
        End If
        Dim sn As New SerialNumber
        ' Single quotes in the card number are doubled in the filter. If the article has no such
        ' serial number, one is created with InType GiftCard and AcceptChanges before paying.
        If Not sn.Fetch("ArticleID=" & mSetup.GiftCardArticleID & " and SerialNumber='" & GiftCardNo.Replace("'", "''") & "'") Then
            sn.SerialNumber = GiftCardNo
            sn.Article.ID = mSetup.GiftCardArticleID
            sn.InType = SerialNumberInType.GiftCard
            sn.AcceptChanges()
        End If
        ' The payment is always the full order amount.
        mOrder.CashPayments.Add(New CashPayment(CashPayment.CashPaymentTypeEnum.GiftCard, mOrder.Amount, mOrder, sn))
        If Not CompleteSale(False) Then
            ' Removing the payment leaves the order open for another try.
            mOrder.CashPayments.Clear()
            ShowMessage(My.Resources.SelfServiceOrderFormStrings.CouldNotCompleteSaleGiftcard)
        End If
    End Sub

    ' Mobil
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        If Not OrderIsValid() Then Return
        Dim cp As CashPayment = Nothing
        ' The payment is recorded only if the dialog approved it. The amount and transaction ID
        ' come from the dialog.
        Using mph As New MobilePaymentForm(mOrder.Amount, "", False, Nothing, mOrder)
            mph.ShowDialog(Me)
            If mph.PaymentApproved Then cp = New CashPayment(CashPayment.CashPaymentTypeEnum.MobilePay, mOrder, mph.PayedAmount, mph.TransactionId, 0, 0, Nothing)
        End Using
        If cp Is Nothing Then
            ShowMessage(My.Resources.SelfServiceOrderFormStrings.CouldNotCompleteMobileFail)
        Else
            mOrder.CashPayments.Add(cp)
            If Not CompleteSale(False) Then
                ' Betalingen refunderes, som når den fjernes i betalingsbildet.
                mOrder.CashPayments.Clear()
                ' The dialog is opened again with the paid amount and the transaction ID of the
                ' removed payment.
                Using mph As New MobilePaymentForm(cp.Amount, cp.IntRef, False, Nothing, mOrder)
                    mph.ShowDialog(Me)
                End Using
                ShowMessage(My.Resources.SelfServiceOrderFormStrings.CouldNotCompleteMobile)
            End If
        End If
        TextBox1.Select()
    End Sub

    ''' <summary>
    ''' Lagrer og signerer salget, skriver kvitteringen og kjøkkenbongen, og tømmer ordren.
    ''' </summary>
    Private Function CompleteSale(ByVal ItuSignature As Boolean) As Boolean
        Try
            ' Invoice date and due date are both set to now, so the sale is due at once.
            mOrder.InvoiceDate = Date.Now()
            mOrder.DueDate = Date.Now()
            ' On a failed save, False is returned with the payments still attached, and each
            ' caller removes its payment and undoes it.
            mOrder.Save()
        Catch ex As Exception
            ShowMessage(My.Resources.SelfServiceOrderFormStrings.CouldNotCompleteSale & vbCrLf & ex.Message)
            Return False
        End Try
        ' Without a signature, the saved sale is deleted and the order cleared. Errors there are
        ' swallowed, so False is still returned.
        If Not SignatureLog.GenerateSignature(mOrder) Then
            Try
                mOrder.DeleteFromDb()
                mOrder.Clear()
            Catch
            End Try
            ShowMessage(My.Resources.SelfServiceOrderFormStrings.CouldNotCompleteSale)
            Return False
        End If
        ' A printer error does not fail the sale. Its message is shown after the order is cleared.
        Dim message As String = String.Empty
        Try
            Dim pco As New PrintCashOrder() With {.Order = mOrder}
            pco.Print(mSetup.CashPrinter, False)
            pco.PrintArticleLabels(mSetup.LabelPrinter)
        Catch
            message = My.Resources.SelfServiceOrderFormStrings.PrinterError
        End Try
        ' The signature prompt comes after the receipt has been printed.
        If ItuSignature Then
            Touch.MessageBox.ShowBox(My.Resources.SelfServiceOrderFormStrings.BankSignature, My.Resources.SelfServiceOrderFormStrings.SignatureRequired, False)
        End If
        Try
            ' The document is only constructed here, and any exception from it is ignored.
            Dim d As New PrintOrderDocument(mOrder, mSetup, Nothing)
        Catch
            ' ignorer hvis noe galt skjer
        End Try
        Try
            ' The picking list is built only when PickingListWhenParked is set. A failure shows
            ' the kitchen-print error but the sale still completes.
            If mSetup.PickingListWhenParked Then
                Dim ppl As New PrintPickingList(mOrder, True)
            End If
        Catch
            Touch.MessageBox.ShowBox(My.Resources.SelfServiceOrderFormStrings.PrintToKitchenFailed, My.Resources.SelfServiceOrderFormStrings.PrinterError, False)
        End Try
        ' The order is cleared only after a completed sale. True tells the payment method to keep
        ' its payment.
        mOrder.Clear()
        ShowMessage(message)
        Return True
    End Function

    ''' <summary>
    ''' Etter hvert salg: brukeren må fortsatt være logget inn (som i webkassene), ellers avsluttes programmet.
    ''' </summary>
    Private Sub mOrder_Cleared(ByVal sender As Object, ByVal e As ClearedEventArgs) Handles mOrder.Cleared
        ' Login is checked for the current database, machine and user each time the order is
        ' cleared.
        If Not Licence.VerifyLogin(Database.CurrentDatabase, My.Computer.Name, My.User.Name) Then
            Dim lic As New Licence()
            Dim logInOk As Boolean = lic.Login(mSetup)
            ' Keeps trying the login until it succeeds. Cancel ends the application.
            Do While Not logInOk
                If MessageBox.Show(My.Resources.SelfServiceOrderFormStrings.NoUsers, My.Resources.SelfServiceOrderFormStrings.IllegalUser, MessageBoxButtons.RetryCancel, MessageBoxIcon.Error) = Windows.Forms.DialogResult.Cancel Then
                    Application.Exit()
                    Exit Sub
                End If
                logInOk = lic.Login(mSetup)
            Loop
        End If
        ' Reached only while logged in. Sets the defaults for the next sale.
        InitOrder()
    End Sub

    Private Sub mOrder_Saving(ByVal sender As Object, ByVal e As PELLANOR.SavingEventArgs) Handles mOrder.Saving
        ' Applies only to machine types strictly between Unknown and ClientServer in the enum's
        ' order. The order gets the employee's current days-taking group.
        If DaysTakingGroup.MachineDtg.MachineType > MachineType.Unknown AndAlso DaysTakingGroup.MachineDtg.MachineType < MachineType.ClientServer Then
            mOrder.DaysTakingGroup.ID = DaysTakingGroup.GetCurrentDtg(mOrder.Employee).ID
            ' A self-service box opens its own group if it is not already open.
            If DaysTakingGroup.MachineDtg.MachineType = MachineType.SelfServiceBox AndAlso DaysTakingGroup.MachineDtg.Status <> DaysTakingGroupStatus.Open Then
                DaysTakingGroup.MachineDtg.SetStatus(DaysTakingGroupStatus.Open)
                DaysTakingGroup.MachineDtg.AcceptChanges()
            End If
        End If
    End Sub

    Private Sub mOrder_GuiNotification(ByVal sender As Object, ByVal e As GuiNotification) Handles mOrder.GuiNotification
        ' Questions the order raises are shown in the touch message box, and the answer goes back
        ' through e.Result.
        e.Result = Touch.MessageBox.ShowBox(e.Message, e.Heading, e.Buttons, e.Icon, MessageBoxDefaultButton.Button1, False)
    End Sub
End Class
