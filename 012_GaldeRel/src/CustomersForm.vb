''' <summary>
''' A Windows Forms screen that shows customers in a grid bound to a SmartList and lets the user
''' edit, save, print labels, send e-mail or SMS to, and look up the selected customers. The list is
''' created and bound on Load, and Button6 fills it. Every other handler reads a customer by using a
''' grid row index as the index into mCustomers, so the grid must stay bound to that same list in
''' the same order. Dropped e-mails and chosen EA files are passed with the list to
''' UpdateCustomersInfoForm. A phonebook lookup writes its returned fields straight into the current
''' customer, and saving runs IsValid before AcceptChanges.
''' </summary>
Public Class CustomersForm
    ''' <summary>
    ''' Data source of DataGridView1. A grid row index is used directly as an index into this list.
    ''' </summary>
    Private mCustomers As PELLANOR.SmartList(Of PCKBO.Customer)
    ''' <summary>
    ''' Created on Load if it is not already set. Its EASubscriptionNo decides whether Button7 is
    ''' shown.
    ''' </summary>
    Private mSetupPrinting As PCKBO.SetupPrinting

    Private Sub CustomersForm_DragDrop(sender As Object, e As DragEventArgs) Handles MyBase.DragDrop


        ' FileDrop data is an array of paths, and only the first one is used, so any other files
        ' dropped at the same time are ignored.
        If e.Data.GetDataPresent(DataFormats.FileDrop) = True Then
            'Eposten kommer som en fil.
            Using lForm As New UpdateCustomersInfoForm(DirectCast(e.Data.GetData(DataFormats.FileDrop)(0), String), mCustomers)
                lForm.ShowDialog()
            End Using

        ElseIf e.Data.GetDataPresent("FileGroupDescriptor") Then
            'Eposten legges inn i en strøm. VB.Net
            Using lForm As New UpdateCustomersInfoForm(DirectCast(e.Data.GetData("FileContents", True), IO.Stream), mCustomers)
                lForm.ShowDialog()
            End Using
        End If
    End Sub

    Private Sub CustomersForm_DragEnter(sender As Object, e As DragEventArgs) Handles MyBase.DragEnter

        ' The effect is set to Copy only for the two formats DragDrop handles. For any other data
        ' it stays None, so the drop is refused.
        If (e.Data.GetDataPresent(DataFormats.FileDrop) OrElse e.Data.GetDataPresent("FileGroupDescriptor", False) = True) Then
            e.Effect = DragDropEffects.Copy
        End If

    End Sub

    Private Sub CustomersForm_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.F3 Then LookupCustomer()
    End Sub

    Private Sub LookupCustomer()
        ' With no current row there is no customer to look up. A non-empty current row also means
        ' CurrentCell is set for the next line.
        If DataGridView1.CurrentRow Is Nothing Then Exit Sub
        Dim lSearch As String
        ' The search text depends on the data property of the column the cursor is in. Cities are
        ' searched together with the name, and phone and fax columns are searched on their own.
        Select Case DataGridView1.Columns(DataGridView1.CurrentCell.ColumnIndex).DataPropertyName
            Case "MailingCity"
                lSearch = mCustomers(DataGridView1.CurrentRow.Index).Name & " " & mCustomers(DataGridView1.CurrentRow.Index).MailingCity
            Case "VisitingCity"
                lSearch = mCustomers(DataGridView1.CurrentRow.Index).Name & " " & mCustomers(DataGridView1.CurrentRow.Index).VisitingCity
            Case "Telephone"
                lSearch = mCustomers(DataGridView1.CurrentRow.Index).Telephone
            Case "Phone"
                lSearch = mCustomers(DataGridView1.CurrentRow.Index).Phone
            Case "Telefax"
                lSearch = mCustomers(DataGridView1.CurrentRow.Index).Telefax
            Case "CompanyNo"
                ' Reduces an organisation number to its digits. For example, "NO 912 345 678 MVA"
                ' becomes "no912345678mva", then "no912345678", then "912345678".
                lSearch = mCustomers(DataGridView1.CurrentRow.Index).CompanyNo.ToLower().Replace(" ", "").Replace("mva", "").Replace("no", "")
            ' Any other column searches on the name alone.
            Case Else
                lSearch = mCustomers(DataGridView1.CurrentRow.Index).Name
        End Select

        ' All of the current customer's address and contact fields are passed as the starting
        ' record, together with the search text chosen above.
        Using lForm As New SearchPhonebookDataForm(New SearchPhonebookData(mCustomers(DataGridView1.CurrentRow.Index).Name, mCustomers(DataGridView1.CurrentRow.Index).MailingAddress, mCustomers(DataGridView1.CurrentRow.Index).MailingZip, mCustomers(DataGridView1.CurrentRow.Index).MailingCity, mCustomers(DataGridView1.CurrentRow.Index).VisitingAddress,
                                                                                   mCustomers(DataGridView1.CurrentRow.Index).VisitingZip, mCustomers(DataGridView1.CurrentRow.Index).VisitingCity, mCustomers(DataGridView1.CurrentRow.Index).Telephone, mCustomers(DataGridView1.CurrentRow.Index).Telefax, mCustomers(DataGridView1.CurrentRow.Index).Email,
                                                                                   mCustomers(DataGridView1.CurrentRow.Index).CompanyNo, mCustomers(DataGridView1.CurrentRow.Index).Birthdate, mCustomers(DataGridView1.CurrentRow.Index).Phone), lSearch)
            ' On OK every field is overwritten from ReturnData, including fields the lookup left
            ' empty.
            If lForm.ShowDialog() = DialogResult.OK Then
                mCustomers(DataGridView1.CurrentRow.Index).Name = lForm.ReturnData.Name
                mCustomers(DataGridView1.CurrentRow.Index).MailingAddress = lForm.ReturnData.MailingAddress
                mCustomers(DataGridView1.CurrentRow.Index).MailingZip = lForm.ReturnData.MailingZip
                mCustomers(DataGridView1.CurrentRow.Index).MailingCity = lForm.ReturnData.MailingCity
                mCustomers(DataGridView1.CurrentRow.Index).VisitingAddress = lForm.ReturnData.VisitingAddress
                mCustomers(DataGridView1.CurrentRow.Index).VisitingZip = lForm.ReturnData.VisitingZip
                mCustomers(DataGridView1.CurrentRow.Index).VisitingCity = lForm.ReturnData.VisitingCity
                ' The field names differ between the two types: ReturnData.Phone goes to
                ' Telephone, Fax goes to Telefax, and Phone2 goes to Phone.
                mCustomers(DataGridView1.CurrentRow.Index).Telephone = lForm.ReturnData.Phone
                mCustomers(DataGridView1.CurrentRow.Index).Telefax = lForm.ReturnData.Fax
                mCustomers(DataGridView1.CurrentRow.Index).Email = lForm.ReturnData.Email
                mCustomers(DataGridView1.CurrentRow.Index).CompanyNo = lForm.ReturnData.CompanyNo
                mCustomers(DataGridView1.CurrentRow.Index).Birthdate = lForm.ReturnData.Birthdate
                mCustomers(DataGridView1.CurrentRow.Index).Phone = lForm.ReturnData.Phone2
            End If
        End Using
    End Sub

    Private Sub CustomersForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Columns are not generated automatically. Only the properties named in the list below
        ' become grid columns.
        mCustomers = New PELLANOR.SmartList(Of PCKBO.Customer)(True)
        DataGridView1.AutoGenerateColumns = False
        DataGridView1.DataSource = mCustomers
        GARSATOR.DataGridViewMaker.GenerateColumns("CustomerNo,Name,MailingAddress,MailingZip,MailingCity,PaymentTerm", DataGridView1)

        ' The combo box holds the label-type enum values in declaration order, so SelectedItem can
        ' be cast back to CustomerLabelType in Button4.
        For Each lLabelType As PCKBO.CustomerLabelType In [Enum].GetValues(GetType(PCKBO.CustomerLabelType))
            ComboBox1.Items.Add(lLabelType)
        Next

        ' DropDownList stops free text, so the selected item is always one of the enum values.
        ' Index 0 needs the enum to have at least one member.
        ComboBox1.DropDownStyle = ComboBoxStyle.DropDownList
        ComboBox1.SelectedIndex = 0

        If mSetupPrinting Is Nothing Then
            mSetupPrinting = New PCKBO.SetupPrinting()
        End If

        ' The EA file import button is hidden while no subscription number is set.
        If mSetupPrinting.EASubscriptionNo = 0 Then
            Button7.Visible = False
        End If
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' Saves and closes the form. If any customer is invalid, nothing is accepted and the form
        ' stays open.
        If mCustomers.IsValid() Then
            mCustomers.AcceptChanges()
            Me.Close()
        Else
            MsgBox("En av kundene har en feil")
        End If

    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        ' Same as Button1 but the form stays open.
        If mCustomers.IsValid() Then
            mCustomers.AcceptChanges()
        Else
            MsgBox("En av kundene har en feil")
        End If

    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Me.Close()
    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        ' Prints one label per selected customer, and only when at least one row is selected.
        If DataGridView1.SelectedRows.Count > 0 Then
            Dim lLabel As PCKBO.CustomerLabelType = ComboBox1.SelectedItem
            Dim lConfigString As String = String.Empty
            If lLabel = PCKBO.CustomerLabelType.Plastic Then
                ' Plastic labels get an order-template ID appended to the configuration. Entering
                ' 1 gives ";;%N1", and cancelling the InputBox leaves only ";;%N".
                lConfigString = lConfigString & ";;%N" & InputBox("Angi ID på ordremalen", "Ordremal", "1")
            End If
            Dim lSetup As New PCKBO.Setup
            Dim lDocument As New Printing.PrintDocument()
            ' The print dialog opens with the label printer from Setup preselected when one is
            ' configured. Otherwise the default printer is used.
            If lSetup.LabelPrinter <> String.Empty Then
                lDocument.PrinterSettings.PrinterName = lSetup.LabelPrinter
            End If

            Using dialog As New PrintDialog()
                dialog.Document = lDocument
                dialog.UseEXDialog = True
                If dialog.ShowDialog() = DialogResult.OK Then
                    For i As Integer = 0 To DataGridView1.SelectedRows.Count - 1
                        If DataGridView1.SelectedRows(i).IsNewRow = False Then
                            ' The printer name is read back from the document after the dialog, so
                            ' the user's choice in the dialog applies.
                            PCKBO.PrintCustomerLabel.Print(lLabel, mCustomers(DataGridView1.SelectedRows(i).Index), lDocument.PrinterSettings.PrinterName, lConfigString)
                        End If
                    Next
                End If
            End Using

        Else
            MsgBox("Du har ikke valgt noen kunder")
        End If
    End Sub

    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click
        ' A status window is shown while the list fills. Finally removes it even when the refresh
        ' or the fill throws.
        Dim lStatus As New GARSATOR.Status("Fyller liste")
        Try
        GARSATOR.DataGridViewMaker.RefreshComboboxColumns(DataGridView1)
        ' The condition matches rows whose status equals itself or is null, which in SQL terms is
        ' every row.
        mCustomers.Fill("status=status or status is null")
        Finally
            lStatus.Unload()
        End Try
    End Sub

    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click
        Using lFile As New OpenFileDialog
            lFile.CheckFileExists = True
            lFile.CheckPathExists = True
            ' The first filter shows only files whose names start with EA and end in .txt. The
            ' second shows all files.
            lFile.Filter = "EA fil|EA*.txt|Alle filer|*.*"
            lFile.Title = "Velg EA fil fra posten"

            If lFile.ShowDialog() = DialogResult.OK Then
                ' Same update path as a dropped file, using the chosen file's path.
                Using lInfoForm As New UpdateCustomersInfoForm(lFile.FileName, mCustomers)
                    lInfoForm.ShowDialog()
                End Using
            End If
        End Using
    End Sub

    Private Sub DataGridView1_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellDoubleClick
        ' Header cells report -1 for their row or column, so double-clicks on headers are ignored.
        If e.ColumnIndex >= 0 AndAlso e.RowIndex >= 0 Then
            Using lForm As New CustomerForm()
                ' Only the ID is copied. CustomerForm works on its own customer object.
                lForm.Customer.ID = mCustomers(e.RowIndex).ID
                lForm.TextBox2.Select()
                If lForm.ShowDialog() = DialogResult.OK Then
                    GARSATOR.DataGridViewMaker.RefreshComboboxColumns(sender)
                    ' After OK the combo box columns are rebuilt and the row's customer is
                    ' reloaded, so edits made in CustomerForm show up in the grid.
                    mCustomers(e.RowIndex).Refresh(True)
                End If
            End Using
        End If
    End Sub

    Private Sub Button23_Click(sender As Object, e As EventArgs) Handles Button23.Click
        If DataGridView1.SelectedRows.Count > 0 Then
            Dim lEMails As New List(Of String)
            For Each lRow As DataGridViewRow In DataGridView1.SelectedRows
                If lRow.IsNewRow = False Then
                    ' Email is used first and Email2 only when Email is empty. Customers with
                    ' neither are skipped.
                    If mCustomers(lRow.Index).Email <> String.Empty Then
                        lEMails.Add(mCustomers(lRow.Index).Email)
                    ElseIf mCustomers(lRow.Index).Email2 <> String.Empty Then
                        lEMails.Add(mCustomers(lRow.Index).Email2)
                    End If
                End If
            Next

            If lEMails.Count > 0 Then
                ' All addresses are joined into one comma-separated string and passed as the
                ' second argument.
                PELLANOR.SimpleMapi.SendMail(String.Empty, Join(lEMails.ToArray, ","), String.Empty, String.Empty, Nothing)
            Else
                MessageBox.Show("Ingen av de valgte kundene hadde noe registrert e-post adresse", "Kunne ikke sende", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        Else
            MessageBox.Show("Du har ikke valgt noen kunder", "Ingen kunder valgt", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If
    End Sub

    Private Sub Button28_Click(sender As Object, e As EventArgs) Handles Button28.Click
        If DataGridView1.SelectedRows.Count > 0 Then
            Dim lPhoneNumbers As New List(Of String)
            For Each lRow As DataGridViewRow In DataGridView1.SelectedRows
                If lRow.IsNewRow = False Then
                    ' Telephone is used when it is a valid mobile number, otherwise Phone.
                    ' Customers with neither are skipped.
                    If PCKBO.SMS.MobileNo.IsValid(mCustomers(lRow.Index).Telephone) Then
                        lPhoneNumbers.Add(mCustomers(lRow.Index).Telephone)
                    ElseIf PCKBO.SMS.MobileNo.IsValid(mCustomers(lRow.Index).Phone) Then
                        lPhoneNumbers.Add(mCustomers(lRow.Index).Phone)
                    End If

                End If
            Next

            If lPhoneNumbers.Count > 0 Then
                Using lForm As New SendSMSForm(lPhoneNumbers)
                    lForm.ShowDialog()
                End Using
            Else
                MessageBox.Show("Ingen av de valgte kundene hadde noe registrert telefonnr", "Kunne ikke sende", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        Else
            MessageBox.Show("Du har ikke valgt noen kunder", "Ingen kunder valgt", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If
    End Sub

    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        ' Same lookup as pressing F3.
        LookupCustomer()
    End Sub
End Class
