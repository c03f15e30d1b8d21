''' <summary>
''' En melding ordren vil vise brukeren. Skjermbildet viser den og legger svaret i Result.
''' </summary>
Public Class GuiNotification
    Inherits EventArgs

    Public Sub New(ByVal Message As String, ByVal Heading As String, ByVal Buttons As MessageBoxButtons, ByVal Icon As MessageBoxIcon)
        Me.Message = Message
        Me.Heading = Heading
        Me.Buttons = Buttons
        Me.Icon = Icon
        Result = DialogResult.None
    End Sub

    Public ReadOnly Property Message As String
    Public ReadOnly Property Heading As String
    Public ReadOnly Property Buttons As MessageBoxButtons
    Public ReadOnly Property Icon As MessageBoxIcon
    Public Property Result As DialogResult
End Class
