' A custom modal dialog standing in for the standard message box. The constructors fill in the
' message label, title, icon picture and up to three buttons, and give each button a DialogResult
' so that ShowDialog returns the choice that was clicked. The shorter constructors chain to the
' six-argument one and then adjust its output. The shared ShowBox functions build, show and
' dispose a box in one call. When the beep flag is set, OnShown plays a sound once the form
' appears.
Imports System.Threading

Public Class MessageBox
    Private mBeepOnShow As Boolean
    Public Property BeepOnShow As Boolean
        Get
            Return mBeepOnShow
        End Get
        Set(ByVal value As Boolean)
            mBeepOnShow = value
        End Set
    End Property

    ''' <summary>
    ''' The order of steps matters: InitializeComponent must run before any control is touched. A
    ''' null or empty title keeps the caption the designer set.
    ''' </summary>
    Public Sub New(ByVal message As String, ByVal title As String, ByVal buttons As MessageBoxButtons, ByVal icon As MessageBoxIcon, ByVal defaultButton As MessageBoxDefaultButton, ByVal specialBeep As Boolean)
        MyBase.New
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        Label1.Text = message
        If String.IsNullOrEmpty(title) = False Then
            Me.Text = title
        End If
        ' MessageBoxIcon.Information shares its value with Asterisk, so it takes the Asterisk
        ' branch. Error and Warning likewise share values with Hand and Exclamation. Any other
        ' value keeps the designer's picture.
        Select Case icon
            Case MessageBoxIcon.Asterisk
                PictureBox1.Image = SystemIcons.Asterisk.ToBitmap
            Case MessageBoxIcon.Hand
                PictureBox1.Image = SystemIcons.Error.ToBitmap
            Case MessageBoxIcon.Exclamation
                PictureBox1.Image = SystemIcons.Exclamation.ToBitmap
            Case MessageBoxIcon.None
                PictureBox1.Visible = False
            Case MessageBoxIcon.Question
                PictureBox1.Image = SystemIcons.Question.ToBitmap
        End Select

        ' The choice of buttons sets each button's text from the localized resources and the
        ' DialogResult that closing through it returns. Hidden buttons still exist but cannot be
        ' clicked.
        Select Case buttons
            Case MessageBoxButtons.AbortRetryIgnore
                Button1.Text = My.Resources.LocalizedFormStrings.Abort
                Button1.DialogResult = Windows.Forms.DialogResult.Abort
                Button2.Text = My.Resources.LocalizedFormStrings.Retry
                Button2.DialogResult = Windows.Forms.DialogResult.Retry
                Button3.Text = My.Resources.LocalizedFormStrings.Ignore
                Button3.DialogResult = Windows.Forms.DialogResult.Ignore
            Case MessageBoxButtons.OK
                Button1.Text = My.Resources.LocalizedFormStrings.OK
                Button1.DialogResult = Windows.Forms.DialogResult.OK
                ' With a single OK button, Button1 is moved to Button2's horizontal position and
                ' the other two are hidden.
                Button1.Left = Button2.Left
                Button2.Visible = False
                Button3.Visible = False
            Case MessageBoxButtons.OKCancel
                Button1.Text = My.Resources.LocalizedFormStrings.OK
                Button1.DialogResult = Windows.Forms.DialogResult.OK
                Button2.Text = My.Resources.LocalizedFormStrings.Cancel
                Button2.DialogResult = Windows.Forms.DialogResult.Cancel
                Button3.Visible = False
                ' With two buttons visible, both shift right by 32 pixels to make up for the
                ' hidden third one.
                Button1.Left += 32
                Button2.Left += 32
            Case MessageBoxButtons.RetryCancel
                Button1.Text = My.Resources.LocalizedFormStrings.Retry
                Button1.DialogResult = Windows.Forms.DialogResult.Retry
                Button2.Text = My.Resources.LocalizedFormStrings.Cancel
                Button2.DialogResult = Windows.Forms.DialogResult.Cancel
                Button3.Visible = False
                Button1.Left += 32
                Button2.Left += 32
            Case MessageBoxButtons.YesNo
                Button1.Text = My.Resources.LocalizedFormStrings.Yes
                Button1.DialogResult = Windows.Forms.DialogResult.Yes
                Button2.Text = My.Resources.LocalizedFormStrings.No
                Button2.DialogResult = Windows.Forms.DialogResult.No
                Button3.Visible = False
                Button1.Left += 32
                Button2.Left += 32
            Case MessageBoxButtons.YesNoCancel
                Button1.Text = My.Resources.LocalizedFormStrings.Yes
                Button1.DialogResult = Windows.Forms.DialogResult.Yes
                Button2.Text = My.Resources.LocalizedFormStrings.No
                Button2.DialogResult = Windows.Forms.DialogResult.No
                Button3.Text = My.Resources.LocalizedFormStrings.Cancel
                Button3.DialogResult = Windows.Forms.DialogResult.Cancel
        End Select
        ' AcceptButton is the button that Enter triggers. Any value outside these three cases
        ' keeps whatever the designer assigned.
        Select Case defaultButton
            Case MessageBoxDefaultButton.Button1
                Me.AcceptButton = Button1
            Case MessageBoxDefaultButton.Button2
                Me.AcceptButton = Button2
            Case MessageBoxDefaultButton.Button3
                Me.AcceptButton = Button3
        End Select
        ' This is stored last, and OnShown reads it.
        mBeepOnShow = specialBeep
    End Sub

    ''' <summary>
    ''' When yesNo is True, this shows Yes/No buttons with a question icon. When it is False, it
    ''' shows a lone OK button with the information icon.
    ''' </summary>
    Public Sub New(ByVal message As String, ByVal title As String, ByVal yesNo As Boolean)
        Me.New(message, title, If(yesNo, MessageBoxButtons.YesNo, MessageBoxButtons.OK), If(yesNo, MessageBoxIcon.Question, MessageBoxIcon.Information), MessageBoxDefaultButton.Button1, False)
        ' The Yes/No results are overwritten, so callers of this overload get OK for Yes and
        ' Cancel for No, never Yes or No.
        If yesNo Then
            Button1.DialogResult = DialogResult.OK
            Button2.DialogResult = DialogResult.Cancel
        End If
    End Sub

    Public Sub New(ByVal message As String, ByVal title As String)
        Me.New(message, title, MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1, False)
    End Sub

    ''' <summary>
    ''' The base call runs first so that Shown handlers fire before the sound starts. The new thread
    ''' lets this method return at once.
    ''' </summary>
    Protected Overrides Sub OnShown(e As EventArgs)
        MyBase.OnShown(e)
        If mBeepOnShow Then
            Dim worker As New Thread(New ThreadStart(AddressOf Beep))
            worker.Start()
        End If
    End Sub

    Private Sub Beep()
        ' Background mode makes Play return immediately while the sound continues asynchronously.
        My.Computer.Audio.Play(My.Resources.closebeep, AudioPlayMode.Background)
    End Sub

    Public Shared Function ShowBox(ByVal message As String, ByVal title As String, ByVal yesNo As Boolean) As DialogResult
        ' ShowDialog does not dispose a form when it closes, so Using releases the box once the
        ' result has been read.
        Using box As New MessageBox(message, title, yesNo)
            Return box.ShowDialog
        End Using
    End Function

    Public Shared Function ShowBox(ByVal message As String, ByVal title As String, ByVal buttons As MessageBoxButtons, ByVal icon As MessageBoxIcon, ByVal defaultButton As MessageBoxDefaultButton, ByVal specialBeep As Boolean) As DialogResult
        Using box As New MessageBox(message, title, buttons, icon, defaultButton, specialBeep)
            Return box.ShowDialog
        End Using
    End Function

End Class
