' Two almost identical editor forms each show one list of status rows, either
' ResourceAllocationStatus1 or ResourceAllocationStatus2, in a DataGridView. The window caption is
' read from an attribute on the matching ResourceAllocation property. On Load each form creates
' its SmartList, binds it to the grid and builds only ID and Name columns. Button1 and Button3
' accept changes only when the whole list is valid. Button1 then closes the form, and Button2
' closes without accepting.
Imports System.ComponentModel
Imports GARSATOR
Imports PELLANOR
Imports PCKBO

Public Class ResourceAllocationStatus1Form

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' The caption lookup finds the property by the literal name "ResourceAllocationStatus1". If
    ''' that property is renamed, Find returns Nothing and the chained Attributes call throws during
    ''' construction.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'Dette kallet kreves av Windows Form Designer.
        InitializeComponent()

        'Legg til initialisering etter at InitializeComponent()-kallet
        Me.Text = DirectCast(TypeDescriptor.GetProperties(GetType(ResourceAllocation)).Find("ResourceAllocationStatus1", True).Attributes(GetType(PCKBOAttribute)), PCKAttribute).Name
    End Sub

#End Region

    ''' <summary>
    ''' The list is created in the Load handler, not here, so the button handlers depend on Load
    ''' having run first.
    ''' </summary>
    Private mResourceAllocationStatus1 As SmartList(Of ResourceAllocationStatus1)

    Private Sub ServiceLocationsForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.mResourceAllocationStatus1 = New SmartList(Of ResourceAllocationStatus1)(True)
        ' Auto-generation is switched off before DataSource is set, so the grid does not add a
        ' column for every public property of the row type.
        Me.DataGridView1.AutoGenerateColumns = False
        Me.DataGridView1.DataSource = Me.mResourceAllocationStatus1

        DataGridViewMaker.GenerateColumns("ID,Name", Me.DataGridView1)
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' IsValid covers the whole list, so one faulty row blocks saving every row.
        If Me.mResourceAllocationStatus1.IsValid Then
            Me.mResourceAllocationStatus1.AcceptChanges()
            Me.Close()
        Else
            MessageBox.Show("En av linjene i tabellen har en feil", "Feil", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' The form closes without calling AcceptChanges.
        Me.Close()
    End Sub

    ''' <summary>
    ''' This does the same as Button1 but keeps the form open after a successful accept.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        If Me.mResourceAllocationStatus1.IsValid Then
            Me.mResourceAllocationStatus1.AcceptChanges()
        Else
            MessageBox.Show("En av linjene i tabellen har en feil", "Feil", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub
End Class

''' <summary>
''' The second form repeats the first for ResourceAllocationStatus2, so a change to one form's
''' behaviour needs the same change here.
''' </summary>
Public Class ResourceAllocationStatus2Form

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'Dette kallet kreves av Windows Form Designer.
        InitializeComponent()

        'Legg til initialisering etter at InitializeComponent()-kallet
        Me.Text = DirectCast(TypeDescriptor.GetProperties(GetType(ResourceAllocation)).Find("ResourceAllocationStatus2", True).Attributes(GetType(PCKBOAttribute)), PCKAttribute).Name
    End Sub

#End Region

    Private mResourceAllocationStatus2 As SmartList(Of ResourceAllocationStatus2)

    Private Sub ServiceLocationsForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.mResourceAllocationStatus2 = New SmartList(Of ResourceAllocationStatus2)(True)
        Me.DataGridView1.AutoGenerateColumns = False
        Me.DataGridView1.DataSource = Me.mResourceAllocationStatus2

        DataGridViewMaker.GenerateColumns("ID,Name", Me.DataGridView1)
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If Me.mResourceAllocationStatus2.IsValid Then
            Me.mResourceAllocationStatus2.AcceptChanges()
            Me.Close()
        Else
            MessageBox.Show("En av linjene i tabellen har en feil", "Feil", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        If Me.mResourceAllocationStatus2.IsValid Then
            Me.mResourceAllocationStatus2.AcceptChanges()
        Else
            MessageBox.Show("En av linjene i tabellen har en feil", "Feil", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub
End Class
