''' <summary>
''' Asks for a line of text on a touch screen: the question, a large answer field named "Answer"
''' and an on-screen keyboard (shown or hidden as the TouchInputKeyboard setting says). OK hides
''' the form, so Answer can still be read afterwards, as in NumInput.
''' </summary>
Public Class TouchInput
    Inherits Form

    Friend WithEvents Heading As New Label
    Friend WithEvents Answer As New TextBox
    Friend WithEvents OK_Button As New Button
    Friend WithEvents Cancel_Button As New Button
    Friend WithEvents Button7 As New NoFucusButton
    Friend WithEvents NewKeyboard1 As New NewKeyboard

    Public Sub New(ByVal Question As String, ByVal Title As String)
        Me.New(Question, Title, Nothing, Nothing)
    End Sub

    ''' <param name="DefaultAnswer">Start text of the answer; Nothing for none.</param>
    ''' <param name="AnswerFont">Font of the answer field; Nothing for the ExLargeInputFont setting.</param>
    Public Sub New(ByVal Question As String, ByVal Title As String, ByVal DefaultAnswer As String, ByVal AnswerFont As Font)
        Me.SuspendLayout()
        Me.Text = Title
        Me.FormBorderStyle = FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = FormStartPosition.CenterParent
        Me.AutoSize = True
        Me.AutoSizeMode = AutoSizeMode.GrowAndShrink

        Heading.Name = "Heading"
        Heading.Text = Question
        Heading.Font = My.MySettings.Default.DefaultFont
        Heading.SetBounds(12, 9, NewKeyboard1.Width - 48, 40)

        Answer.Name = "Answer"
        Answer.Font = If(AnswerFont, My.MySettings.Default.ExLargeInputFont)
        Answer.Text = If(DefaultAnswer, String.Empty)
        Answer.SetBounds(12, 52, NewKeyboard1.Width - 48, Answer.Height)

        Button7.Name = "Button7"
        Button7.TabStop = False
        Button7.BackgroundImage = My.Resources.Resources.KeyboardIconUp
        Button7.BackgroundImageLayout = ImageLayout.Zoom
        Button7.SetBounds(Answer.Right + 4, Answer.Top, 32, Answer.Height)

        NewKeyboard1.Name = "NewKeyboard1"
        NewKeyboard1.Location = New Point(12, Answer.Bottom + 8)
        NewKeyboard1.DataBindings.Add(New Binding("Visible", My.MySettings.Default, "TouchInputKeyboard", True, DataSourceUpdateMode.OnPropertyChanged))
        NewKeyboard1.Visible = My.MySettings.Default.TouchInputKeyboard

        OK_Button.Name = "OK_Button"
        OK_Button.Text = My.Resources.LocalizedFormStrings.OK
        OK_Button.DialogResult = DialogResult.OK
        Cancel_Button.Name = "Cancel_Button"
        Cancel_Button.Text = My.Resources.LocalizedFormStrings.Cancel
        Cancel_Button.DialogResult = DialogResult.Cancel
        PlaceButtons()

        Me.AcceptButton = OK_Button
        Me.CancelButton = Cancel_Button
        Me.Controls.AddRange(New Control() {Heading, Answer, Button7, NewKeyboard1, OK_Button, Cancel_Button})
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    ''' <summary>OK and Cancel go under the keyboard, or under the answer when the keyboard is hidden.</summary>
    Private Sub PlaceButtons()
        Dim Top As Integer = If(NewKeyboard1.Visible, NewKeyboard1.Bottom, Answer.Bottom) + 8
        Cancel_Button.SetBounds(Button7.Right - 120, Top, 120, 48)
        OK_Button.SetBounds(Cancel_Button.Left - 128, Top, 120, 48)
    End Sub

    Private Sub TouchInput_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Answer.Select()
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.Hide()
    End Sub

    Private Sub NewKeyboard1_VisibleChanged(sender As Object, e As EventArgs) Handles NewKeyboard1.VisibleChanged
        PlaceButtons()
    End Sub

    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click
        NewKeyboard1.Visible = Not NewKeyboard1.Visible
        Answer.Select()
    End Sub
End Class
