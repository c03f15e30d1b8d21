' Shows an editable grid of ResourceAllocationGroup2 records and offers three actions: save and
' close, close, and save in place. The window title comes from an attribute on ResourceAllocation.
' The list is created on Load and bound to the grid, and each save checks IsValid before calling
' AcceptChanges.
Imports PELLANOR
Imports GARSATOR
Imports PCKBO
Public Class ResourceAllocationGroup2sForm
    Private mResourceAllocationGroup2s As SmartList(Of ResourceAllocationGroup2)
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        Text = DirectCast(ComponentModel.TypeDescriptor.GetProperties(GetType(PCKBO.ResourceAllocation)).Find("ResourceAllocationGroup2", True).Attributes(GetType(PCKBO.PCKBOAttribute)), PCKBO.PCKBOAttribute).Name
    End Sub
    Private Sub ServiceLocationsForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        mResourceAllocationGroup2s = New SmartList(Of ResourceAllocationGroup2)(True)
        DataGridView1.AutoGenerateColumns = False
        DataGridView1.DataSource = mResourceAllocationGroup2s
        DataGridViewMaker.GenerateColumns("ID,Name", DataGridView1)
    End Sub
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        If mResourceAllocationGroup2s.IsValid Then
            mResourceAllocationGroup2s.AcceptChanges()
            Me.Close()
        Else
            MessageBox.Show("En av linjene i tabellen har en feil", "Feil", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub

    ''' <summary>
    ''' Closes without calling AcceptChanges.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        If mResourceAllocationGroup2s.IsValid Then
            mResourceAllocationGroup2s.AcceptChanges()
        Else
            MessageBox.Show("En av linjene i tabellen har en feil", "Feil", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub
End Class
