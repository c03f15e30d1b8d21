''' <summary>
''' A message box with a link to a help page (HelpUrl). The link is hidden when there is no URL.
''' </summary>
Public Class MessageBoxWithLink
    Inherits Form

    ''' <summary>
    ''' WithEvents on these controls lets LinkLabel1_LinkClicked handle clicks on the link.
    ''' </summary>
    Private WithEvents PictureBox1 As New PictureBox
    Private WithEvents Label1 As New Label
    Private WithEvents LinkLabel1 As New LinkLabel
    Private WithEvents OkButton As New Button

    Public Sub New()
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = FormStartPosition.CenterParent
        Me.ClientSize = New Size(420, 150)
        PictureBox1.SetBounds(12, 12, 32, 32)
        Label1.SetBounds(56, 12, 352, 80)
        LinkLabel1.SetBounds(56, 96, 352, 20)
        LinkLabel1.Text = "Les mer om dette"
        OkButton.SetBounds(333, 116, 75, 26)
        OkButton.Text = "OK"
        ' This DialogResult closes the modal form with OK without any click handler.
        OkButton.DialogResult = DialogResult.OK
        Me.Controls.AddRange(New Control() {PictureBox1, Label1, LinkLabel1, OkButton})
        Me.AcceptButton = OkButton
        ' Enter and Esc both press OK, so the box returns OK unless the user closes it from the
        ' title bar.
        Me.CancelButton = OkButton
    End Sub

    ''' <summary>
    ''' This property has no setter and is filled only by Prepare, through the _HelpUrl backing
    ''' field.
    ''' </summary>
    Public ReadOnly Property HelpUrl As String

    ''' <summary>Shows Message with Caption; the link opens HelpUrl.</summary>
    Public Shared Function ShowBox(ByVal Message As String, ByVal Caption As String, ByVal HelpUrl As String, ByVal Icon As MessageBoxIcon) As DialogResult
        ' Using disposes the form, including the icon bitmap, after ShowDialog returns.
        Using f As New MessageBoxWithLink
            f.Prepare(Message, Caption, HelpUrl, Icon)
            Return f.ShowDialog()
        End Using
    End Function

    ''' <summary>
    ''' Prepare must run before the form is shown, because it fills in the caption, the text, the
    ''' link and the icon.
    ''' </summary>
    Friend Sub Prepare(ByVal Message As String, ByVal Caption As String, ByVal HelpUrl As String, ByVal Icon As MessageBoxIcon)
        Me.Text = Caption
        Label1.Text = Message
        _HelpUrl = HelpUrl
        LinkLabel1.Visible = Not String.IsNullOrWhiteSpace(HelpUrl)
        Select Case Icon
            Case MessageBoxIcon.Error : PictureBox1.Image = SystemIcons.Error.ToBitmap
            Case MessageBoxIcon.Warning : PictureBox1.Image = SystemIcons.Warning.ToBitmap
            Case MessageBoxIcon.Information : PictureBox1.Image = SystemIcons.Information.ToBitmap
            Case MessageBoxIcon.Question : PictureBox1.Image = SystemIcons.Question.ToBitmap
            ' With any other icon, such as None, the picture box is hidden, but the label does not
            ' move into its space.
            Case Else : PictureBox1.Visible = False
        End Select
    End Sub

    Private Sub LinkLabel1_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        Try
            ' Process.Start hands the URL to the shell, and any failure is shown as a warning
            ' instead of being thrown.
            Process.Start(HelpUrl)
        Catch ex As Exception
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub
End Class
