''' <summary>
''' Factoring (åpnes fra programinnstillingene).
''' </summary>
Public Class SetupFactoringForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Its Cancel result closes a modal dialog on click, and the CancelButton setting below makes
    ''' Esc do the same.
    ''' </summary>
    Private WithEvents Button1 As New Button With {.Text = "Lukk", .Left = 12, .Top = 12, .DialogResult = DialogResult.Cancel}

    Public Sub New()
        Me.Text = "Factoring"
        Me.ClientSize = New Drawing.Size(300, 50)
        Me.StartPosition = FormStartPosition.CenterParent
        Me.Controls.Add(Button1)
        Me.CancelButton = Button1
    End Sub
End Class
