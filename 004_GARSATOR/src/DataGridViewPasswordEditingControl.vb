''' <summary>
''' Text box editor that masks every typed character with an asterisk.
''' </summary>
Public Class DataGridViewPasswordEditingControl
    Inherits DataGridViewTextBoxEditingControl

    Public Sub New()
        Me.PasswordChar = "*"c
    End Sub
End Class
