' Fetches credit applicants from the web shop into a list bound to a grid, matches each to an
' existing customer record, and on request creates the missing customers and sends customer
' details back to the shop. The CreditApplicants list is the shared state: Load binds it to the
' grid, Button1 fills and matches it, and Button2 walks it to save and send. Button2 relies on the
' Customer of each applicant that Button1's matching left behind, and it ends by re-running
' Button1 so the grid is fetched and matched again.
Imports PELLANOR
Imports GARSATOR
Imports PCKBO

Public Class WebShopCreditApplicantsForm

    ''' <summary>
    ''' Bound as the grid's data source in Load, so filling or clearing it here is what the grid
    ''' displays.
    ''' </summary>
    Private CreditApplicants As New SmartList(Of CreditApplicant)()

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' Emptied first so the list starts clean before GetCreditApplicants fills it, also when
        ' Button2 re-triggers this handler.
        CreditApplicants.Clear()

        Dim Err As String
        ' An empty string means success; any other text is the error message, shown before the
        ' handler stops without matching.
        Err = WebShop.GetCreditApplicants(CreditApplicants)
        If Err <> String.Empty Then
            MessageBox.Show(Err, "Feilmelding", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        For Each CreditApplicant As CreditApplicant In CreditApplicants
            ' Applicants with a contactId of 0 or less are left as fetched, with no trimming and
            ' no match set.
            If CreditApplicant.WebShopCustomer.contactId > 0 Then
                'Prøv å matche med eksisterende kunde
                If CreditApplicant.WebShopCustomer.name IsNot Nothing Then CreditApplicant.WebShopCustomer.name = CreditApplicant.WebShopCustomer.name.Trim()
                ' These fields are trimmed because the filters below compare them for exact
                ' equality, so "Storgata 1 " would not equal a stored "Storgata 1"; fields that
                ' are Nothing stay Nothing.
                If CreditApplicant.WebShopCustomer.email IsNot Nothing Then CreditApplicant.WebShopCustomer.email = CreditApplicant.WebShopCustomer.email.Trim()
                If CreditApplicant.WebShopCustomer.fax IsNot Nothing Then CreditApplicant.WebShopCustomer.fax = CreditApplicant.WebShopCustomer.fax.Trim()
                If CreditApplicant.WebShopCustomer.invoiceAddress IsNot Nothing Then CreditApplicant.WebShopCustomer.invoiceAddress = CreditApplicant.WebShopCustomer.invoiceAddress.Trim()
                If CreditApplicant.WebShopCustomer.invoiceAddress2 IsNot Nothing Then CreditApplicant.WebShopCustomer.invoiceAddress2 = CreditApplicant.WebShopCustomer.invoiceAddress2.Trim()
                If CreditApplicant.WebShopCustomer.invoicePostCity IsNot Nothing Then CreditApplicant.WebShopCustomer.invoicePostCity = CreditApplicant.WebShopCustomer.invoicePostCity.Trim()
                If CreditApplicant.WebShopCustomer.invoicePostNo IsNot Nothing Then CreditApplicant.WebShopCustomer.invoicePostNo = CreditApplicant.WebShopCustomer.invoicePostNo.Trim()
                If CreditApplicant.WebShopCustomer.orgNo IsNot Nothing Then CreditApplicant.WebShopCustomer.orgNo = CreditApplicant.WebShopCustomer.orgNo.Trim()
                If CreditApplicant.WebShopCustomer.phone1 IsNot Nothing Then CreditApplicant.WebShopCustomer.phone1 = CreditApplicant.WebShopCustomer.phone1.Trim()

                ' contactId is a number, so it is concatenated into the filter without quoting.
                If Not CreditApplicant.Customer.Fetch("WebShopCustomerId=" & CreditApplicant.WebShopCustomer.contactId) Then
                    ' Matching tries the shop ID first, then the organisation number, then name
                    ' and address, and stops at the first hit. This step strips spaces and the
                    ' words "no", "mva" and "foretaksregisteret" from CompanyNo and compares the
                    ' rest with the digits of orgNo, so "no 912345678 mva" matches "912345678". An
                    ' orgNo without digits skips this step.
                    If UBL.GetOnlyDigits(CreditApplicant.WebShopCustomer.orgNo) = String.Empty OrElse Not CreditApplicant.Customer.Fetch("replace(replace(replace(Replace(CompanyNo,' ',''),'no',''),'mva',''),'foretaksregisteret','')='" & UBL.GetOnlyDigits(CreditApplicant.WebShopCustomer.orgNo) & "'") Then
                        ' Last attempt: only customers with no shop ID (null or 0), the same name
                        ' and postcode, and the two address lines in either order, so
                        ' invoiceAddress "" with invoiceAddress2 "Storgata 1" matches
                        ' MailingAddress "Storgata 1" with MailingAddress2 "". Nothing becomes an
                        ' empty string, and single quotes are doubled so "O'Neil" is written as
                        ' 'O''Neil' in the filter.
                        If Not CreditApplicant.Customer.Fetch("isnull(WebShopCustomerId,0)=0 and Name='" & If(CreditApplicant.WebShopCustomer.name, String.Empty).Replace("'", "''") & "' and ((MailingAddress='" & If(CreditApplicant.WebShopCustomer.invoiceAddress, String.Empty).Replace("'", "''") & "' and MailingAddress2='" & If(CreditApplicant.WebShopCustomer.invoiceAddress2, String.Empty).Replace("'", "''") & "') or (MailingAddress='" & If(CreditApplicant.WebShopCustomer.invoiceAddress2, String.Empty).Replace("'", "''") & "' and MailingAddress2='" & If(CreditApplicant.WebShopCustomer.invoiceAddress, String.Empty).Replace("'", "''") & "')) and MailingZip='" & If(CreditApplicant.WebShopCustomer.invoicePostNo, String.Empty).Replace("'", "''") & "'") Then
                            CreditApplicant.SetMatch(CustomerMatchEnum.NoMatch)
                        Else
                            CreditApplicant.SetMatch(CustomerMatchEnum.NameInvoiceAddressPostNoMatch)
                        End If
                    Else
                        CreditApplicant.SetMatch(CustomerMatchEnum.OrgNoMatch)
                    End If
                Else
                    'Har allerede et innsendt kreditt skjema for denne kunden
                    CreditApplicant.Customer.SetProtected(True)
                    CreditApplicant.SetMatch(CustomerMatchEnum.AlreadySentApplication)
                End If
            End If
        Next

    End Sub

    Private Sub WebShopCreditApplicantsForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Columns come only from the comma-separated property list below, including nested paths
        ' such as WebShopCustomer.invoiceAddress.
        DataGridViewRemap1.AutoGenerateColumns = False
        DataGridViewRemap1.DataSource = CreditApplicants
        DataGridViewMaker.GenerateColumns("WebShopCustomer.Name,WebShopCustomer.invoiceAddress,WebShopCustomer.invoicePostNo,WebShopCustomer.orgNo,Customer,Match,CreditApproved", DataGridViewRemap1)
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        For Each CreditApplicant As CreditApplicant In CreditApplicants
            ' The first applicant without a customer ID prompts once: No aborts the whole save,
            ' Yes leaves the loop so no further prompts appear. If every applicant has an ID,
            ' there is no prompt.
            If CreditApplicant.Customer.ID = 0 Then
                If MessageBox.Show("Noen av søknadene er ikke koblet til eksisterende kunde." & vbCrLf & "Disse vil opprettes i kunderegisteret." & vbCrLf & vbCrLf & "Fortsette?", "Bekreft oppretting", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button2) = DialogResult.No Then
                    Exit Sub
                Else
                    Exit For
                End If
            End If
        Next

        ' Change events are off while many applicant records are altered, and the Finally below
        ' turns them back on even when an exception propagates.
        CreditApplicants.RaiseListChangedEvents = False
        Try
            For Each CreditApplicant As CreditApplicant In CreditApplicants
                Dim SaveError As String = String.Empty

                If CreditApplicant.Customer.ID = 0 Then
                    'Opprett kunden i kunderegisteret
                    CreditApplicant.Customer.AutoNewNo = True
                    ' The filter is true for every row, so the payment term is whichever record
                    ' Fetch picks from the full table.
                    CreditApplicant.Customer.PaymentTerm.Fetch("1=1")
                    CreditApplicant.Customer.Name = CreditApplicant.WebShopCustomer.name
                    CreditApplicant.Customer.MailingAddress = CreditApplicant.WebShopCustomer.invoiceAddress
                    CreditApplicant.Customer.MailingAddress2 = CreditApplicant.WebShopCustomer.invoiceAddress2
                    CreditApplicant.Customer.MailingCity = CreditApplicant.WebShopCustomer.invoicePostCity
                    CreditApplicant.Customer.MailingZip = CreditApplicant.WebShopCustomer.invoicePostNo
                    CreditApplicant.Customer.CompanyNo = CreditApplicant.WebShopCustomer.orgNo
                    CreditApplicant.Customer.Email = CreditApplicant.WebShopCustomer.email
                    CreditApplicant.Customer.Telefax = CreditApplicant.WebShopCustomer.fax
                    CreditApplicant.Customer.Telephone = CreditApplicant.WebShopCustomer.phone1
                    CreditApplicant.Customer.CustomerGroup.ID = WebShop.NewCustomersGroupID
                    ' Storing the shop's contactId lets the next run of Button1 find this customer
                    ' in its first, shop-ID lookup.
                    CreditApplicant.Customer.SetWebshopCustomerId(CreditApplicant.WebShopCustomer.contactId)
                    If CreditApplicant.WebShopCustomer.invoiceOnEmail Then CreditApplicant.Customer.InvoiceEmail = CreditApplicant.WebShopCustomer.email
                    ' An invalid customer is not saved, so its ID stays 0 and the branch at the
                    ' end reports Customer.Error.
                    If CreditApplicant.Customer.IsValid Then
                        ' The shared Saved handler is detached so this save does not invoke
                        ' WebShop.UpdateWebShop; Finally re-attaches it whether or not
                        ' AcceptChanges throws.
                        RemoveHandler Customer.SharedSaved, AddressOf WebShop.UpdateWebShop
                        ' A failed save is caught here and its message kept. The ID check below then reports it.
                        Try
                            CreditApplicant.Customer.AcceptChanges()
                        Catch ex As Exception
                            SaveError = ex.Message
                        Finally
                            AddHandler Customer.SharedSaved, AddressOf WebShop.UpdateWebShop
                        End Try
                    End If
                End If

                ' ID above 0 covers both a matched customer and one saved just now; a send error
                ' is shown for this applicant and the loop goes on to the next.
                If CreditApplicant.Customer.ID > 0 Then
                    Dim Err As String = WebShop.SendCustomerInfo(CreditApplicant)
                    If Err <> String.Empty Then
                        MessageBox.Show("Kunne ikke oppdatere kunde " & CreditApplicant.WebShopCustomer.name & vbCrLf & "(" & Err & ")", "Feilmelding", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End If
                Else
                    ' The exception text from the save is preferred; without one, the customer's
                    ' own Error is shown.
                    MessageBox.Show("Kunne ikke oppdatere kunde " & CreditApplicant.WebShopCustomer.name & vbCrLf & "(Kunne ikke lagre kunden i GaldeRel: " & If(SaveError <> String.Empty, SaveError, CreditApplicant.Customer.Error) & ")", "Feilmelding", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
            Next
        Catch ex As Exception
            Throw
        Finally
            ' Restored in Finally so the bound grid receives change notifications again whether or
            ' not the loop completed.
            CreditApplicants.RaiseListChangedEvents = True
        End Try

        ' Re-running the fetch and matching shows the shop's state after the updates, with newly
        ' created customers now matched.
        Button1.PerformClick()

    End Sub

End Class
