' Shows the custom formats from PCKBO.CustomFormats in a bound grid, then saves them on OK or
' calls Refresh on Cancel before closing.
Option Explicit On
Public Class CustomFormatsForm
    Private Sub CustomFormatsForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Only the three columns added below appear, each bound through its DataPropertyName.
        DataGridViewRemap1.AutoGenerateColumns = False
        With DataGridViewRemap1.Columns
            ' Add returns the new column's index, which Item uses to reach that column.
            .Item(.Add("LocalizedClassName", "Tabell")).DataPropertyName = "LocalizedClassName"
            .Item(.Add("LocalizedMemberName", "Felt")).DataPropertyName = "LocalizedMemberName"
            .Item(.Add("OverriddenFormat", "Eget format")).DataPropertyName = "OverriddenFormat"
        End With
        DataGridViewRemap1.DataSource = PCKBO.CustomFormats.GetCustomFormats
    End Sub
    Private Sub OkBtn_Click(sender As Object, e As EventArgs) Handles OkBtn.Click
        PCKBO.CustomFormats.Save()
        Me.Close()
    End Sub

    Private Sub CancelBtn_Click(sender As Object, e As EventArgs) Handles CancelBtn.Click
        PCKBO.CustomFormats.Refresh()
        Me.Close()
    End Sub
End Class
