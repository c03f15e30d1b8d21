' Shows suppliers in an editable grid and saves them, closes the form, or does both. The list is
' created empty and bound to the grid on Load, and it is only filled from the data source when
' Button6 is clicked. F3 sends the current row to a phonebook search dialog and, on OK, writes the
' result back into that supplier. A double-click opens the single-supplier form for that row's ID
' and then refreshes the row. Changes are committed through AcceptChanges only when every supplier
' passes IsValid.
Imports PCKBO
Imports PELLANOR
Imports GARSATOR

Public Class SuppliersForm

	Private Sub SuppliersForm_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
		If e.KeyCode = Keys.F3 AndAlso DataGridView1.CurrentRow IsNot Nothing Then
			Dim SearchText As String
			' The search text depends on which column holds the current cell, so the same row can
			' be searched by city, phone number, company number or name alone.
			Select Case DataGridView1.Columns(DataGridView1.CurrentCell.ColumnIndex).DataPropertyName
				Case "MailingCity"
					SearchText = mSuppliers(DataGridView1.CurrentRow.Index).Name & " " & mSuppliers(DataGridView1.CurrentRow.Index).MailingCity
				Case "VisitingCity"
					SearchText = mSuppliers(DataGridView1.CurrentRow.Index).Name & " " & mSuppliers(DataGridView1.CurrentRow.Index).VisitingCity
				Case "Telephone"
					SearchText = mSuppliers(DataGridView1.CurrentRow.Index).Telephone
				Case "Telefax"
					SearchText = mSuppliers(DataGridView1.CurrentRow.Index).Telefax
				Case "CompanyNo"
					' Lowercasing comes first so that the removals ignore case: "NO 123 456 789
					' MVA" becomes "no123456789mva", then "no123456789", then "123456789".
					SearchText = mSuppliers(DataGridView1.CurrentRow.Index).CompanyNo.ToLower.Replace(" ", "").Replace("mva", "").Replace("no", "")
				Case Else
					SearchText = mSuppliers(DataGridView1.CurrentRow.Index).Name
			End Select
			Using F As New SearchPhonebookDataForm(New SearchPhonebookData(mSuppliers(DataGridView1.CurrentRow.Index).Name,
																		 mSuppliers(DataGridView1.CurrentRow.Index).MailingAddress,
																		 mSuppliers(DataGridView1.CurrentRow.Index).MailingZip,
																		 mSuppliers(DataGridView1.CurrentRow.Index).MailingCity,
																		 mSuppliers(DataGridView1.CurrentRow.Index).VisitingAddress,
																		 mSuppliers(DataGridView1.CurrentRow.Index).VisitingZip,
																		 mSuppliers(DataGridView1.CurrentRow.Index).VisitingCity,
																		 mSuppliers(DataGridView1.CurrentRow.Index).Telephone,
																		 mSuppliers(DataGridView1.CurrentRow.Index).Telefax,
																		 mSuppliers(DataGridView1.CurrentRow.Index).Email,
																		 mSuppliers(DataGridView1.CurrentRow.Index).CompanyNo), SearchText)
			' On OK, every field is overwritten, including Name; the dialog's Phone and Fax go to
			' Telephone and Telefax.
			If F.ShowDialog = DialogResult.OK Then
				mSuppliers(DataGridView1.CurrentRow.Index).Name = F.ReturnData.Name
				mSuppliers(DataGridView1.CurrentRow.Index).MailingAddress = F.ReturnData.MailingAddress
				mSuppliers(DataGridView1.CurrentRow.Index).MailingZip = F.ReturnData.MailingZip
				mSuppliers(DataGridView1.CurrentRow.Index).MailingCity = F.ReturnData.MailingCity
				mSuppliers(DataGridView1.CurrentRow.Index).VisitingAddress = F.ReturnData.VisitingAddress
				mSuppliers(DataGridView1.CurrentRow.Index).VisitingZip = F.ReturnData.VisitingZip
				mSuppliers(DataGridView1.CurrentRow.Index).VisitingCity = F.ReturnData.VisitingCity
				mSuppliers(DataGridView1.CurrentRow.Index).Telephone = F.ReturnData.Phone
				mSuppliers(DataGridView1.CurrentRow.Index).Telefax = F.ReturnData.Fax
				mSuppliers(DataGridView1.CurrentRow.Index).Email = F.ReturnData.Email
				mSuppliers(DataGridView1.CurrentRow.Index).CompanyNo = F.ReturnData.CompanyNo
			End If
			End Using
		End If

	End Sub

	''' <summary>
	''' Bound to DataGridView1 and still Nothing until Load runs, so the button handlers depend on
	''' Load having run first.
	''' </summary>
	Private mSuppliers As SmartList(Of Supplier)

	Private Sub CustomersForm_Load(sender As Object, e As EventArgs) Handles Me.Load
		mSuppliers = New PELLANOR.SmartList(Of PCKBO.Supplier)(True)
		' With auto-generation off, only the columns named in the string below appear, in that
		' order.
		DataGridView1.AutoGenerateColumns = False
		DataGridView1.DataSource = mSuppliers
		DataGridViewMaker.GenerateColumns("SupplierNo,Name,MailingAddress,MailingZip,MailingCity,Telephone,Telefax,Email,Contact,ContactTelephone", DataGridView1)
	End Sub

	Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
		' On failure the form stays open, so the user can correct the invalid supplier.
		If mSuppliers.IsValid Then
			mSuppliers.AcceptChanges()
			Close()
		Else
			MsgBox("En av leverandørene har en feil")
		End If
	End Sub

	Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
		If mSuppliers.IsValid Then
			mSuppliers.AcceptChanges()
		Else
			MsgBox("En av leverandørene har en feil")
		End If
	End Sub

	Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
		Close()
	End Sub

	Private Sub DataGridView1_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles _
		DataGridView1.CellDoubleClick
		' The guard skips header cells, which report an index of -1.
		If e.ColumnIndex >= 0 AndAlso e.RowIndex >= 0 Then
			Using F As New SupplierForm
			' The dialog receives only the ID, so after OK the row is reloaded instead of copying
			' values back.
			F.Supplier.ID = mSuppliers(e.RowIndex).ID
			If F.ShowDialog = DialogResult.OK Then
				DataGridViewMaker.RefreshComboboxColumns(DirectCast(sender, DataGridView))
				mSuppliers(e.RowIndex).Refresh(True)
			End If
			End Using
		End If
	End Sub

	Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click
		Dim S As New Status("Fyller liste")
		DataGridViewMaker.RefreshComboboxColumns(DataGridView1)
		mSuppliers.Fill("status=status or status is null")
		S.Unload()
	End Sub

End Class
