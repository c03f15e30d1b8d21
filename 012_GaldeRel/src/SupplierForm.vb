Imports PCKBO

''' <summary>
''' Kortet for én leverandør. Den som åpner det setter Supplier.ID (0 = ny leverandør); OK lagrer
''' og gir DialogResult.OK. F3 eller knappen slår opp leverandøren i telefonkatalogen.
''' </summary>
Public Class SupplierForm

    ''' <summary>
    ''' The one Supplier instance that the text box bindings, the OK button and the phonebook lookup
    ''' all read and write. The Supplier property returns this same object, so whatever the caller
    ''' sets on it before the form loads is what Load binds to.
    ''' </summary>
    Private mSupplier As New Supplier

    Public ReadOnly Property Supplier As Supplier
        Get
            Return mSupplier
        End Get
    End Property

    Private Sub SupplierForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Hver tekstboks er bundet til egenskapen som står i Tag.
        For Each c As Control In Controls
            ' Only the form's direct child controls are visited, so a text box inside a panel or
            ' group box is not bound. OnPropertyChanged writes every keystroke straight into
            ' mSupplier, and no separate copy step is needed before saving.
            If TypeOf c Is TextBox Then c.DataBindings.Add("Text", mSupplier, CStr(c.Tag), False, DataSourceUpdateMode.OnPropertyChanged)
        Next
        ' Status has no binding. A new supplier (ID 0) starts ticked as active, and an existing
        ' one shows its stored status. The checkbox value reaches mSupplier only in Button1_Click.
        CheckBox1.Checked = mSupplier.ID = 0 OrElse mSupplier.Status = PELLANOR.ActivePassivEnum.Active
        CheckBox2.DataBindings.Add("Checked", mSupplier, "AutoNewNo", False, DataSourceUpdateMode.OnPropertyChanged)
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' Status is written before IsValid is checked. If the name is missing, the in-memory
        ' status has already changed even though nothing is saved.
        mSupplier.Status = If(CheckBox1.Checked, PELLANOR.ActivePassivEnum.Active, PELLANOR.ActivePassivEnum.Passive)
        If Not mSupplier.IsValid Then
            MessageBox.Show("Leverandøren må ha et navn", "Kan ikke lagre", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        ' This line is reached only for a valid supplier. Setting DialogResult afterwards closes
        ' the modal dialog and tells the caller that the supplier was stored.
        mSupplier.AcceptChanges()
        DialogResult = DialogResult.OK
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        ' The search form starts from the supplier's current values, so the user searches from
        ' what has already been typed.
        Dim F As New SearchPhonebookDataForm(New SearchPhonebookData(mSupplier.Name, mSupplier.MailingAddress, mSupplier.MailingZip, mSupplier.MailingCity,
                                                                     mSupplier.VisitingAddress, mSupplier.VisitingZip, mSupplier.VisitingCity,
                                                                     mSupplier.Telephone, mSupplier.Telefax, mSupplier.Email, mSupplier.CompanyNo), mSupplier.Name)
        ' On OK, every field is overwritten with the lookup's values, including fields the lookup
        ' leaves empty.
        If F.ShowDialog = DialogResult.OK Then
            mSupplier.Name = F.ReturnData.Name
            mSupplier.MailingAddress = F.ReturnData.MailingAddress
            mSupplier.MailingZip = F.ReturnData.MailingZip
            mSupplier.MailingCity = F.ReturnData.MailingCity
            mSupplier.VisitingAddress = F.ReturnData.VisitingAddress
            mSupplier.VisitingZip = F.ReturnData.VisitingZip
            mSupplier.VisitingCity = F.ReturnData.VisitingCity
            mSupplier.Telephone = F.ReturnData.Phone
            mSupplier.Telefax = F.ReturnData.Fax
            mSupplier.Email = F.ReturnData.Email
            mSupplier.CompanyNo = F.ReturnData.CompanyNo
        End If
    End Sub

    Private Sub SupplierForm_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' PerformClick runs the same Button3_Click handler, so F3 and the button behave the same.
        If e.KeyCode = Keys.F3 Then Button3.PerformClick()
    End Sub
End Class
