' Edits a list of resource allocation groups in a grid, which is created and bound when the form
' loads; the buttons commit its changes after a validity check, or close the window.
Imports System.ComponentModel
Imports PELLANOR
Imports GARSATOR
Imports PCKBO

Public Class ResourceAllocationGroup1sForm
    Dim mResourceAllocationGroup1s As SmartList(Of ResourceAllocationGroup1)
    ''' <summary>
    ''' Constructor.
    ''' </summary>
    Public Sub New()

        InitializeComponent()

        ' The window title comes from the Name of the attribute on ResourceAllocation's
        ' ResourceAllocationGroup1 property.
        Me.Text = CType(TypeDescriptor.GetProperties(GetType(ResourceAllocation)).Find("ResourceAllocationGroup1", True).Attributes(GetType(PCKBOAttribute)), PCKAttribute).Name
    End Sub

    Private Sub ServiceLocationsForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        mResourceAllocationGroup1s = New SmartList(Of ResourceAllocationGroup1)(True)
        ' Turned off before binding, so the grid shows only the ID and Name columns generated
        ' below.
        DataGridView1.AutoGenerateColumns = False
        DataGridView1.DataSource = mResourceAllocationGroup1s

        GARSATOR.DataGridViewMaker.GenerateColumns("ID,Name", DataGridView1)

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Changes are committed only when the whole list is valid; otherwise the form stays open
        ' with an error message.
        If mResourceAllocationGroup1s.IsValid Then
            mResourceAllocationGroup1s.AcceptChanges()
            Me.Close()
        Else
            MessageBox.Show("En av linjene i tabellen har en feil", "Feil", MessageBoxButtons.OK, MessageBoxIcon.Stop)
        End If
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' Closes without calling AcceptChanges.
        Me.Close()
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        ' Same check as Button1, but the form stays open after saving.
        If mResourceAllocationGroup1s.IsValid Then
            mResourceAllocationGroup1s.AcceptChanges()
        Else
            MessageBox.Show("En av linjene i tabellen har en feil", "Feil", MessageBoxButtons.OK, MessageBoxIcon.Stop)
        End If
    End Sub
End Class
