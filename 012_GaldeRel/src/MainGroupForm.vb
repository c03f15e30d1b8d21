' Edits MainGroup records in a grid bound to a SmartList of MainGroup. Its columns come from
' DataGridViewMaker.GenerateColumns rather than from the grid's own auto-generation. Button1 and
' Button2 both check IsValid on the list before calling AcceptChanges. Button1 then closes the
' form, while Button2 keeps it open. Button3 closes without calling AcceptChanges.
Option Strict On
Option Explicit On
Imports System.Windows.Forms
Imports PCKBO
Imports PELLANOR
Imports GARSATOR

Public Class MainGroupForm
    Private WithEvents MainGroups As New SmartList(Of MainGroup)(True)

    Private Sub MainGroupForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        DataGridView1.AutoGenerateColumns = False
        DataGridView1.DataSource = MainGroups
        DataGridViewMaker.GenerateColumns(String.Empty, DataGridView1)
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' When the check fails, AcceptChanges is not called and the form stays open, so the faulty
        ' rows can be corrected.
        If MainGroups.IsValid Then
            MainGroups.AcceptChanges()
            Me.Close()
        Else
            MessageBox.Show("Noen av varegruppene har en feil", "Kan ikke lagre", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Me.Close()
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        If MainGroups.IsValid Then
            MainGroups.AcceptChanges()
        Else
            MessageBox.Show("Noen av varegruppene har en feil", "Kan ikke lagre", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
    End Sub

End Class
