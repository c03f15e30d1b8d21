''' <summary>
''' Lists refund notes (orders with RefundNote set, OrderType 1) invoiced before a chosen cutoff
''' that have not yet been consumed, shows their total, and lets the user print, mail, void or move
''' them to a central server. Load binds the grid to mOrders and sets the cutoff. Button1 fills
''' mOrders and mCashPayments, and every later action maps grid rows back to mOrders by row index,
''' so it relies on Button1 having run and on grid order matching list order. Button5 books the
''' remaining value of the selected notes as payments on one new order whose income lands on a
''' chosen article. Button6 registers each selected note with a remote gift card service and records
''' a local external reference.
''' </summary>
Public Class CreditNotesForm

    Private Sub CreditNotesForm_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Midnight tomorrow minus one millisecond is the last moment of today (23:59:59.999), so
        ' the default cutoff includes everything invoiced today.
        DateTimePicker1.Value = Now.Date.AddDays(1).AddMilliseconds(-1)
        mOrders = New PELLANOR.SmartList(Of PCKBO.Order)
        mCashPayments = New PELLANOR.SmartList(Of PCKBO.CashPayment)
        ' Turning off auto generation before binding means only the columns generated on the next
        ' lines appear, not every public property of Order.
        DataGridView1.AutoGenerateColumns = False

        DataGridView1.DataSource = mOrders
        GARSATOR.DataGridViewMaker.GenerateColumns("ID,InvoiceDate,Customer.Name,Employee.Name,RefundAmount", DataGridView1)
        DataGridViewCommands1.Firmname = PCKBO.Setup.SharedName
        Dim column = DataGridView1.Columns("RefundAmount")
        ' The null check lets Load continue when GenerateColumns produced no RefundAmount column.
        If Not column Is Nothing Then column.Tag = 1

        ' A positive centralized gift card id is the only condition under which Button6 is shown,
        ' so the move-to-server action is reachable only in that setup.
        If PCKBO.Setup.SharedCentralizedGiftCardId > 0 Then
            MessageBox.Show("NB! Det kjøres med sentrale gavekort og tilgodelapper. Dersom det er noen lokale tilgodelapper her, burde de konverteres til sentrale...", "Informasjon", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Button6.Visible = True
        End If
    End Sub
    ''' <summary>
    ''' mOrders is the grid's data source, so a grid row index is also an index into this list. Both
    ''' lists stay empty until Button1 fills them.
    ''' </summary>
    Private mOrders As PELLANOR.SmartList(Of PCKBO.Order)
    Private mCashPayments As PELLANOR.SmartList(Of PCKBO.CashPayment)

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' Keeps refund notes invoiced before the cutoff. It drops notes with an ExternalReferences
        ' row of type 2, notes already used as CreditNoteID on a type -2 cash payment whose order
        ' was invoiced before the cutoff, and notes used as IntRef on a type -2 deposit payment
        ' dated before it. The invariant culture fixes the date text to an ISO-like form whatever
        ' the machine's locale.
        mOrders.Fill("OrderType=1 and RefundNote=1 and InvoiceDate<'" & DateTimePicker1.Value.ToString("yyyy'-'MM'-'dd'T'HH':'mm':'ss", Globalization.DateTimeFormatInfo.InvariantInfo) & "' and orderid not in (select ObjectId from ExternalReferences where ReferenceType=2) and OrderID not in (select CreditNoteID from CashPayments inner join Orders on Orders.OrderID=CashPayments.OrderID where CreditNoteID is not null and CashPaymentType=-2 and InvoiceDate<'" & DateTimePicker1.Value.ToString("yyyy'-'MM'-'dd'T'HH':'mm':'ss", Globalization.DateTimeFormatInfo.InvariantInfo) & "') and OrderID not in (select IntRef from DepositPayments inner join Deposits on Deposits.DepositId=DepositPayments.DepositId where IntRef>0 and DepositPaymentType=-2 and DepositDate<'" & DateTimePicker1.Value.ToString("yyyy'-'MM'-'dd'T'HH':'mm':'ss", Globalization.DateTimeFormatInfo.InvariantInfo) & "')")
        ' Loads type -2 cash payments that carry no credit note link (null or 0) on orders
        ' invoiced before the cutoff. Their total goes to Label4.
        mCashPayments.Fill("(CreditNoteID is null or CreditNoteID=0) and CashPaymentType=-2 and OrderID in (select orderid from orders where InvoiceDate<'" & DateTimePicker1.Value.ToString("yyyy'-'MM'-'dd'T'HH':'mm':'ss", Globalization.DateTimeFormatInfo.InvariantInfo) & "')")
        Dim amount As Decimal
        ' Label3 shows the sum of RefundAmount over the listed notes. Amount is then reset so the
        ' same variable can total the cash payments.
        For Each o As PCKBO.Order In mOrders
            amount += o.RefundAmount
        Next
        Label3.Text = amount.ToString("n")
        amount = 0
        For Each cp As PCKBO.CashPayment In mCashPayments
            amount += cp.Amount
        Next
        Label4.Text = amount.ToString("n")

        ' A total of exactly zero hides the payment list button and its label. This also happens
        ' when the payments cancel each other out, not only when there are none.
        If amount = 0 Then
            Label4.Visible = False
            Button4.Visible = False
        Else
            Label4.Visible = True
            Button4.Visible = True
        End If
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Close()
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        If DataGridView1.CurrentRow IsNot Nothing Then
            Dim pco As New PCKBO.PrintCashOrder()
            ' The current row's index picks the matching order from mOrders, because the grid is
            ' bound to that list.
            pco.Order = mOrders(DataGridView1.CurrentRow.Index)
            pco.PrintCopy(PCKBO.Setup.SharedCashPrinter, 0, "*Admin*", PCKBO.DaysTakingGroup.MachineDtg.ID)
        End If
    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        Using f As New GARSATOR.GenericDataGridForm()
            ' Shows the unlinked cash payments loaded by Button1. The list is empty if Button1 has
            ' not run.
            f.Items = mCashPayments
            f.ShowDialog()
        End Using
    End Sub

    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        If DataGridView1.SelectedRows Is Nothing OrElse DataGridView1.SelectedRows.Count = 0 Then
            MessageBox.Show("Du har ikke valgt noen rader...", "Ikke noe valgt", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        If MessageBox.Show("Denne funksjonen legger valgte tilgodelappers restverdi inn som betaling på en ordre og så må du velge en vare som du ønsker at inntekten skal havne på." & vbCrLf & "(Når en tilgodelapp utgår må man skatte av beløpet man mottok da det ble solgt, sjekk opp med revisor angående om man skal svare mva av beløpet også)" & vbCrLf & vbCrLf & "Fortsette?", "Fortsette?", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes Then
            ' i counts processed rows for the progress text.
            Dim i As Integer = 0
            Dim order As New PCKBO.Order()
            Dim setup As New PCKBO.Setup()
            ' The new order belongs to the configured cash customer and gathers one payment per
            ' selected note.
            order.Customer.CustomerNo = setup.CashCustomer
            Using selectEmployee As New SelectEmployee
                selectEmployee.CancelText = My.Resources.LocalizedStrings.Cancel
                selectEmployee.Employees = New PELLANOR.SmartList(Of PCKBO.Employee)("Active=1 and isnull(EmploymentStatus,0)=0")
                ' Falls back to any employee with status 0 (a NULL status counts as 0) when no
                ' active one exists.
                If selectEmployee.Employees.Count = 0 Then selectEmployee.Employees = New PELLANOR.SmartList(Of PCKBO.Employee)("isnull(EmploymentStatus,0)=0")
                ' A lone employee with an empty password is picked without showing the dialog.
                If selectEmployee.Employees.Count = 1 AndAlso selectEmployee.Employees(0).Password = String.Empty Then
                    order.Employee.ID = selectEmployee.Employees(0).ID
                Else
                    selectEmployee.ShowDialog(Me)
                    If selectEmployee.DialogResult = System.Windows.Forms.DialogResult.OK Then
                        order.Employee.ID = selectEmployee.Employee.ID
                    Else
                        ' Cancelling here leaves before anything is built or saved. The same holds
                        ' when article selection is cancelled below.
                        Exit Sub
                    End If
                End If
            End Using
            MessageBox.Show("Du blir nå bedt om å velge en vare som inntekten skal legges på")
            Using selectArticle As New GARSATOR.SmartSearch(Of PCKBO.Article)
                If selectArticle.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then Exit Sub

                Dim errors As New List(Of String)
                Dim status As New GARSATOR.Status("Starter nulling")
                For Each row As DataGridViewRow In DataGridView1.SelectedRows
                    i += 1
                    Dim id As Integer = mOrders(row.Index).ID
                    Dim cp As New PCKBO.CashPayment()
                    ' A note already linked as CreditNoteID on a cash payment is reported and
                    ' skipped.
                    If cp.Fetch("CreditNoteID=" & id) Then
                        errors.Add("Sjekk tilgodelapp nr " & id & ". " & String.Format(My.Resources.LocalizedFormStrings.CashOrderPaymentForm_Button4_Click_CreditVoucher_Allready_Used, System.ComponentModel.TypeDescriptor.GetConverter(GetType(PCKBO.OrderType)).ConvertToString(cp.Order.OrderType), cp.Order.ID, cp.Order.InvoiceDate.GetValueOrDefault(cp.Order.OrderDate).ToString("d")))
                    Else
                        Dim depositPayment As New PCKBO.DepositPayment()
                        ' A note already used as IntRef on a deposit payment is likewise reported
                        ' and skipped.
                        If depositPayment.Fetch("IntRef=" & id) Then
                            errors.Add("Sjekk tilgodelapp nr " & id & ". " & String.Format(My.Resources.LocalizedFormStrings.CashOrderPaymentForm_Button4_Click_Credit_Voucher_Allready_Used_For_Invoice_Payment, depositPayment.Deposit.DepositDate.ToShortDateString))
                        Else
                            Dim o As New PCKBO.Order(id)
                            If o.RefundNote Then
                                ' The remaining value is the order amount minus its existing cash
                                ' payments. For example, an amount of 300 with payments totalling
                                ' 100 gives 200, which is booked as a type -2 payment of -200.
                                Dim am As Decimal = o.Amount
                                For Each _cp As PCKBO.CashPayment In o.CashPayments
                                    am -= _cp.Amount
                                Next
                                cp = New PCKBO.CashPayment(-2, -am, order)
                                ' Setting CreditNoteID ties the payment to the note. That link is
                                ' what the filter in Button1 and the check above look for, so the
                                ' note leaves the list after a refresh.
                                cp.CreditNoteID = id
                                order.CashPayments.Add(cp)
                            Else
                                errors.Add("Sjekk tilgodelapp nr " & id & ". Den var ikke merket som en tilgodelapp???")
                            End If
                        End If
                    End If
                    status.DisplayText(String.Format("Nuller {0} ({1}/{2})", id, i, DataGridView1.SelectedRows.Count))
                Next
                Dim amount As Decimal
                ' The order line's amount is set to the sum of the added payments, so the line
                ' matches the payments. For example, payments of -200 and -50 give a line amount
                ' of -250.
                For Each cp As PCKBO.CashPayment In order.CashPayments
                    amount += cp.Amount
                Next
                ' The order starts with no lines, so the line added here is the one at index 0
                ' adjusted next.
                order.AddOrderLine(selectArticle.SelectedItem.ArticleNo, 1, order.Employee.ID, 0)
                order.OrderLines(0).Amount = amount
                status.Unload()
                ' Nothing is saved when validation fails, and the collected per-note messages are
                ' shown only after a successful save.
                If order.IsValid Then
                    order.Save()
                    If errors.Count > 0 Then
                        MessageBox.Show("Nulling ferdig, ordren er parkert som ordrenr. " & order.ID & ", men sjekk disse meldingene:" & vbCrLf & Join(errors.ToArray(), vbCrLf), "Meldinger", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Else
                        MessageBox.Show("Nulling ferdig, ordren er parkert som ordrenr. " & order.ID)
                    End If
                Else
                    MessageBox.Show("Kunne ikke lagre ordre for nulling av tilgodelapper!" & vbCrLf & "(" & order.Error & ")", "Kunne ikke lagre", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
            End Using
        End If
    End Sub

    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click
        If DataGridView1.SelectedRows Is Nothing OrElse DataGridView1.SelectedRows.Count = 0 Then
            MessageBox.Show("Du har ikke valgt noen rader...", "Ikke noe valgt", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        If MessageBox.Show("Denne funksjonen sender informasjon om valgte ordre opp til server og flagger de som sentrale tilgodelapper" & vbCrLf & vbCrLf & "Fortsette?", "Fortsette?", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes Then
            ' Client for the remote gift card service. Each selected note gets one Issue call.
            Dim gcc As New PCKBO.no.galderel.GaldeRelGiftCard.GaldeRelGiftCard
            Dim errors As New List(Of String)
            Dim status As New GARSATOR.Status("Starter nulling")
            Dim i As Integer = 0
            ' Finally closes the status window even when a service call throws. The exception
            ' still propagates, and the summary below is then skipped.
            Try
            For Each row As DataGridViewRow In DataGridView1.SelectedRows
                i += 1
                Dim id As Integer = mOrders(row.Index).ID
                Dim order As New PCKBO.Order(id)
                If order.RefundNote Then
                    ' Remaining value is computed as in Button5: order amount minus existing cash
                    ' payments.
                    Dim amount As Decimal = order.Amount
                    For Each cp As PCKBO.CashPayment In order.CashPayments
                        amount -= cp.Amount
                    Next
                    Dim ret = gcc.Issue(PCKBO.Setup.SharedLicenceNo, id, amount,
                        My.Computer.Name & "\" & My.User.Name,
                        PELLANOR.Encrypting.Encrypt(My.Computer.Name & "\" & My.User.Name, "YOUR_SHARED_KEY"))
                    ' A Result of 0 is treated as success. Any other value is reported with the
                    ' service's ErrorMessage.
                    If ret.Result = 0 Then
                        ' If the local reference cannot be stored, the note is cancelled on the
                        ' server so the two sides do not disagree. Both outcomes of that cancel
                        ' are reported.
                        If Not PCKBO.ExternalReferences.AddReference(PCKBO.ReferenceType.CentralizedCreditNotes, id, id) Then
                            Dim res = gcc.CancelCreditNoteUse(PCKBO.Setup.SharedLicenceNo, ret.CreditNoteNo, ret.CreditNoteId, My.Computer.Name & "\" & My.User.Name,
                                                      PELLANOR.Encrypting.Encrypt(My.Computer.Name & "\" & My.User.Name, "YOUR_SHARED_KEY"))
                            If res.Result = 0 Then
                                errors.Add("Sjekk tilgodelapp nr " & id & ". Kunne ikke opprette referanse i lokal sql database.")
                            Else
                                errors.Add("Sjekk tilgodelapp nr " & id & ". Lokal referanse feilet og feilmelding ved fjerning fra server (" & res.ErrorMessage & ")")
                            End If
                        End If
                    Else
                        errors.Add("Sjekk tilgodelapp nr " & id & ". Kunne ikke lagre på server (" & ret.ErrorMessage & ")")
                    End If
                Else
                    errors.Add("Sjekk tilgodelapp nr " & id & ". Den var ikke merket som en tilgodelapp???")
                End If
                status.DisplayText(String.Format("Nuller {0} ({1}/{2})", id, i, DataGridView1.SelectedRows.Count))
            Next
            Finally
                status.Unload()
            End Try
            ' Success is reported only when no note produced a message. Otherwise all messages are
            ' joined line by line.
            If errors.Count > 0 Then
                MessageBox.Show("Flytting ferdig, men sjekk disse meldingene:" & vbCrLf & Join(errors.ToArray(), vbCrLf), "Meldinger", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Else
                MessageBox.Show("Flytting ferdig", "Flytting OK", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        End If
    End Sub

    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click
        Dim pdgv As New GARSATOR.PrintDataGridView
        Using f As New PrintDialog
            ' The extended dialog style is needed for PrintDialog to show on 64-bit Windows.
            f.UseEXDialog = True
            f.Document = pdgv.PrintDocument
            If f.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                ' Document name, firm name and grid are assigned only after the user confirms, and
                ' the grid is printed as it currently appears.
                pdgv.PrintDocument.DocumentName = "Tilgodelapp-liste"
                pdgv.FirmName = PCKBO.Setup.SharedName
                pdgv.DataGridView = DataGridView1
                Try
                    pdgv.Print()
                Catch ex As Exception
                    MessageBox.Show(ex.Message, "Feilmelding", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try
            End If
        End Using
    End Sub

    Private Sub Button8_Click(sender As Object, e As EventArgs) Handles Button8.Click
        Dim pdgv As New GARSATOR.PrintDataGridView
        Using f As New PageSetupDialog
            ' The page setup is applied to the same PrintDocument that the mail output then uses.
            f.Document = pdgv.PrintDocument
            If f.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                pdgv.PrintDocument.DocumentName = "Tilgodelapp-liste"
                pdgv.FirmName = PCKBO.Setup.SharedName
                pdgv.DataGridView = DataGridView1
                Try
                    pdgv.Mail("")
                Catch ex As Exception
                    MessageBox.Show(ex.Message, "Feilmelding", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try
            End If
        End Using
    End Sub
End Class
