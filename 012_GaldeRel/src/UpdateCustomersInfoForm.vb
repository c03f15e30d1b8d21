Imports PCKBO

''' <summary>
''' Oppdaterer kundene fra EA-filen fra Posten (adresseendringer), som fil eller som e-post dratt
''' inn. Hver linje i filen er "Kundenr;Kode;Årsak;Adresse;Postnr;Poststed" med kode 1 (ny adresse),
''' 2 (ukjent på adressen) eller 3 (død); andre linjer (f.eks. e-postens hode) hoppes over. Kunder
''' med ny adresse er krysset av for oppdatering; de andre vises bare med årsaken. Kundene finnes i
''' listen fra kundeskjermbildet, ellers hentes de på kundenummeret.
''' </summary>
Public Class UpdateCustomersInfoForm
    Inherits Form

    Private WithEvents DataGridView1 As New DataGridView
    Private WithEvents Button1 As New Button
    Private WithEvents Button2 As New Button
    ''' <summary>
    ''' Holds one entry per accepted file line, in file order. The grid is bound to this list, so
    ''' grid row n is mInfos(n), which CellBeginEdit relies on.
    ''' </summary>
    Private ReadOnly mInfos As New ComponentModel.BindingList(Of EACustomerInfo)

    Public Sub New(ByVal Path As String, ByVal Customers As PELLANOR.SmartList(Of Customer))
        ' Closing the StreamReader in the other constructor also closes this FileStream.
        Me.New(New IO.FileStream(Path, IO.FileMode.Open, IO.FileAccess.Read), Customers)
    End Sub

    ''' <summary>
    ''' The stream is read to its end and disposed by the Using block, so the caller cannot use it
    ''' afterwards.
    ''' </summary>
    Public Sub New(ByVal Stream As IO.Stream, ByVal Customers As PELLANOR.SmartList(Of Customer))
        Text = "Adresseendringer fra Posten"
        ShowInTaskbar = False
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New System.Drawing.Size(860, 400)
        DataGridView1.SetBounds(12, 12, 836, 340)
        DataGridView1.Anchor = AnchorStyles.Left Or AnchorStyles.Right Or AnchorStyles.Top Or AnchorStyles.Bottom
        DataGridView1.AutoGenerateColumns = False
        DataGridView1.AllowUserToAddRows = False
        DataGridView1.AllowUserToDeleteRows = False
        DataGridView1.Columns.Add(New DataGridViewTextBoxColumn With {.DataPropertyName = "Customer", .HeaderText = "Kunde", .ReadOnly = True, .Width = 200})
        DataGridView1.Columns.Add(New DataGridViewTextBoxColumn With {.DataPropertyName = "EaNewAddress", .HeaderText = "Melding", .ReadOnly = True, .Width = 90})
        DataGridView1.Columns.Add(New DataGridViewTextBoxColumn With {.DataPropertyName = "Reason", .HeaderText = "Årsak", .ReadOnly = True, .Width = 120})
        DataGridView1.Columns.Add(New DataGridViewTextBoxColumn With {.DataPropertyName = "Address", .HeaderText = "Ny adresse", .Width = 180})
        DataGridView1.Columns.Add(New DataGridViewTextBoxColumn With {.DataPropertyName = "Zip", .HeaderText = "Postnr", .Width = 60})
        DataGridView1.Columns.Add(New DataGridViewTextBoxColumn With {.DataPropertyName = "City", .HeaderText = "Poststed", .Width = 100})
        DataGridView1.Columns.Add(New DataGridViewCheckBoxColumn With {.DataPropertyName = "UpdateCustomer", .HeaderText = "Oppdater", .Width = 60})
        Button1.SetBounds(636, 362, 104, 28)
        Button1.Text = "Oppdater kunder"
        Button2.SetBounds(746, 362, 104, 28)
        Button2.Text = "Avbryt"
        Button2.DialogResult = DialogResult.Cancel
        Button1.Anchor = AnchorStyles.Right Or AnchorStyles.Bottom
        Button2.Anchor = AnchorStyles.Right Or AnchorStyles.Bottom
        Controls.AddRange(New Control() {DataGridView1, Button1, Button2})
        CancelButton = Button2

        Using r As New IO.StreamReader(Stream)
            Do While r.Peek >= 0
                ' Splits on ';' only. A line such as "1234;1;Flyttet;Storgata 1;0150;OSLO" gives
                ' customer 1234 with code 1, and any fields after the sixth are ignored.
                Dim f = r.ReadLine.Split(";"c)
                Dim no, code As Integer
                ' A line is skipped if it has fewer than six fields, a customer number or code
                ' that is not an integer, or a code that is not defined in EANewAddressEnum. So a
                ' line like "Subject: EA" or "1234;7;..." never reaches the lookup.
                If f.Length < 6 OrElse Not Integer.TryParse(f(0).Trim, no) OrElse Not Integer.TryParse(f(1).Trim, code) OrElse Not [Enum].IsDefined(GetType(EANewAddressEnum), code) Then Continue Do
                ' The instance from the caller's list is used first, so updates land on the same
                ' objects the customer screen holds. If several customers share the number, the
                ' first one is taken.
                Dim c = Customers.FirstOrDefault(Function(x) x.CustomerNo = no)
                If c Is Nothing Then
                    c = New Customer
                    ' If the customer number is not found in the list or by Fetch, the line is
                    ' dropped without any message.
                    If Not c.Fetch("CustomerNo=" & no) Then Continue Do
                End If
                Dim info As New EACustomerInfo With {.Customer = c, .EaNewAddress = CType(code, EANewAddressEnum), .Reason = f(2).Trim,
                                                    .Address = f(3).Trim, .Zip = f(4).Trim, .City = f(5).Trim}
                ' Only new-address lines start ticked for update. Lines with the other codes are
                ' shown with Oppdater unticked.
                info.UpdateCustomer = info.EaNewAddress = EANewAddressEnum.NewAddress
                mInfos.Add(info)
            Loop
        End Using
        ' The grid is bound only after the whole file has been read, so it is filled in one pass.
        DataGridView1.DataSource = mInfos
    End Sub

    Private Sub DataGridView1_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DataGridView1.CellFormatting
        ' RowIndex >= 0 leaves header cells alone. The Customer cell is shown as number and name,
        ' for example "1234 Ola Nordmann", instead of the object's ToString.
        If e.RowIndex >= 0 AndAlso TypeOf e.Value Is Customer Then
            e.Value = CType(e.Value, Customer).CustomerNo & " " & CType(e.Value, Customer).Name
            e.FormattingApplied = True
        End If
    End Sub

    ''' <summary>
    ''' Bare en ny adresse kan legges inn på kunden.
    ''' </summary>
    Private Sub DataGridView1_CellBeginEdit(sender As Object, e As DataGridViewCellCancelEventArgs) Handles DataGridView1.CellBeginEdit
        ' Editing is cancelled for every cell on rows that are not new addresses, including the
        ' Oppdater checkbox, so such rows can never be ticked.
        e.Cancel = mInfos(e.RowIndex).EaNewAddress <> EANewAddressEnum.NewAddress
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' EndEdit commits a checkbox or address cell that is still being edited, so the user's
        ' last change is counted.
        DataGridView1.EndEdit()
        Dim n As Integer
        ' The code is checked again here as well as the tick, so only new-address rows are ever
        ' written to a customer.
        For Each i In mInfos.Where(Function(x) x.UpdateCustomer AndAlso x.EaNewAddress = EANewAddressEnum.NewAddress)
            i.Customer.MailingAddress = i.Address
            ' The file has a single address line, so any second address line left over from the
            ' old address is cleared.
            i.Customer.MailingAddress2 = String.Empty
            i.Customer.MailingZip = i.Zip
            i.Customer.MailingCity = i.City
            i.Customer.AcceptChanges()
            n += 1
        Next
        ' n counts only the customers actually written. For example, with three rows ticked out of
        ' five, the message reports 3.
        MessageBox.Show(String.Format("{0} kunder er oppdatert", n), "Oppdatert", MessageBoxButtons.OK, MessageBoxIcon.Information)
        DialogResult = DialogResult.OK
    End Sub
End Class
