Imports GARSATOR
Public Class CustomMessagesForm

    Private Sub CustomMessagesForm_Load(sender As Object, e As EventArgs) Handles Me.Load
        DataGridView1.AutoGenerateColumns = False
        With DataGridView1.Columns
            ' Auto-generation is off, so each column's DataPropertyName must match a field name.
            .Item(.Add("Object", "Tabell")).DataPropertyName = "Object"
            .Item(.Add("Default", "Standard")).DataPropertyName = "Default"
            .Item(.Add("Message", "Egen tekst")).DataPropertyName = "Message"
        End With
        DataGridView1.DataSource = PELLANOR.CustomMessages.Messages
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' Edits already sit in the shared list; this call persists them.
        PELLANOR.CustomMessages.Save()
        ' Save deletes the rows of emptied texts; reloading drops them from the cache, so their captions fall back to the standard text.
        PELLANOR.CustomMessages.Refresh()
        Me.Close()
    End Sub

End Class
