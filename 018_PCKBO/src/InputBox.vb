''' <summary>
''' Enkel dialog som ber om én tekst (eventuelt skjult som passord).
''' </summary>
Public Class InputBox
    Inherits Form

    Private WithEvents Label1 As New Label
    Private WithEvents TextBox1 As New TextBox
    Private WithEvents OK_Button As New Button
    Private WithEvents Cancel_Button As New Button

    Public Sub New()
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        ShowInTaskbar = False
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New System.Drawing.Size(360, 110)
        Label1.SetBounds(12, 9, 336, 20)
        TextBox1.SetBounds(12, 35, 336, 20)
        OK_Button.SetBounds(192, 72, 75, 25)
        OK_Button.Text = "OK"
        ' Setting DialogResult on the buttons closes the modal dialog with that result without any
        ' click handler.
        OK_Button.DialogResult = DialogResult.OK
        Cancel_Button.SetBounds(273, 72, 75, 25)
        Cancel_Button.Text = "Avbryt"
        Cancel_Button.DialogResult = DialogResult.Cancel
        Controls.AddRange(New Control() {Label1, TextBox1, OK_Button, Cancel_Button})
        ' Enter presses OK and Escape presses Avbryt.
        AcceptButton = OK_Button
        CancelButton = Cancel_Button
    End Sub

    ''' <summary>
    ''' Teksten brukeren skrev (satt når dialogen lukkes med OK).
    ''' </summary>
    Public Property Result As String = String.Empty

    ''' <summary>
    ''' Fills the caption, the prompt, the masking and the starting text before each showing, so one
    ''' instance can be reused.
    ''' </summary>
    Public Overloads Function ShowDialog(ByVal Caption As String, ByVal Prompt As String, ByVal Password As Boolean, ByVal DefaultValue As String) As DialogResult
        Text = Caption
        Label1.Text = Prompt
        TextBox1.UseSystemPasswordChar = Password
        TextBox1.Text = DefaultValue
        ' Result is cleared first, so after Cancel or closing the window it is empty rather than
        ' an earlier answer.
        Result = String.Empty
        ' This blocks until the dialog closes, and only an OK result copies the typed text.
        Dim rv = MyBase.ShowDialog()
        If rv = DialogResult.OK Then Result = TextBox1.Text
        Return rv
    End Function
End Class
