''' <summary>
''' Factoring (åpnes fra programinnstillingene): katalogen fakturajournalen legger fakturaene til
''' factoringkundene i (PCKBO.SetupFactoring).
''' </summary>
Public Class SetupFactoringForm
    Inherits System.Windows.Forms.Form

    Private mSetupFactoring As New PCKBO.SetupFactoring
    Private Label1 As New Label With {.Text = "Katalog for factoringfiler", .Left = 12, .Top = 15, .AutoSize = True}
    Private TextBox1 As New TextBox With {.Name = "TextBox1", .Left = 12, .Top = 35, .Width = 330}
    Private WithEvents Button2 As New Button With {.Name = "Button2", .Text = "...", .Left = 348, .Top = 34, .Width = 30}
    Private WithEvents Button3 As New Button With {.Name = "Button3", .Text = "OK", .Left = 222, .Top = 75}
    Private WithEvents Button1 As New Button With {.Name = "Button1", .Text = "Lukk", .Left = 303, .Top = 75, .DialogResult = DialogResult.Cancel}

    Public Sub New()
        Me.Text = "Factoring"
        Me.ClientSize = New Drawing.Size(390, 110)
        Me.StartPosition = FormStartPosition.CenterParent
        Me.Controls.AddRange(New Control() {Label1, TextBox1, Button2, Button3, Button1})
        Me.AcceptButton = Button3
        Me.CancelButton = Button1
        TextBox1.DataBindings.Add("Text", mSetupFactoring, "Path")
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Using d As New FolderBrowserDialog With {.SelectedPath = TextBox1.Text}
            If d.ShowDialog(Me) = DialogResult.OK Then TextBox1.Text = d.SelectedPath
        End Using
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Me.Validate()
        For Each b As Binding In TextBox1.DataBindings
            b.WriteValue()
        Next
        mSetupFactoring.Save()
        Me.Close()
    End Sub
End Class
