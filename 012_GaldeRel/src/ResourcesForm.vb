Imports PELLANOR
Imports PCKBO

''' <summary>
''' Registeret over ressurser som kan reserveres (tabellen Resources).
''' </summary>
Public Class ResourcesForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Created in Load, so Button1 needs Load to have run.
    ''' </summary>
    Private mResources As SmartList(Of Resource)
    Friend ReadOnly DataGridView1 As New GARSATOR.DataGridViewRemap With {.Name = "DataGridView1", .Dock = DockStyle.Fill}
    Private ReadOnly Panel1 As New Panel With {.Dock = DockStyle.Bottom, .Height = 40}
    Private WithEvents Button1 As New Button With {.Name = "Button1", .Text = "OK", .Left = 8, .Top = 8}
    Private WithEvents Button2 As New Button With {.Name = "Button2", .Text = "Avbryt", .Left = 90, .Top = 8}

    Public Sub New()
        Me.Text = "Ressurser"
        Me.ClientSize = New Drawing.Size(400, 400)
        Me.StartPosition = FormStartPosition.CenterParent
        Panel1.Controls.AddRange(New Control() {Button1, Button2})
        ' The grid is added before the panel. Docking works from the last-added control, so the
        ' panel takes the bottom first and the grid fills the space above it.
        Me.Controls.Add(DataGridView1)
        Me.Controls.Add(Panel1)
    End Sub

    Private Sub ResourcesForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        mResources = New SmartList(Of Resource)(True)
        DataGridView1.AutoGenerateColumns = False
        DataGridView1.DataSource = mResources
        ' Only the ID and Name columns are shown.
        GARSATOR.DataGridViewMaker.GenerateColumns("ID,Name", DataGridView1)
        ' Ressursnummeret vises, men settes av databasen.
        If DataGridView1.Columns.Contains("ID") Then DataGridView1.Columns("ID").ReadOnly = True
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' Changes are accepted only when IsValid holds for the list. Otherwise the form stays open
        ' with the edits still there.
        If mResources.IsValid Then
            mResources.AcceptChanges()
            Me.Close()
        Else
            MessageBox.Show("En av linjene i tabellen har en feil", "Feil", MessageBoxButtons.OK, MessageBoxIcon.Stop)
        End If
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        ' Closes without calling AcceptChanges on the list.
        Me.Close()
    End Sub
End Class
