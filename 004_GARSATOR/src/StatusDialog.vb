''' <summary>
''' A status form showing label text and, optionally, an icon, opened without taking focus. The icon
''' constructor adds a zoomed 48-pixel picture box at the top-left and moves the label beside it.
''' DisplayText replaces the label text and must run on the form's thread, which Status ensures
''' through BeginInvoke.
''' </summary>
Public Class StatusDialog

    Public Sub New(ByVal InitialStatus As String)
        InitializeComponent()
        Label1.Text = InitialStatus
    End Sub
    Protected Overrides ReadOnly Property ShowWithoutActivation As Boolean
        Get
            ' The form appears without becoming the active window.
            Return True
        End Get
    End Property

    Protected Overrides ReadOnly Property CreateParams As CreateParams
        Get
            Dim cp As System.Windows.Forms.CreateParams = MyBase.CreateParams
            ' turn on WS_EX_NOACTIVATE and WS_EX_TOOLWINDOW
            cp.ExStyle = (cp.ExStyle Or &H8000000 Or &H80)
            Return cp
        End Get
    End Property

    Public Sub New(ByVal InitialStatus As String, ByVal Icon As Image)
        InitializeComponent()
        Dim lTempPictureBox As New System.Windows.Forms.PictureBox
        lTempPictureBox.Size = New Size(48, 48)
        lTempPictureBox.Margin = New Padding(9)
        lTempPictureBox.Top = 12
        ' The icon covers x 12 to 60, so the label at 66 sits 6 pixels to its right.
        lTempPictureBox.Left = 12
        lTempPictureBox.Image = Icon
        lTempPictureBox.SizeMode = PictureBoxSizeMode.Zoom
        Me.Controls.Add(lTempPictureBox)
        Label1.Left = 66
        Label1.Top = 29
        Label1.Text = InitialStatus
    End Sub

    Public Sub DisplayText(ByVal text As String)
        ' The caller must already be on this form's thread.
        Label1.Text = text
    End Sub

End Class
