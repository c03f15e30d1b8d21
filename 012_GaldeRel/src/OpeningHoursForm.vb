' Lets the user edit opening hours in a grid bound to a list, which is created on load, so the
' button handlers depend on Load having run. Changes are accepted only when the list reports
' itself valid.
Option Strict On
Imports PCKBO
Imports GARSATOR

Public Class OpeningHoursForm


    Dim mOpeningHours As PELLANOR.SmartList(Of OpeningHour)
    Private Sub OpeningHoursForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        mOpeningHours = New PELLANOR.SmartList(Of PCKBO.OpeningHour)(True)
        ' Turned off so the grid shows only the columns that GenerateColumns adds.
        DataGridViewRemap1.AutoGenerateColumns = False
        DataGridViewRemap1.DataSource = mOpeningHours
        DataGridViewMaker.GenerateColumns(String.Empty, DataGridViewRemap1)
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        If mOpeningHours.IsValid Then
            ' Accept before closing so the edits are committed.
            mOpeningHours.AcceptChanges()
            Me.Close()
        Else
            MessageBox.Show("En av åpningstidene har en feil", "Kunne ikke lagre", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        ' Closes without calling AcceptChanges.
        Me.Close()
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        If mOpeningHours.IsValid Then
            ' Same check as Button1, but the form stays open after saving.
            mOpeningHours.AcceptChanges()
        Else
            MessageBox.Show("En av åpningstidene har en feil", "Kunne ikke lagre", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
    End Sub
End Class
