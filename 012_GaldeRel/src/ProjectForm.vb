' A data-entry window for one PCKBO.Project: on load it binds the project's fields to text boxes,
' date editors, a check box and a status combo, and takes the label captions from PCKBOAttribute
' on the bound properties. Every button and key works on the single mProject instance. Saving
' calls AcceptChanges only when IsValid holds, cancel or Escape clears pending edits, and search
' loads another project by assigning its ID. Because mProject is declared WithEvents, its
' IsChangedChanged event keeps Button1's caption in step with unsaved edits. As a
' GARSATOR.INewItemForm, the form hands the edited project back through NewItem.
Imports PCKBO
Imports PELLANOR

Public Class ProjectForm
    Implements GARSATOR.INewItemForm(Of PCKBO.Project)

    ''' <summary>
    ''' WithEvents lets Project_IsChangedChanged handle this field's events, and assigning a new
    ''' instance through the Project setter moves that subscription to the new object.
    ''' </summary>
    Private WithEvents mProject As PCKBO.Project

    Public Property Project() As PCKBO.Project
        Get
            ' A caller that reads Project before the form loads gets the same instance that Load
            ' later binds, because Load only creates one when none exists.
            If mProject Is Nothing Then
                mProject = New PCKBO.Project
            End If
            Return mProject
        End Get
        Set(ByVal value As PCKBO.Project)
            mProject = value
        End Set
    End Property

    Private Sub ProjectForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Escape closes the form only when the project is new and unchanged; in any other state it
        ' clears the project and puts focus back on the name box.
        If e.KeyCode = Keys.Escape Then
            ' Marking the key handled and suppressed keeps the focused control from also acting on
            ' it.
            e.Handled = True
            e.SuppressKeyPress = True
            If mProject.ObjectState = IObjectBase.ObjectStateEnum.IsNew AndAlso (Not mProject.IsChanged) Then
                Me.Close()
            Else
                mProject.Clear()
                TextBox2.Select()
            End If
        ElseIf e.KeyCode = Keys.F12 Then
            e.Handled = True
            e.SuppressKeyPress = True
            SearchProject()
        ElseIf e.KeyCode = Keys.Enter Then
            ' Enter moves to the next tab stop, as Tab does, except in a text box with
            ' AcceptsReturn, where it still has to insert a line break.
            If Not (TypeOf Me.ActiveControl Is TextBox AndAlso CType(Me.ActiveControl, TextBox).AcceptsReturn) Then
                e.Handled = True
                e.SuppressKeyPress = True
                Me.SelectNextControl(Me.ActiveControl, True, True, True, True)
            End If
        End If
    End Sub

    Private Sub ProjectForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If mProject Is Nothing Then
            mProject = New PCKBO.Project
        End If
        ' AutoNewNo is set on every load, so a project passed in through Project also starts with
        ' CheckBox1 ticked.
        mProject.AutoNewNo = True
        CheckBox1.DataBindings.Add("Checked", mProject, "AutoNewNo")
        TextBox1.DataBindings.Add("Text", mProject, "ProjectNo")
        TextBox2.DataBindings.Add("Text", mProject, "Name")
        TextBox3.DataBindings.Add("Text", mProject, "Description")
        TextBox4.DataBindings.Add("Text", mProject, "Description2")
        TextBox5.DataBindings.Add("Text", mProject, "Description3")
        TextBox6.DataBindings.Add("Text", mProject, "Description4")
        TextBox7.DataBindings.Add("Text", mProject, "Description5")
        ' The price boxes use the "n" format, so 1234.5 shows as "1,234.50" under an en-US
        ' culture. They write back to the project only on validation and show 0 when the source
        ' value is DBNull. Their BindingComplete events go to the BindingComplete handler.
        Dim agreedPriceBinding As Binding = TextBox8.DataBindings.Add("Text", mProject, "AgreedPrice", True, DataSourceUpdateMode.OnValidation, 0, "n")
        AddHandler agreedPriceBinding.BindingComplete, AddressOf BindingComplete
        Dim additionalPriceBinding As Binding = TextBox9.DataBindings.Add("Text", mProject, "AdditionalPrice", True, DataSourceUpdateMode.OnValidation, 0, "n")
        AddHandler additionalPriceBinding.BindingComplete, AddressOf BindingComplete
        ' The date editors push each change to the project at once (OnPropertyChanged) instead of
        ' waiting for validation as the price boxes do.
        C1DateEdit2.DataBindings.Add("Value", mProject, "StartDate", True, DataSourceUpdateMode.OnPropertyChanged)
        C1DateEdit1.DataBindings.Add("Value", mProject, "StopDate", True, DataSourceUpdateMode.OnPropertyChanged)
        C1DateEdit3.DataBindings.Add("Value", mProject, "AgreedEndDate", True, DataSourceUpdateMode.OnPropertyChanged)

        TextBox2.Select()

        ' Each caption comes from the Name of the PCKBOAttribute on the matching project property,
        ' so the label text follows the business object and not the designer.
        Label2.Text = CType(System.ComponentModel.TypeDescriptor.GetProperties(mProject).Find("Name", True).Attributes(GetType(PCKBOAttribute)), PCKBOAttribute).Name
        Label3.Text = CType(System.ComponentModel.TypeDescriptor.GetProperties(mProject).Find("Description", True).Attributes(GetType(PCKBOAttribute)), PCKBOAttribute).Name
        Label4.Text = CType(System.ComponentModel.TypeDescriptor.GetProperties(mProject).Find("Description2", True).Attributes(GetType(PCKBOAttribute)), PCKBOAttribute).Name
        Label5.Text = CType(System.ComponentModel.TypeDescriptor.GetProperties(mProject).Find("Description3", True).Attributes(GetType(PCKBOAttribute)), PCKBOAttribute).Name
        Label6.Text = CType(System.ComponentModel.TypeDescriptor.GetProperties(mProject).Find("Description4", True).Attributes(GetType(PCKBOAttribute)), PCKBOAttribute).Name
        Label7.Text = CType(System.ComponentModel.TypeDescriptor.GetProperties(mProject).Find("Description5", True).Attributes(GetType(PCKBOAttribute)), PCKBOAttribute).Name

        ' Statuskombo
        ComboBox10.DataSource = System.Enum.GetValues(GetType(ActivePassivEnum))
        ' SelectedItem is bound to Status, so the combo shows and sets the project's value from
        ' the ActivePassivEnum list.
        ComboBox10.DataBindings.Add("SelectedItem", mProject, "Status")
    End Sub

