' Event handlers for the customer edit form. When a customer field changes, ErrorProvider1 shows
' that property's validation text. The name, company number, two phone numbers and two e-mail
' fields are queued by numeric code in FieldsToCheck for a duplicate lookup on BackgroundWorker1.
' Each finished lookup sets or clears a warning on ErrorProvider2 and then starts the next queued
' code, so only one lookup runs at a time. The other handlers open related dialogs, start mail or
' SMS, capture a webcam still, send the customer to the webshop, look up EHF invoice registration,
' or switch the form to a customer found by invoice or company number.
Imports PCKBO
Imports PELLANOR

Partial Public Class CustomerForm
    Inherits System.Windows.Forms.Form
    Implements GARSATOR.INewItemForm(Of PCKBO.Customer)

    ''' <summary>
    ''' Passes the customer's company number, reduced by UBL.GetOnlyDigits, to CompanyInfoForm.
    ''' Using disposes the modal dialog once it closes.
    ''' </summary>
    Private Sub Button21_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button21.Click
        Using frm As New CompanyInfoForm(UBL.GetOnlyDigits(Customer.CompanyNo))
            frm.ShowDialog()
        End Using
    End Sub

    ''' <summary>
    ''' Field codes 1 to 6 stand for Name, CompanyNo, Telephone, Phone, Email and Email2, and must
    ''' match the cases in DoWork and RunWorkerCompleted. ErrorProvider1 shows the text
    ''' Customer.Item returns for a property. ErrorProvider2 holds only duplicate warnings, which
    ''' arrive later from the background check.
    ''' </summary>
    Private Sub Customer_PropertyChanged(ByVal sender As Object, ByVal e As System.ComponentModel.PropertyChangedEventArgs) Handles Customer.PropertyChanged
        Select Case e.PropertyName
            Case "CustomerNo"
                ErrorProvider1.SetError(TextBox1, Customer.Item("CustomerNo"))
            Case "Name"
                ErrorProvider1.SetError(TextBox2, Customer.Item("Name"))
                If Customer.Name <> String.Empty Then
                    ' Contains stops a code from being queued twice while it waits. A code already
                    ' dequeued and running can be queued again, so a value edited during its own
                    ' check is checked once more with the new text.
                    If Not FieldsToCheck.Contains(1) Then FieldsToCheck.Enqueue(1)
                Else
                    ' An empty value is never looked up; any old duplicate warning on the box is
                    ' simply cleared.
                    ErrorProvider2.SetError(TextBox2, String.Empty)
                End If
            Case "CompanyNo"
                If Customer.CompanyNo <> String.Empty Then
                    If Not FieldsToCheck.Contains(2) Then FieldsToCheck.Enqueue(2)
                Else
                    ErrorProvider2.SetError(TextBox16, String.Empty)
                End If
            Case "Telephone"
                If Customer.Telephone <> String.Empty Then
                    If Not FieldsToCheck.Contains(3) Then FieldsToCheck.Enqueue(3)
                Else
                    ErrorProvider2.SetError(TextBox9, String.Empty)
                End If
            Case "Phone"
                If Customer.Phone <> String.Empty Then
                    If Not FieldsToCheck.Contains(4) Then FieldsToCheck.Enqueue(4)
                Else
                    ErrorProvider2.SetError(TextBox15, String.Empty)
                End If
            Case "Email"
                If Customer.Email <> String.Empty Then
                    If Not FieldsToCheck.Contains(5) Then FieldsToCheck.Enqueue(5)
                Else
                    ErrorProvider2.SetError(TextBox11, String.Empty)
                End If
            Case "Email2"
                If Customer.Email2 <> String.Empty Then
                    If Not FieldsToCheck.Contains(6) Then FieldsToCheck.Enqueue(6)
                Else
                    ErrorProvider2.SetError(TextBox20, String.Empty)
                End If
            ' An empty property name means all properties may have changed, so every field is
            ' revalidated and every non-empty one is queued.
            Case String.Empty
                ErrorProvider1.SetError(TextBox1, Customer.Item("CustomerNo"))
                ErrorProvider1.SetError(TextBox2, Customer.Item("Name"))
                If Customer.Name <> String.Empty Then
                    If Not FieldsToCheck.Contains(1) Then FieldsToCheck.Enqueue(1)
                Else
                    ErrorProvider2.SetError(TextBox2, String.Empty)
                End If
                If Customer.CompanyNo <> String.Empty Then
                    If Not FieldsToCheck.Contains(2) Then FieldsToCheck.Enqueue(2)
                Else
                    ErrorProvider2.SetError(TextBox16, String.Empty)
                End If
                If Customer.Telephone <> String.Empty Then
                    If Not FieldsToCheck.Contains(3) Then FieldsToCheck.Enqueue(3)
                Else
                    ErrorProvider2.SetError(TextBox9, String.Empty)
                End If
                If Customer.Phone <> String.Empty Then
                    If Not FieldsToCheck.Contains(4) Then FieldsToCheck.Enqueue(4)
                Else
                    ErrorProvider2.SetError(TextBox15, String.Empty)
                End If
                If Customer.Email <> String.Empty Then
                    If Not FieldsToCheck.Contains(5) Then FieldsToCheck.Enqueue(5)
                Else
                    ErrorProvider2.SetError(TextBox11, String.Empty)
                End If
                If Customer.Email2 <> String.Empty Then
                    If Not FieldsToCheck.Contains(6) Then FieldsToCheck.Enqueue(6)
                Else
                    ErrorProvider2.SetError(TextBox20, String.Empty)
                End If
        End Select
        ' Starts a check only when the worker is idle. If it is busy, RunWorkerCompleted takes the
        ' remaining codes one at a time. Dequeue removes the code before the worker receives it.
        If FieldsToCheck.Count > 0 AndAlso Not BackgroundWorker1.IsBusy Then BackgroundWorker1.RunWorkerAsync(FieldsToCheck.Dequeue)
    End Sub

    ''' <summary>
    ''' Runs off the UI thread and touches no controls. Key holds what CheckDuplicateField returns
    ''' and Value holds the field code, so the completion handler knows which text box to mark. When
    ''' Customer is Nothing, the reads fall back to an empty string and ID 0. An argument outside 1
    ''' to 6 leaves Result as Nothing.
    ''' </summary>
    Private Sub BackgroundWorker1_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        Select Case e.Argument
            Case 1
                e.Result = New KeyValuePair(Of Integer, Integer)(PCKBO.Customer.CheckDuplicateField(1, If(Customer?.Name, String.Empty), If(Customer?.ID, 0)), 1)
            Case 2
                e.Result = New KeyValuePair(Of Integer, Integer)(PCKBO.Customer.CheckDuplicateField(2, If(Customer?.CompanyNo, String.Empty), If(Customer?.ID, 0)), 2)
            Case 3
                e.Result = New KeyValuePair(Of Integer, Integer)(PCKBO.Customer.CheckDuplicateField(3, If(Customer?.Telephone, String.Empty), If(Customer?.ID, 0)), 3)
            Case 4
                e.Result = New KeyValuePair(Of Integer, Integer)(PCKBO.Customer.CheckDuplicateField(4, If(Customer?.Phone, String.Empty), If(Customer?.ID, 0)), 4)
            Case 5
                e.Result = New KeyValuePair(Of Integer, Integer)(PCKBO.Customer.CheckDuplicateField(5, If(Customer?.Email, String.Empty), If(Customer?.ID, 0)), 5)
            Case 6
                e.Result = New KeyValuePair(Of Integer, Integer)(PCKBO.Customer.CheckDuplicateField(6, If(Customer?.Email2, String.Empty), If(Customer?.ID, 0)), 6)
        End Select
    End Sub

    Private Sub BackgroundWorker1_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted
        Dim Result As KeyValuePair(Of Integer, Integer)
        ' If DoWork threw, Result keeps its default pair (0, 0). No case matches, no warning
        ' changes, and the queue still advances at the end.
        If e.Error Is Nothing Then Result = e.Result
        Select Case Result.Value
            Case 1
                ' A positive Key is shown as the other customer's number. Example: Key 1042 with
                ' Value 5 puts "Kunde 1042 har denne e-postadressen fra før" (customer 1042
                ' already has this e-mail address) on TextBox11. Zero or less clears the warning.
                If Result.Key > 0 Then
                    ErrorProvider2.SetError(TextBox2, "Kunde " & Result.Key & " har dette navnet fra før")
                Else
                    ErrorProvider2.SetError(TextBox2, String.Empty)
                End If
            Case 2
                If Result.Key > 0 Then
                    ErrorProvider2.SetError(TextBox16, "Kunde " & Result.Key & " har dette org.nr fra før")
                Else
                    ErrorProvider2.SetError(TextBox16, String.Empty)
                End If
            Case 3
                If Result.Key > 0 Then
                    ErrorProvider2.SetError(TextBox9, "Kunde " & Result.Key & " har dette telefonnr fra før")
                Else
                    ErrorProvider2.SetError(TextBox9, String.Empty)
                End If
            Case 4
                If Result.Key > 0 Then
                    ErrorProvider2.SetError(TextBox15, "Kunde " & Result.Key & " har dette telefonnr fra før")
                Else
                    ErrorProvider2.SetError(TextBox15, String.Empty)
                End If
            Case 5
                If Result.Key > 0 Then
                    ErrorProvider2.SetError(TextBox11, "Kunde " & Result.Key & " har denne e-postadressen fra før")
                Else
                    ErrorProvider2.SetError(TextBox11, String.Empty)
                End If
            Case 6
                If Result.Key > 0 Then
                    ErrorProvider2.SetError(TextBox20, "Kunde " & Result.Key & " har denne e-postadressen fra før")
                Else
                    ErrorProvider2.SetError(TextBox20, String.Empty)
                End If
        End Select
        ' Chains the next queued check, so the worker keeps going field by field until
        ' FieldsToCheck is empty.
        If FieldsToCheck.Count > 0 AndAlso Not BackgroundWorker1.IsBusy Then BackgroundWorker1.RunWorkerAsync(FieldsToCheck.Dequeue)
    End Sub

    Private Sub Button23_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button23.Click
        ' Opens a mail to Email2 through SimpleMapi. On failure the error is shown unless it
        ' equals "Bruker avbrøt sending" (user cancelled sending), so closing the mail window
        ' without sending stays silent.
        If Not PELLANOR.SimpleMapi.SendMail(Me.Customer.Email2, String.Empty, String.Empty, String.Empty, Nothing) Then
            If PELLANOR.SimpleMapi.Error <> "Bruker avbrøt sending" Then MsgBox(PELLANOR.SimpleMapi.Error)
        End If
    End Sub

    Private Sub Button22_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button22.Click
        ' Same pattern as the Email2 button, addressed to Email.
        If Not PELLANOR.SimpleMapi.SendMail(Me.Customer.Email, String.Empty, String.Empty, String.Empty, Nothing) Then
            If PELLANOR.SimpleMapi.Error <> "Bruker avbrøt sending" Then MsgBox(PELLANOR.SimpleMapi.Error)
        End If
    End Sub

    Private Sub Button24_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button24.Click
        ' Same pattern again, addressed to InvoiceEmail.
        If Not PELLANOR.SimpleMapi.SendMail(Me.Customer.InvoiceEmail, String.Empty, String.Empty, String.Empty, Nothing) Then
            If PELLANOR.SimpleMapi.Error <> "Bruker avbrøt sending" Then MsgBox(PELLANOR.SimpleMapi.Error)
        End If
    End Sub

    Private Sub Button25_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button25.Click
        ' The cam field makes this button a toggle. The first click starts a preview in
        ' PictureBox1. The second click stores a still in Customer.Image, disposes the camera and
        ' clears cam, so the next click starts a new preview.
        If cam Is Nothing Then  'ingen er aktiv:
            ' Nothing is started when IsDeviceInUse reports the device busy. A failing constructor
            ' leaves cam as Nothing, so the next click tries again.
            If GARSATOR.webcam.IsDeviceInUse Then
                MessageBox.Show("Webkameraet er i bruk", "I bruk", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Else
                Try
                    cam = New GARSATOR.webcam(Me.PictureBox1)
                Catch ex As Exception
                    MessageBox.Show(ex.Message, "Kunne ikke starte webkameraet", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try
            End If
        Else
            ' The still has to be taken before Dispose releases the camera.
            Customer.Image = cam.GetStillImage
            cam.Dispose()
            cam = Nothing
        End If
    End Sub

    Private Sub Button26_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button26.Click
        ' Only a customer without unsaved changes is sent. Otherwise the user is told to save
        ' first and the handler stops.
        If Me.Customer.IsChanged Then
            MessageBox.Show("Kunden har ulagrede endringer. Lagre disse først", "Lagre før sending", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If
        Using frm As New WebshopWelcomeMessageForm
            ' The dialog is filled from the stored welcome template. Only the message text,
            ' possibly edited, is passed to SendCustomerInfo; header and footer go no further.
            Dim template As PCKBO.WebshopEmailTemplate = PCKBO.WebShop.getWelcomeMailTemplate()
            frm.Header = template.Header
            frm.Footer = template.Footer
            frm.WelcomeMessage = template.Message

            If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
                Dim result As String = WebShop.SendCustomerInfo(Me.Customer, frm.WelcomeMessage)
                ' SendCustomerInfo signals success with Nothing or an empty string. Any other text
                ' is treated as its error and shown below the failure message.
                If String.IsNullOrEmpty(result) Then
                    MessageBox.Show("Kunden er sendt til webshop.", "OK", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Else
                    MessageBox.Show("Kunne ikke sende opp kunden." & vbCrLf & vbCrLf & result, "Feilet...", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
            End If
        End Using
    End Sub
    Private Sub Button27_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button27.Click
        ' frm is declared before Try so Finally can dispose it whichever constructor ran. It stays
        ' Nothing if construction threw.
        Dim frm As SendSMSForm = Nothing
        Try
            ' A Telephone value that passes SMS.MobileNo.IsValid becomes the prefilled recipient.
            ' Otherwise the SMS form opens with no recipient.
            If SMS.MobileNo.IsValid(Me.Customer.Telephone) Then
                frm = New SendSMSForm(New List(Of String)({Customer.Telephone}))
            Else
                frm = New SendSMSForm
            End If
            frm.ShowDialog()
        Catch ex As Exception
            Throw
        Finally
            If frm IsNot Nothing Then frm.Dispose()
        End Try
    End Sub
    Private Sub Button28_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button28.Click
        Dim frm As SendSMSForm = Nothing
        Try
            ' Same as the Telephone button, using Phone as the recipient.
            If SMS.MobileNo.IsValid(Me.Customer.Phone) Then
                frm = New SendSMSForm(New List(Of String)({Customer.Phone}))
            Else
                frm = New SendSMSForm
            End If
            frm.ShowDialog()
        Catch ex As Exception
            Throw
        Finally
            If frm IsNot Nothing Then frm.Dispose()
        End Try
    End Sub

    Private Sub Button18_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button18.Click
        ' The ledger form receives only the customer's ID.
        Using frm As New CustomerLedgersForm(Me.Customer.ID)
            frm.ShowDialog()
        End Using
    End Sub

    Private Sub Button7_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button7.Click
        SearchWeb()
    End Sub

    Private Sub TextBox13_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox13.KeyDown, TextBox14.KeyDown, TextBox27.KeyDown
        ' KeyData must equal exactly Ctrl+A, so Ctrl+Shift+A does not match. Handled and
        ' SuppressKeyPress stop further processing of the key, including its KeyPress event.
        If e.KeyData = (Keys.A Or Keys.Control) Then
            CType(sender, TextBox).SelectAll()
            e.Handled = True
            e.SuppressKeyPress = True
        End If

    End Sub

    ''' <summary>
    ''' Reacts to IdChanged raised by Customer. The find buttons below reassign Customer.ID.
    ''' </summary>
    Private Sub Customer_IdChanged(sender As Object, e As IdChangedEventArgs) Handles Customer.IdChanged
        CheckCloseOrClearText()
    End Sub

    Private Sub LinkLabel1_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        ' Asks a web service whether the company number is registered for EHF invoices, then
        ' offers to bring Customer.EHFInvoice in line with the answer.
        If String.IsNullOrWhiteSpace(Customer.CompanyNo) Then
            MessageBox.Show("Kunden må ha org.nr angitt for å kunne slå opp", "Kan ikke slå opp", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Else
            Dim orgNo As Long
            If Long.TryParse(UBL.GetOnlyDigits(Customer.CompanyNo), orgNo) Then
                Dim cc As String
                Dim ors As String
                ' A customer with no mailing country (ID 0) is treated as Norwegian. Norwegian
                ' numbers must have nine digits, from 100000000 to 999999999, so 12345678 is
                ' rejected. Swedish and Danish numbers get no length check. Any other country gets
                ' a message and no lookup.
                If Customer.MailingCountry.ID = 0 OrElse Customer.MailingCountry.Alpha2.ToUpper = "NO" Then
                    If orgNo < 100000000 OrElse orgNo > 999999999 Then
                        MessageBox.Show("Norske org.nr må være 9 siffer", "Kan ikke slå opp", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        Exit Sub
                    Else
                        ' cc is a fixed code per country, passed together with the digits to
                        ' IsRegisteredPeppol.
                        cc = "0192"
                        ors = UBL.GetOnlyDigits(Customer.CompanyNo)
                    End If
                ElseIf Customer.MailingCountry.Alpha2.ToUpper = "SE" Then
                    cc = "0007"
                    ors = UBL.GetOnlyDigits(Customer.CompanyNo)
                ElseIf Customer.MailingCountry.Alpha2.ToUpper = "DK" Then
                    cc = "0096"
                    ors = UBL.GetOnlyDigits(Customer.CompanyNo)
                Else
                    MessageBox.Show(String.Format("Vi har dessverre ikke laget oppslag for {0}", Customer.MailingCountry.Name), "Kan ikke slå opp", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Exit Sub
                End If
                Dim elm As New no.galderel.www.Elma
                elm.AuthenticationHeaderValue = New no.galderel.www.AuthenticationHeader
                elm.AuthenticationHeaderValue.UserName = "YOUR_USERNAME"
                elm.AuthenticationHeaderValue.Password = "YOUR_PASSWORD"
                ' The call is synchronous, so the form waits for the service's answer.
                If elm.IsRegisteredPeppol(cc, ors) Then
                    ' There are four outcomes. Registered and already on gives information only.
                    ' Registered and off offers to switch it on. Not registered and on offers to
                    ' switch it off. Not registered and off gives information only. Only the
                    ' customer property changes; no save is made here.
                    If Customer.EHFInvoice Then
                        MessageBox.Show("Kunden er registrert for mottak av EHF faktura", "Kunden er registrert", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Else
                        If MessageBox.Show("Kunden er registrert for mottak av EHF faktura, ønsker du å skru på EHF-Faktura?", "Kunden er registrert", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                            Customer.EHFInvoice = True
                        End If
                    End If
                Else
                    If Customer.EHFInvoice Then
                        If MessageBox.Show("Kunden er IKKE registrert for mottak av EHF faktura, ønsker du å skru av EHF-Faktura?", "Kunden er IKKE registrert", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                            Customer.EHFInvoice = False
                        End If
                    Else
                        MessageBox.Show("Kunden er IKKE registrert for mottak av EHF faktura", "Kunden er IKKE registrert", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End If
                End If
            Else
                ' Reached when TryParse fails, for example when the field holds no digits or more
                ' than a Long can hold.
                MessageBox.Show("Klarte ikke å finne et tall i org.nr feltet", "Kan ikke slå opp", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End If
    End Sub

    Private Sub FindByInvNoBtn_Click(sender As Object, e As EventArgs) Handles FindByInvNoBtn.Click
        Using fm As New GARSATOR.SmartInput
            ' SmartInput asks for an Integer. Fetch looks for an order with Ordertype 2 and that
            ' invoice number; on success the form moves to that order's customer.
            If fm.ShowDialog("Finn kunde fra fakturanummer", "Fakturanummer", Nothing, GetType(Integer)) = Windows.Forms.DialogResult.OK Then
                Dim ORD As New Order
                If ORD.Fetch("Ordertype=2 and Invoiceno=" & fm.Result.ToString) Then
                    Me.Customer.ID = ORD.Customer.ID
                Else
                    MessageBox.Show(String.Format("Fant ikke en ordre med fakturanummer {0}", fm.Result))
                End If
            End If
        End Using
    End Sub

    Private Sub FindByCompNoBtn_Click(sender As Object, e As EventArgs) Handles FindByCompNoBtn.Click
        Using fm As New GARSATOR.SmartInput
            If fm.ShowDialog("Finn kunde fra organisasjonsnummer", "Org.nr", Customer.CompanyNoOnlyDigits, GetType(String)) = Windows.Forms.DialogResult.OK Then
                Dim CompNo As String = UBL.GetOnlyDigits(fm.Result)
                ' The SQL normalises stored numbers the same way as the input. It starts at the
                ' first digit (PATINDEX), takes up to 20 characters, removes spaces and compares
                ' the first nine. Example: "NO 987 654 321 MVA" becomes "987654321". The
                ' status=status test drops rows whose status is NULL.
                Dim CL As New SmartList(Of PCKBO.Customer)(String.Format("substring(replace(substring(CompanyNo, PATINDEX('%[0-9]%',CompanyNo), 20),' ', ''),1,9)='{0}' and status=status", CompNo))
                ' One match switches to it directly, no match shows a message, and several matches
                ' open a SmartSearch list to choose from.
                If CL.Count = 1 Then
                    Me.Customer.ID = CL(0).ID
                ElseIf CL.Count = 0 Then
                    MessageBox.Show(String.Format("Fant ingen kunder med org nr {0}", CompNo))
                Else
                    Using fm2 As New GARSATOR.SmartSearch(Of PCKBO.Customer)
                        fm2.ItemList = CL
                        fm2.Controls("DataGridView1").Tag = Me.Name & "_FindByCompanyNo"
                        Dim Fields As String = CL.GetDefaultProperties
                        ' Adds CompanyNo to the default columns when it is absent, so the company
                        ' number of each match is visible in the list.
                        If Not Fields.Contains("CompanyNo") Then Fields = Fields & ",CompanyNo"
                        fm2.StandardColumns = Fields
                        fm2.ShowDialog()
                        If fm2.DialogResult = Windows.Forms.DialogResult.OK Then
                            ' Picking the customer already shown refreshes it instead, since
                            ' assigning the ID it already has is no change.
                            If Customer.ID = fm2.SelectedItem.ID Then
                                Customer.Refresh(True)
                            Else
                                Customer.ID = fm2.SelectedItem.ID
                            End If
                        Else
                            ' Cancelling the list returns focus to TextBox1.
                            TextBox1.Select()
                        End If
                    End Using
                End If
            End If
        End Using
    End Sub
End Class
