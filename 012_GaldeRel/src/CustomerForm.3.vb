' Runs the customer maintenance form. The load handler binds every editor to the current Customer
' and fills each lookup combo from a SmartList, binding its SelectedValue to the ID of the
' matching related object on the customer. The buttons then work on that one bound instance: they
' save it, delete it, clear it, reload it by ID, or pass its ID to dialogs for statistics,
' invoices, labels and favourites. Clearing refills the customer from the standard values stored
' in settings, and the IsChanged state decides the caption of the cancel/close button. When the
' form is shown modally it acts as an INewItemForm, and its caller reads the new customer through
' NewItem.
Imports PELLANOR
Imports GARSATOR
Imports System.ComponentModel
Imports PCKBO

Partial Public Class CustomerForm
    Inherits Form
    Implements GARSATOR.INewItemForm(Of PCKBO.Customer)

    Private Sub CustomerForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' mSetup is created before anything else so that the label printer, cash customer and
        ' order settings are ready for Button12 and Button20.
        mSetup = New PCKBO.Setup

        ' Only the CreditLimit and Birthdate bindings are kept here, because they are the two that
        ' get a BindingComplete handler to report values that fail to parse.
        Dim tmpBinding As Binding
        tmpBinding = TextBox24.DataBindings.Add("Text", Me.Customer, "CreditLimit", True)
        AddHandler tmpBinding.BindingComplete, AddressOf BindingComplete
        TextBox25.DataBindings.Add("Text", Me.Customer, "NoOfReminders")
        Me.PictureBox1.DataBindings.Add("Image", Me.Customer, "Image", True)
        ' Birthdate is written back on validation, uses "d" (short date) for display, and treats
        ' an empty box as the null value, so clearing the text stores no date.
        tmpBinding = TextBox22.DataBindings.Add("Text", Me.Customer, "Birthdate", True, DataSourceUpdateMode.OnValidation, String.Empty, "d")
        AddHandler tmpBinding.BindingComplete, AddressOf BindingComplete
        ComboBox12.DataSource = System.Enum.GetValues(GetType(PCKBO.Gender))
        Me.ComboBox12.DataBindings.Add("SelectedItem", Me.Customer, "Gender", True)
        Me.CheckBox16.DataBindings.Add("Checked", Me.Customer, "ReminderEmailTracking")
        Me.CheckBox15.DataBindings.Add("Checked", Me.Customer, "EmailTracking")
        Me.CheckBox14.DataBindings.Add("Checked", Me.Customer, "ExcludeReminders")
        Me.CheckBox13.DataBindings.Add("Checked", Me.Customer, "EHFInvoice")
        ' OnPropertyChanged pushes AutoNewNo to the customer as soon as the box is ticked, not
        ' when focus leaves it.
        Me.CheckBox2.DataBindings.Add("Checked", Me.Customer, "AutoNewNo", True, DataSourceUpdateMode.OnPropertyChanged)
        Me.TextBox1.DataBindings.Add("Text", Me.Customer, "CustomerNo")
        Me.TextBox2.DataBindings.Add("Text", Me.Customer, "Name")
        Me.TextBox3.DataBindings.Add("Text", Me.Customer, "MailingAddress")
        Me.TextBox4.DataBindings.Add("Text", Me.Customer, "MailingZip")
        Me.TextBox5.DataBindings.Add("Text", Me.Customer, "MailingCity")
        Me.TextBox6.DataBindings.Add("Text", Me.Customer, "VisitingAddress")
        Me.TextBox7.DataBindings.Add("Text", Me.Customer, "VisitingZip")
        Me.TextBox8.DataBindings.Add("Text", Me.Customer, "VisitingCity")
        Me.TextBox9.DataBindings.Add("Text", Me.Customer, "Telephone")
        Me.TextBox10.DataBindings.Add("Text", Me.Customer, "Telefax")
        Me.TextBox11.DataBindings.Add("Text", Me.Customer, "Email")
        Me.TextBox13.DataBindings.Add("Text", Me.Customer, "Notes")
        TextBox14.DataBindings.Add("Text", Me.Customer, "InvoiceMessage")
        TextBox12.DataBindings.Add("Text", Me.Customer, "Contact")
        TextBox15.DataBindings.Add("Text", Me.Customer, "Phone")
        TextBox16.DataBindings.Add("Text", Me.Customer, "CompanyNo")
        TextBox17.DataBindings.Add("Text", Me.Customer, "MailingAddress2")
        TextBox18.DataBindings.Add("Text", Me.Customer, "ElectronicInvoiceRef")
        TextBox19.DataBindings.Add("Text", Me.Customer, "InternalAccount")
        TextBox20.DataBindings.Add("Text", Me.Customer, "Email2")
        ' These bindings use the InvoiceCustomer object as their source, so Button13 only has to
        ' set InvoiceCustomer.ID for the number and the Label27 name to follow.
        TextBox21.DataBindings.Add("Text", Me.Customer.InvoiceCustomer, "CustomerNo")
        TextBox23.DataBindings.Add("Text", Me.Customer, "InvoiceEmail")
        TextBox26.DataBindings.Add("Text", Me.Customer, "Gln")
        TextBox27.DataBindings.Add("Text", Me.Customer, "Info")
        TextBox28.DataBindings.Add("Text", Me.Customer, "ReminderEmail")
        TextBox29.DataBindings.Add("Text", Me.Customer, "PostingAccount")
        TextBox30.DataBindings.Add("Text", Me.Customer, "PostingAccount2")
        TextBox31.DataBindings.Add("Text", Me.Customer, "PostingFreeAccount")
        TextBox32.DataBindings.Add("Text", Me.Customer, "PostingExtraAccount")
        Me.Label27.DataBindings.Add("Text", Me.Customer.InvoiceCustomer, "Name")
        Me.CheckBox1.DataBindings.Add("Checked", Me.Customer, "VatTax")
        CheckBox3.DataBindings.Add("Checked", Me.Customer, "ContactOnInvoice")
        CheckBox4.DataBindings.Add("Checked", Me.Customer, "GroupInvoice")
        Me.CheckBox5.DataBindings.Add("Checked", Me.Customer, "InvoiceFee")
        Me.CheckBox6.DataBindings.Add("Checked", Me.Customer, "ExcludeTurnover")
        Me.CheckBox7.DataBindings.Add("Checked", Me.Customer, "GroupInvoiceWithoutLines")
        Me.CheckBox8.DataBindings.Add("Checked", Me.Customer, "EmailMarketingConsent")
        Me.CheckBox9.DataBindings.Add("Checked", Me.Customer, "SmsMarketingConsent")
        Me.CheckBox10.DataBindings.Add("Checked", Me.Customer, "ShowNotes")
        Me.CheckBox11.DataBindings.Add("Checked", Me.Customer, "Factoring")
        Me.CheckBox12.DataBindings.Add("Checked", Me.Customer, "VisitingAdrAsOrderDeliveryAdr")
        Me.InvoiceWithVat.DataBindings.Add("Checked", Me.Customer, "InvoiceWithVat")

        ' Each lookup follows the same pattern: a SmartList limited to ID and Name, Name shown and
        ' ID as the value, an editor form for the "new" entry, and SelectedValue bound to the
        ' related object's ID. Picking an item therefore writes the ID into the existing related
        ' object and does not replace that object.
        Dim _Countries As New SmartList(Of Country)(True)
        _Countries.SpecificItemProperties = "ID,Name"
        Me.ComboBox13.DisplayMember = "Name"
        Me.ComboBox13.ValueMember = "ID"
        Me.ComboBox13.NewItemForm = GetType(CountriesForm)
        Me.ComboBox13.NewItemString = "(Ny)"
        Me.ComboBox13.NoSelectionString = "(Ingen)"
        Me.ComboBox13.DataSource = _Countries
        ComboBox13.DataBindings.Add("SelectedValue", Me.Customer.MailingCountry, "ID")

        Dim _CustomerGroups As New SmartList(Of CustomerGroup)(True)
        _CustomerGroups.SpecificItemProperties = "ID,Name"
        Me.ComboBox2.DisplayMember = "Name"
        Me.ComboBox2.ValueMember = "ID"
        Me.ComboBox2.NewItemForm = GetType(CustomerGroupsForm)
        Me.ComboBox2.NewItemString = "(Ny)"
        Me.ComboBox2.NoSelectionString = "(Ingen)"
        Me.ComboBox2.DataSource = _CustomerGroups
        ComboBox2.DataBindings.Add("SelectedValue", Me.Customer.CustomerGroup, "ID")

        Dim _CustomerGroup2s As New SmartList(Of CustomerGroup2)(True)
        _CustomerGroup2s.SpecificItemProperties = "ID,Name"
        Me.NewItemCombobox2.DisplayMember = "Name"
        Me.NewItemCombobox2.ValueMember = "ID"
        Me.NewItemCombobox2.NewItemForm = GetType(CustomerGroupsForm)
        Me.NewItemCombobox2.NewItemString = "(Ny)"
        Me.NewItemCombobox2.NoSelectionString = "(Ingen)"
        Me.NewItemCombobox2.DataSource = _CustomerGroup2s
        NewItemCombobox2.DataBindings.Add("SelectedValue", Me.Customer.CustomerGroup2, "ID")

        Dim _ShippingMethods As New SmartList(Of ShippingMethod)(True)
        _ShippingMethods.SpecificItemProperties = "ID,Name"
        Me.NewItemCombobox1.DisplayMember = "Name"
        Me.NewItemCombobox1.ValueMember = "ID"
        Me.NewItemCombobox1.NewItemForm = GetType(ShippingMethodsForm)
        Me.NewItemCombobox1.NewItemString = "(Ny)"
        Me.NewItemCombobox1.NoSelectionString = "(Ingen)"
        Me.NewItemCombobox1.DataSource = _ShippingMethods
        NewItemCombobox1.DataBindings.Add("SelectedValue", Me.Customer.ShippingMethod, "ID")

        Dim _Employees As New SmartList(Of Employee)(True)
        ' ComboBox14 has no NoSelectionString or NewItemForm, so a placeholder Employee is
        ' inserted at index 0 to stand for no selection.
        _Employees.Insert(0, New PCKBO.Employee("(Ingen)"))
        _Employees.SpecificItemProperties = "ID,Name"
        Me.ComboBox14.DisplayMember = "Name"
        Me.ComboBox14.ValueMember = "ID"
        Me.ComboBox14.DataSource = _Employees
        ComboBox14.DataBindings.Add("SelectedValue", Me.Customer.Employee, "ID")

        ComboBox3.DataSource = System.Enum.GetValues(GetType(PCKBO.InvoiceLayout))
        Me.ComboBox3.DataBindings.Add("SelectedItem", Me.Customer, "InvoiceLayout")

        ComboBox15.DataSource = System.Enum.GetValues(GetType(PCKBO.InvoiceLanguage))
        Me.ComboBox15.DataBindings.Add("SelectedItem", Me.Customer, "Language")

        Dim _PaymentTerms As SmartList(Of PaymentTerm) = New SmartList(Of PaymentTerm)(True)
        _PaymentTerms.SpecificItemProperties = "ID,Name"

        Me.ComboBox1.NewItemForm = GetType(PaymentTermForm)
        Me.ComboBox1.NewItemString = "(Ny)"
        Me.ComboBox1.NoSelectionString = "(Ingen) / Kontant"
        Me.ComboBox1.DisplayMember = "Name"
        Me.ComboBox1.ValueMember = "ID"
        Me.ComboBox1.DataSource = _PaymentTerms


        Me.ComboBox1.DataBindings.Add("SelectedValue", Me.Customer.PaymentTerm, "ID")

        ' A modal form creates new customers for a caller, so the next free customer number is
        ' turned on automatically.
        If Me.Modal Then Me.Customer.AutoNewNo = True

        ' ComboBox4 holds only the label type chosen for Button12 and is not bound to the
        ' customer.
        Me.ComboBox4.DataSource = System.Enum.GetValues(GetType(CustomerLabelType))

        Dim _Department1 As New SmartList(Of Department)(True)
        _Department1.SpecificItemProperties = "ID,Name"
        _Department1.ApplySort(TypeDescriptor.GetProperties(GetType(Department)).Find("Name", True), ListSortDirection.Ascending)
        Me.ComboBox5.DisplayMember = "Name"
        Me.ComboBox5.ValueMember = "ID"
        Me.ComboBox5.NewItemForm = GetType(DepartmentForm)
        Me.ComboBox5.NewItemString = "(Ny)"
        Me.ComboBox5.NoSelectionString = "(Ingen)"
        Me.ComboBox5.DataSource = _Department1
        ComboBox5.DataBindings.Add("SelectedValue", Me.Customer.InternalDepartment, "ID")

        Dim _Currencies As New SmartList(Of Currency)(True)
        _Currencies.SpecificItemProperties = "ID,Name"

        Me.ComboBox6.DisplayMember = "Name"
        Me.ComboBox6.ValueMember = "ID"
        Me.ComboBox6.NewItemForm = GetType(CurrenciesForm)
        Me.ComboBox6.NoSelectionString = "(Standard)"
        Me.ComboBox6.NewItemString = "(Ny)"
        Me.ComboBox6.DataSource = _Currencies
        ComboBox6.DataBindings.Add("SelectedValue", Me.Customer.Currency, "ID")


        ' This list is separate from _Department1 on purpose. Two combos bound to the same list
        ' share one CurrencyManager, so choosing an internal department would also move the
        ' department combo.
        Dim _Department As New SmartList(Of Department)(True)
        _Department.SpecificItemProperties = "ID,Name"
        _Department.ApplySort(TypeDescriptor.GetProperties(GetType(Department)).Find("Name", True), ListSortDirection.Ascending)

        Me.ComboBox7.DisplayMember = "Name"
        Me.ComboBox7.ValueMember = "ID"
        Me.ComboBox7.NewItemForm = GetType(DepartmentForm)
        Me.ComboBox7.NewItemString = "(Ny)"
        Me.ComboBox7.NoSelectionString = "(Ingen)"
        Me.ComboBox7.DataSource = _Department
        Me.ComboBox7.DataBindings.Add("SelectedValue", Me.Customer.Department, "ID", True)

        Dim _AcObjects As New SmartList(Of AcObject)(True)
        _AcObjects.SpecificItemProperties = "ID,Name"
        _AcObjects.ApplySort(TypeDescriptor.GetProperties(GetType(AcObject)).Find("Name", True), ListSortDirection.Ascending)
        Me.ComboBox8.DisplayMember = "Name"
        Me.ComboBox8.ValueMember = "ID"
        Me.ComboBox8.NewItemForm = GetType(AcObjectsForm)
        Me.ComboBox8.NewItemString = "(Ny)"
        Me.ComboBox8.NoSelectionString = "(Ingen)"
        Me.ComboBox8.DataSource = _AcObjects
        ComboBox8.DataBindings.Add("SelectedValue", Me.Customer.AcObject, "ID", True)

        Dim _Projects As New SmartList(Of Project)(True)
        _Projects.SpecificItemProperties = "ID,Name"
        _Projects.ApplySort(TypeDescriptor.GetProperties(GetType(Project)).Find("Name", True), ListSortDirection.Ascending)
        Me.ComboBox9.DisplayMember = "Name"
        Me.ComboBox9.ValueMember = "ID"
        Me.ComboBox9.NewItemForm = GetType(ProjectForm)
        Me.ComboBox9.NewItemString = "(Ny)"
        Me.ComboBox9.NoSelectionString = "(Ingen)"
        Me.ComboBox9.DataSource = _Projects
        ComboBox9.DataBindings.Add("SelectedValue", Me.Customer.Project, "ID", True)

        ComboBox10.DataSource = System.Enum.GetValues(GetType(ActivePassivEnum))
        ComboBox10.DataBindings.Add("SelectedItem", Me.Customer, "Status")

        Dim _OrderTemplates As New SmartList(Of OrderTemplate)(True)
        _OrderTemplates.SpecificItemProperties = "ID,Name"
        _OrderTemplates.ApplySort(TypeDescriptor.GetProperties(GetType(OrderTemplate)).Find("Name", True), ListSortDirection.Ascending)
        Me.ComboBox11.DisplayMember = "Name"
        Me.ComboBox11.ValueMember = "ID"
        Me.ComboBox11.NewItemForm = GetType(OrderTemplatesForm)
        Me.ComboBox11.NewItemString = "(Ny)"
        Me.ComboBox11.NoSelectionString = "(Ingen)"
        Me.ComboBox11.DataSource = _OrderTemplates
        ComboBox11.DataBindings.Add("SelectedValue", Me.Customer.OrderTemplate, "ID", True)

        ' The Button26 function only appears when the web shop is activated.
        If PCKBO.WebShop.IsActivated Then
            Button26.Visible = True
        Else
            Button26.Visible = False
        End If

        ' Uses the text returned by the customer's indexer for CustomerNo and Name as the first
        ' error marks, so a blank record shows its required fields straight away.
        Me.ErrorProvider1.SetError(Me.TextBox1, Me.Customer("CustomerNo"))
        Me.ErrorProvider1.SetError(Me.TextBox2, Me.Customer("Name"))
        ' A customer that already has a saved ID gets the property-changed handler with an empty
        ' name, which by convention means all properties changed. The UI is then refreshed just as
        ' it would be after a load.
        If Me.Customer.ID > 0 Then Me.Customer_PropertyChanged(Me.Customer, New System.ComponentModel.PropertyChangedEventArgs(String.Empty))
        TextBox1.Select()
    End Sub

    ''' <summary>
    ''' Handles the bindings registered in the load handler. When a typed value cannot be converted,
    ''' it shows a message: a date message for the Birthdate box, otherwise the binding's own error
    ''' text. ReadValue then puts the last good source value back into the control, and the text is
    ''' selected so the user can type over it.
    ''' </summary>
    Private Sub BindingComplete(ByVal sender As Object, ByVal e As BindingCompleteEventArgs)
        If e.BindingCompleteState <> BindingCompleteState.Success Then
            If e.Binding.Control Is TextBox22 Then
                MessageBox.Show("Du må angi en gyldig dato", "Feil", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                MessageBox.Show(e.ErrorText, "Feil...", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If

            e.Binding.ReadValue()

            Dim t As TextBox = TryCast(e.Binding.Control, TextBox)
            If t IsNot Nothing Then
                t.SelectAll()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Saves without leaving the record, unlike Button8. An invalid customer is not saved and its
    ''' error text is shown instead.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        If Me.Customer.IsValid Then
            Me.Customer.AcceptChanges()
        Else
            MsgBox(Me.Customer.Error)
        End If
        TextBox1.Select()
    End Sub

    Private Sub TextBox1_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        If e.KeyCode = Keys.F12 Then
            SearchCustomer()
        End If
    End Sub

    ''' <summary>
    ''' On F12 this opens a SmartSearch for the item type of the combo's SmartList. For example,
    ''' ComboBox5's SmartList(Of Department) gives SmartSearch(Of Department). The type argument is
    ''' read from the DataSource's generic type, so every combo listed here must have a generic list
    ''' as its DataSource. ShowDialog and SelectedItem are called late-bound on the instance, which
    ''' is created at runtime.
    ''' </summary>
    Private Sub ComboBox_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ComboBox2.KeyDown, ComboBox5.KeyDown, ComboBox7.KeyDown, ComboBox8.KeyDown, ComboBox9.KeyDown

        If e.KeyCode = Keys.F12 Then
            Dim Cmb As ComboBox = CType(sender, ComboBox)

            Dim _type As Type = GetType(GARSATOR.SmartSearch(Of ))
            Dim _genericType As System.Type = _type.MakeGenericType(Cmb.DataSource.GetType.GetGenericArguments()(0))
            Dim _instance As Object = Activator.CreateInstance(_genericType)

            If _instance.showdialog = DialogResult.OK Then
                ' Reads the chosen item's value through the property named by ValueMember ("ID"
                ' for all these combos), so the value matches what SelectedValue expects.
                Dim pd As PropertyDescriptor = DirectCast(Cmb.DataSource.GetItemProperties(Nothing).Find(Cmb.ValueMember, True), PropertyDescriptor)

                Cmb.SelectedValue = pd.GetValue(_instance.SelectedItem)
            End If

            _instance.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Tags the search grid with this form's name before showing it. Cancelling only puts focus
    ''' back on the customer number.
    ''' </summary>
    Private Sub SearchCustomer()
        Using ss As New SmartSearch(Of PCKBO.Customer)
            ss.Controls("DataGridView1").Tag = Me.Name
            ss.ShowDialog()

            If ss.DialogResult <> Windows.Forms.DialogResult.OK Then
                TextBox1.Select()
                Exit Sub
            End If

            ' Picking the customer that is already loaded forces Refresh(True) and does not
            ' reassign the same ID. Any other pick changes the ID on the bound customer to switch
            ' records.
            If Me.Customer.ID = ss.SelectedItem.ID Then
                Me.Customer.Refresh(True)
            Else
                Me.Customer.ID = ss.SelectedItem.ID
            End If
        End Using
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        SearchCustomer()
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        ' Deletes only after the user confirms with Yes. The form stays open so CloseOrClear can
        ' spot a deleted, unchanged record.
        If MsgBox("Er du sikker?", MsgBoxStyle.YesNo Or MsgBoxStyle.Critical, "Bekreft sletting") = MsgBoxResult.Yes Then
            Me.Customer.Delete()
        End If
    End Sub


    ''' <summary>
    ''' Callers of an INewItemForm read the new customer here after the dialog closes. It is Nothing
    ''' once CloseOrClear has cancelled a modal form.
    ''' </summary>
    Public ReadOnly Property NewItem() As PCKBO.Customer Implements INewItemForm(Of PCKBO.Customer).NewItem
        Get
            Return Me.Customer
        End Get
    End Property

    Public Property GenerateNewID() As Boolean Implements INewItemForm(Of PCKBO.Customer).GenerateNewID
        Get
            Return mGenerateNewID
        End Get
        Set(ByVal value As Boolean)
            mGenerateNewID = value
        End Set
    End Property

    Private Sub Button1_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        CloseOrClear()
    End Sub

    ''' <summary>
    ''' Modal: the customer is dropped, so NewItem gives Nothing to the caller, and the form closes.
    ''' Non-modal: a deleted record with no pending changes closes the form. Otherwise the customer
    ''' is cleared to a blank record, which also triggers Customer_Cleared to load the standard
    ''' values.
    ''' </summary>
    Private Sub CloseOrClear()
        If Me.Modal Then
            Me.Customer = Nothing
            Me.Close()
        Else
            If Me.Customer.ObjectState = IObjectBase.ObjectStateEnum.Deleted AndAlso Not Me.Customer.IsChanged Then
                Me.Close()
                Exit Sub
            End If

            Me.Customer.Clear()
            TextBox1.Select()
        End If
    End Sub

    ''' <summary>
    ''' Uses the same test as CloseOrClear so the caption matches what the button will do. If either
    ''' condition changes, both methods must change together.
    ''' </summary>
    Private Sub CheckCloseOrClearText()
        If Me.Modal Then
            Me.Button1.Text = "Avbryt"
        Else
            If Me.Customer.ObjectState = IObjectBase.ObjectStateEnum.Deleted AndAlso Not Me.Customer.IsChanged Then
                Me.Button1.Text = "Lukk"
            Else
                Me.Button1.Text = "Avbryt"
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens a map search in the default browser for the visiting address, built as "address, zip
    ''' city" and URL-encoded so spaces and commas survive in the query.
    ''' </summary>
    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        System.Diagnostics.Process.Start("https://kart.gulesider.no/kart/search.c?q=" + System.Web.HttpUtility.UrlEncode(Me.Customer.VisitingAddress + ", " + Me.Customer.VisitingZip + " " + Me.Customer.VisitingCity))
    End Sub

    ''' <summary>
    ''' The same map search as Button5, but for the mailing address fields.
    ''' </summary>
    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click
        System.Diagnostics.Process.Start("https://kart.gulesider.no/kart/search.c?q=" + System.Web.HttpUtility.UrlEncode(Me.Customer.MailingAddress + ", " + Me.Customer.MailingZip + " " + Me.Customer.MailingCity))
    End Sub

    ''' <summary>
    ''' Saves and finishes. A modal form returns OK so its caller can read NewItem. A non-modal form
    ''' clears to a new blank record.
    ''' </summary>
    Private Sub Button8_Click(sender As Object, e As EventArgs) Handles Button8.Click
        If Me.Customer.IsValid Then
            Me.Customer.AcceptChanges()
            If Me.Modal Then
                Me.DialogResult = Windows.Forms.DialogResult.OK
                Me.Close()
            Else
                Me.Customer.Clear()
            End If
        Else
            MsgBox(Me.Customer.Error)
        End If
        TextBox1.Select()
    End Sub

    ''' <summary>
    ''' The statistics dialog gets only the customer ID, so an unsaved customer passes 0.
    ''' </summary>
    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button9.Click
        Using frmStats As New CustomerStatisticsForm
            frmStats.CustomerID = Me.Customer.ID
            frmStats.ShowDialog()
        End Using
    End Sub

    Private Sub Button10_Click(sender As Object, e As EventArgs) Handles Button10.Click
        Using frm As New ValidCustomerArticleGroup2sForm
            frm.CustomerID = Me.Customer.ID
            frm.ShowDialog()
        End Using
    End Sub

    Private Sub Button11_Click(sender As Object, e As EventArgs) Handles Button11.Click
        Using frm As New GaldeRel.InvoicesForm
            frm.Customer = Me.Customer
            frm.ShowDialog()
        End Using
    End Sub


    ''' <summary>
    ''' The print document starts on the label printer from setup when one is configured. The print
    ''' dialog can still change it, and the name is read back after the dialog closes.
    ''' </summary>
    Private Sub Button12_Click(sender As Object, e As EventArgs) Handles Button12.Click
        Dim mPrintDoc As New System.Drawing.Printing.PrintDocument

        If mSetup.LabelPrinter <> String.Empty Then
            mPrintDoc.PrinterSettings.PrinterName = mSetup.LabelPrinter
        End If

        Dim _AddText As String = String.Empty
        ' The OrderInfoList label needs an order template ID, asked for with a default of "1" and
        ' appended as ";;%N<id>". If the input box is cancelled it returns an empty string, so
        ' only ";;%N" is sent.
        If Me.ComboBox4.SelectedItem = CustomerLabelType.OrderInfoList Then
            _AddText = _AddText + ";;%N" + Interaction.InputBox("Angi ID på ordremalen", "Ordremal", "1")
        End If

        Using printDialog As New PrintDialog()
            printDialog.UseEXDialog = True
            printDialog.Document = mPrintDoc
            If printDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
                PCKBO.PrintCustomerLabel.Print(CType(Me.ComboBox4.SelectedItem, CustomerLabelType), Me.Customer, mPrintDoc.PrinterSettings.PrinterName, _AddText)
            End If
        End Using
    End Sub

    ''' <summary>
    ''' The question form returns OK to save the current field values as standard values, or Abort
    ''' to remove them. Any other result does nothing. The values live in the application settings,
    ''' which is why the message says they apply to this machine only.
    ''' </summary>
    Private Sub Button14_Click(sender As Object, e As EventArgs) Handles Button14.Click
        Using _Form As New StandardValuesQuestionForm
            Select Case _Form.ShowDialog
                Case Windows.Forms.DialogResult.OK
                    ObjectBase.SaveStandardValues(Me.Customer, My.Settings.DefaultValues)

                    MessageBox.Show("Standardverdier er lagret." + vbCrLf + vbCrLf + "NB. De gjelder kun for denne maskin", "Verdier lagret.", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Case Windows.Forms.DialogResult.Abort
                    ObjectBase.DeleteStandardValues(Me.Customer, My.Settings.DefaultValues)

                    MessageBox.Show("Standardverdier er fjernet.", "Verdier fjernet", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End Select
        End Using
    End Sub

    ''' <summary>
    ''' Each clear fills the blank customer with the saved standard values, so new records start
    ''' from what Button14 stored.
    ''' </summary>
    Private Sub Customer_Cleared(sender As Object, e As ClearedEventArgs) Handles Customer.Cleared
        ObjectBase.FetchStandardValues(Me.Customer, My.Settings.DefaultValues)
    End Sub

    ''' <summary>
    ''' Keeps the cancel/close caption in step whenever the customer gains or loses pending changes.
    ''' </summary>
    Private Sub Customer_IsChangedChanged(sender As Object, e As IsChangedChangedEventArgs) Handles Customer.IsChangedChanged
        CheckCloseOrClearText()
    End Sub

    ''' <summary>
    ''' Sets the invoice customer by ID on the related object that TextBox21 and Label27 are bound
    ''' to, so both update without rebinding.
    ''' </summary>
    Private Sub Button13_Click(sender As Object, e As EventArgs) Handles Button13.Click
        Using ss As New GARSATOR.SmartSearch(Of PCKBO.Customer)
            If ss.ShowDialog = Windows.Forms.DialogResult.OK Then
                Me.Customer.InvoiceCustomer.ID = ss.SelectedItem.ID
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Opens statistics preset for this customer. Only the filter on Orders.CustomerID is pointed
    ''' at this customer's ID, grouped by month and showing amount, net coverage, discount and order
    ''' count, with auto refresh on.
    ''' </summary>
    Private Sub Button15_Click(sender As Object, e As EventArgs) Handles Button15.Click
        Using frm As New StatisticsForm
            For Each _o As Object In frm.StatisticsFilters
                Dim _f As StatisticsFilter(Of PCKBO.Customer) = TryCast(_o, StatisticsFilter(Of PCKBO.Customer))
                If _f IsNot Nothing AndAlso _f.SqlName = "Orders.CustomerID" Then
                    _f.From.ID = Me.Customer.ID
                End If
            Next

            frm.SetItemChecked(StatisticsGroupItems.Month)
            frm.SetItemChecked(StatisticsValueItems.Amount)
            frm.SetItemChecked(StatisticsValueItems.NetCoverage)
            frm.SetItemChecked(StatisticsValueItems.DiscountAmount)
            frm.SetItemChecked(StatisticsValueItems.OrderCount)

            frm.Button13.ForeColor = Color.Red
            frm.AutoRefresh = True
            frm.StartPosition = FormStartPosition.CenterParent
            frm.ShowDialog()
        End Using
    End Sub

    Private Sub Button16_Click(sender As Object, e As EventArgs) Handles Button16.Click
        Using dlg As New OpenFileDialog
            dlg.Filter = "Bildefiler (jpg,jpeg,bmp,gif,png)|*.jpg;*.jpeg;*.bmp;*.gif;*.png|Alle filer (*.*)|*.*"
            If dlg.ShowDialog = Windows.Forms.DialogResult.OK Then
                ' The file is read fully into a memory stream, so the image does not depend on the
                ' file staying open. The stream is left open because an Image created from a
                ' stream needs that stream for as long as the image exists. True turns on embedded
                ' colour management.
                Me.Customer.Image = Image.FromStream(New System.IO.MemoryStream(System.IO.File.ReadAllBytes(dlg.FileName)), True)
            End If
        End Using
    End Sub

    Private Sub Button17_Click(sender As Object, e As EventArgs) Handles Button17.Click
        ' Removing the image goes through the customer property, and the picture box updates
        ' through its binding.
        Me.Customer.Image = Nothing
    End Sub

    Private Sub Button19_Click(sender As Object, e As EventArgs) Handles Button19.Click
        ' ID 0 means the customer has not been saved, and a favourite needs a stored customer.
        If Me.Customer.ID = 0 Then
            MessageBox.Show("Du må lagre kunden før du kan lage favorittknapp", "Må lagre først", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        ' The favourite is keyed "%K" followed by the customer number, with the name and image as
        ' its label and icon.
        Using frm As New FavouritesForm(Me.Customer.Name, "%K" & Me.Customer.CustomerNo, Me.Customer.Image)
            frm.ShowDialog()
        End Using
    End Sub

    Private Sub Button20_Click(sender As Object, e As EventArgs) Handles Button20.Click
        ' For the cash customer set up in mSetup the user must confirm first. A Cancel answer
        ' stops here, and any other customer opens the form directly.
        If Me.Customer.CustomerNo = mSetup.CashCustomer AndAlso Touch.MessageBox.ShowBox("Dette er kontant kunde. Kan ta lang tid å kjøre..." & vbCrLf & vbCrLf & "Er du sikker på at du vil se statistikk på kontantkunde?", "Kan ta land tid", True) = Windows.Forms.DialogResult.Cancel Then
            Exit Sub
        End If

        ' The orders form receives the customer ID and whether setup allows order info to be
        ' edited.
        Using frm As New CustomerOrdersForm(Me.Customer.ID, mSetup.CanEditOrderInfo)
            frm.ShowDialog()
        End Using
    End Sub

End Class