#Region " Dato"
    Private Sub BindingComplete(ByVal sender As Object, ByVal e As System.Windows.Forms.BindingCompleteEventArgs)
        ' When parsing fails, for example "abc" typed into a price box, the error is shown and
        ' ReadValue rewrites the box from the project's value, which is still unchanged. The text
        ' is then selected so the user can retype.
        If e.BindingCompleteState <> BindingCompleteState.Success Then
            MessageBox.Show(e.ErrorText, "Ikke gyldig verdi", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            If TypeOf (e.Binding.Control) Is TextBox Then
                e.Binding.ReadValue()
                CType(e.Binding.Control, TextBox).SelectAll()
            End If
        End If
    End Sub
#End Region

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        If mProject.IsValid Then
            mProject.AcceptChanges()
            ' A modal caller receives OK and closes the form. When the form is not modal it clears
            ' mProject so another entry can start.
            If Me.Modal Then
                Me.DialogResult = DialogResult.OK
                Me.Close()
            Else
                mProject.Clear()
            End If
        Else
            MsgBox(mProject.Error)
        End If
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        If mProject.IsValid Then
            mProject.AcceptChanges()
        Else
            MsgBox(mProject.Error)
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' One button both cancels and closes: it clears pending edits first and closes only once
        ' nothing is changed.
        If mProject.IsChanged Then
            mProject.Clear()
        Else
            Me.Close()
        End If
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        SearchProject()
    End Sub
    Private Sub SearchProject()
        Using SmartSearch As New GARSATOR.SmartSearch(Of PCKBO.Project)
            SmartSearch.Controls("DataGridView1").Tag = Me.Name
            If SmartSearch.ShowDialog = Windows.Forms.DialogResult.OK Then
                ' Setting ID on the existing instance, instead of replacing mProject, keeps every
                ' data binding and the event subscription attached to the same object.
                mProject.ID = SmartSearch.SelectedItem.ID
            End If
        End Using
    End Sub
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        mProject.Delete()
    End Sub

    Public Property GenerateNewID() As Boolean Implements GARSATOR.INewItemForm(Of PCKBO.Project).GenerateNewID
    Public ReadOnly Property NewItem() As PCKBO.Project Implements GARSATOR.INewItemForm(Of PCKBO.Project).NewItem
        Get
            Return mProject
        End Get
    End Property

    Private Sub Button9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button9.Click
        Using f As New ProjectStatisticsForm
            ' Only the ID is passed on; the statistics dialog is modal and is disposed when it
            ' closes.
            f.ProjectID = mProject.ID
            f.ShowDialog()
        End Using
    End Sub

    Private Sub Project_IsChangedChanged(ByVal sender As Object, ByVal e As PELLANOR.IsChangedChangedEventArgs) Handles mProject.IsChangedChanged
        If mProject.IsChanged Then
            Button1.Text = "Avbryt"
        Else
            Button1.Text = "Lukk"
        End If
    End Sub

    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        Dim Status As New GARSATOR.Status("Genererer prosjektrapport til Excel...")
        ' Finally unloads the status window even when file generation or Process.Start throws.
        Try
            Dim fileName As String = PCKBO.Project.GenerateExcelFile(mProject)
            Status.DisplayText("Starter Excel...")
            ' Process.Start with a file name opens the file in the program registered for its
            ' extension.
            System.Diagnostics.Process.Start(fileName)
        Finally
            Status.Unload()
        End Try
    End Sub
End Class
