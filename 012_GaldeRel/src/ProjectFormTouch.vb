' Edit form for a single PCKBO.Project. Load makes sure a project exists and binds its fields to
' the text boxes, date editors, check box and status combo, and fills the labels from PCKBO
' attributes. After that, buttons and keys work on that same object: they save it through IsValid
' and AcceptChanges, clear it, delete it, reload it by setting its ID from a search, or pass it to
' statistics and Excel export. Project must be assigned before Load, because bindings and the
' IsChangedChanged handler attach to whatever mProject holds then.
Option Explicit On
Option Strict Off
Imports PELLANOR
Imports GARSATOR
Imports C1.Win.C1Chart
Imports System.ComponentModel
Imports System.IO


Public Class ProjectFormTouch
    Implements GARSATOR.INewItemForm(Of PCKBO.Project)

    ''' <summary>
    ''' WithEvents lets Project_IsChangedChanged track this object; replacing it after Load leaves
    ''' the controls bound to the old instance.
    ''' </summary>
    Private WithEvents mProject As PCKBO.Project

    ''' <summary>
    ''' The getter creates an empty project on first read, whereas NewItem returns the field as is
    ''' and can give Nothing if neither this getter nor Load has run.
    ''' </summary>
    Public Property Project() As PCKBO.Project
        Get
            If mProject Is Nothing Then
                mProject = New PCKBO.Project
            End If

            Return mProject
        End Get

        Set(ByVal Value As PCKBO.Project)
            mProject = Value
        End Set
    End Property

    Public Property GenerateNewID As Boolean Implements GARSATOR.INewItemForm(Of PCKBO.Project).GenerateNewID

    Public ReadOnly Property NewItem() As PCKBO.Project Implements GARSATOR.INewItemForm(Of PCKBO.Project).NewItem
        Get
            Return mProject
        End Get
    End Property


    ''' <summary>
    ''' Escape closes only a project in state Bunden with no edits; in any other case it clears the
    ''' project and returns focus to the name box.
    ''' </summary>
    Private Sub ProjectForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Escape Then
            e.Handled = True : e.SuppressKeyPress = True
            If mProject.ObjectState = PELLANOR.IObjectBase.ObjectStateEnum.Bunden AndAlso mProject.IsChanged = False Then
                Me.Close()
            Else
                mProject.Clear()
                Me.TextBox2.Select()
            End If

        ElseIf e.KeyCode = Keys.F12 Then
            e.Handled = True : e.SuppressKeyPress = True

            SearchProject()
        ElseIf e.KeyCode = Keys.Enter Then
            ' The empty branch lets Enter through to multiline boxes; everywhere else Enter moves
            ' focus forward like Tab.
            If TypeOf Me.ActiveControl Is TextBox AndAlso CType(Me.ActiveControl, TextBox).AcceptsReturn Then
            Else
                e.Handled = True : e.SuppressKeyPress = True
                Me.SelectNextControl(Me.ActiveControl, True, True, True, True)
            End If
        End If
    End Sub

    Private Sub ProjectForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load


        If mProject Is Nothing Then
            mProject = New PCKBO.Project
        End If

        ' AutoNewNo is forced True on every load before binding, so the check box always opens
        ' checked.
        mProject.AutoNewNo = True

        Me.CheckBox1.DataBindings.Add("Checked", mProject, "AutoNewNo")


        Me.TextBox1.DataBindings.Add("Text", Me.mProject, "ProjectNo")
        Me.TextBox2.DataBindings.Add("Text", Me.mProject, "Name")
        Me.TextBox3.DataBindings.Add("Text", Me.mProject, "Description")
        Me.TextBox4.DataBindings.Add("Text", Me.mProject, "Description2")
        Me.TextBox5.DataBindings.Add("Text", Me.mProject, "Description3")
        Me.TextBox6.DataBindings.Add("Text", Me.mProject, "Description4")
        Me.TextBox7.DataBindings.Add("Text", Me.mProject, "Description5")
        ' Prices are formatted with "n" and a null shows as 0. They are written back only on
        ' validation, and parse failures go to BindingComplete.
        AddHandler TextBox8.DataBindings.Add("Text", Me.mProject, "AgreedPrice", True, DataSourceUpdateMode.OnValidation, 0, "n").BindingComplete, AddressOf BindingComplete
        AddHandler TextBox9.DataBindings.Add("Text", Me.mProject, "AdditionalPrice", True, DataSourceUpdateMode.OnValidation, 0, "n").BindingComplete, AddressOf BindingComplete
        ' Dates are pushed to the project as soon as the editor value changes.
        C1DateEdit2.DataBindings.Add("Value", Me.mProject, "StartDate", True, DataSourceUpdateMode.OnPropertyChanged)
        C1DateEdit1.DataBindings.Add("Value", Me.mProject, "StopDate", True, DataSourceUpdateMode.OnPropertyChanged)
        C1DateEdit3.DataBindings.Add("Value", Me.mProject, "AgreedEndDate", True, DataSourceUpdateMode.OnPropertyChanged)

        Me.TextBox2.Select()

        ' Label captions come from the Name of each property's PCKBOAttribute; a property without
        ' that attribute makes the cast yield Nothing and the .Name access throw.
        Me.Label2.Text = CType(TypeDescriptor.GetProperties(mProject).Find("Name", True).Attributes(GetType(PCKBO.PCKBOAttribute)), PCKBO.PCKBOAttribute).Name
        Me.Label3.Text = CType(TypeDescriptor.GetProperties(mProject).Find("Description", True).Attributes(GetType(PCKBO.PCKBOAttribute)), PCKBO.PCKBOAttribute).Name
        Me.Label4.Text = CType(TypeDescriptor.GetProperties(mProject).Find("Description2", True).Attributes(GetType(PCKBO.PCKBOAttribute)), PCKBO.PCKBOAttribute).Name
        Me.Label5.Text = CType(TypeDescriptor.GetProperties(mProject).Find("Description3", True).Attributes(GetType(PCKBO.PCKBOAttribute)), PCKBO.PCKBOAttribute).Name
        Me.Label6.Text = CType(TypeDescriptor.GetProperties(mProject).Find("Description4", True).Attributes(GetType(PCKBO.PCKBOAttribute)), PCKBO.PCKBOAttribute).Name
        Me.Label7.Text = CType(TypeDescriptor.GetProperties(mProject).Find("Description5", True).Attributes(GetType(PCKBO.PCKBOAttribute)), PCKBO.PCKBOAttribute).Name
        ' The combo lists every ActivePassivEnum value, and its SelectedItem is bound to Status.
        Me.ComboBox10.DataSource = [Enum].GetValues(GetType(ActivePassivEnum))
        Me.ComboBox10.DataBindings.Add("SelectedItem", mProject, "Status")


    End Sub



    ''' <summary>
    ''' On a failed parse, such as "abc" typed into a price box, the error is shown, then ReadValue
    ''' puts the project's current value back into the box and SelectAll readies it for retyping.
    ''' </summary>
    Private Sub BindingComplete(ByVal sender As Object, ByVal e As System.Windows.Forms.BindingCompleteEventArgs)
        If e.BindingCompleteState <> BindingCompleteState.Success Then
            MessageBox.Show(e.ErrorText, "Ikke gyldig verdi", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            If TypeOf e.Binding.Control Is TextBox Then
                e.Binding.ReadValue()
                CType(e.Binding.Control, TextBox).SelectAll()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Saves the project. A modal form then closes with OK; a modeless form clears the project for
    ''' the next entry. An invalid project is not saved and shows its Error text.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        If mProject.IsValid Then
            mProject.AcceptChanges()

            If Me.Modal Then
                Me.DialogResult = System.Windows.Forms.DialogResult.OK
                Me.Close()
            Else
                mProject.Clear()
            End If
        Else
            MsgBox(mProject.Error)
        End If
    End Sub

    ''' <summary>
    ''' Same validation and save as Button4, but the form stays open with the project loaded.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        If mProject.IsValid Then
            mProject.AcceptChanges()
        Else
            MsgBox(mProject.Error)
        End If
    End Sub

    ''' <summary>
    ''' With unsaved edits this discards them by clearing; otherwise it closes. The button caption
    ''' set in Project_IsChangedChanged reflects which case applies.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If mProject.IsChanged Then
            Me.mProject.Clear()
        Else
            Me.Close()
        End If

    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        SearchProject()
    End Sub

    ''' <summary>
    ''' The grid is tagged with this form's name. A chosen result only sets the ID on the existing
    ''' project, so the bindings stay attached.
    ''' </summary>
    Private Sub SearchProject()
        Using Search As New SmartSearch(Of PCKBO.Project)()
            Search.Controls("DataGridView1").Tag = Me.Name
            If Search.ShowDialog = DialogResult.OK Then
                Me.mProject.ID = Search.SelectedItem.ID
            End If
        End Using
    End Sub

    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        ' Deletes at once, with no prompt.
        mProject.Delete()
    End Sub

    Private Sub Button9_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button9.Click

        ' Statistics open modally for the current project ID and are disposed on return.
        Using pr As New ProjectStatisticsForm
            pr.ProjectID = mProject.ID
            pr.ShowDialog()
        End Using

    End Sub

    Private Sub Project_IsChangedChanged(ByVal sender As Object, ByVal e As IsChangedChangedEventArgs) Handles mProject.IsChangedChanged
        If mProject.IsChanged Then
            Me.Button1.Text = "Avbryt"
        Else
            Me.Button1.Text = "Lukk"
        End If
    End Sub

    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        ' The status window stays up while the workbook is generated and the returned file is
        ' opened with its associated program through the shell.
        Dim status As New Status("Genererer prosjektrapport til Excel...")

        Dim file As String = PCKBO.Project.GenerateExcelFile(mProject)

        status.DisplayText("Starter Excel...")

        System.Diagnostics.Process.Start(file)


        status.Unload()
    End Sub

    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click
        Me.NewExNumPad1.Visible = True
    End Sub

    ''' <summary>
    ''' The form re-centres on screen after every resize.
    ''' </summary>
    Private Sub ProjectFormTouch_SizeChanged(sender As Object, e As EventArgs) Handles MyBase.SizeChanged
        CenterToScreen()
    End Sub
End Class
