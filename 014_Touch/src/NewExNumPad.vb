''' <summary>
''' A touch numeric keypad that types into whichever control has focus by passing each button's Tag
''' to SendKeys. Its layout properties move buttons in fixed 64-pixel steps and only act when the
''' value actually changes, so each shift is applied once. Whenever the pad's visibility changes,
''' the linked Keyboard is given the same visibility and ShowButton the opposite.
''' </summary>
Public Class NewExNumPad

    Private mHideButtonVisible As Boolean

    Property HideButtonVisible() As Boolean
        Get
            Return mHideButtonVisible
        End Get
        Set(ByVal value As Boolean)
            ' The layout changes below are relative (Top += 64), so setting the same value twice
            ' would move the key twice; this guard prevents it.
            If (value <> mHideButtonVisible) Then
                mHideButtonVisible = value
                If (mHideButtonVisible) Then
                    ' The key shrinks from 128 to 64 high and moves down 64, so its bottom edge
                    ' stays where it was. For example, Top 64 and height 128 becomes Top 128 and
                    ' height 64, ending at 192 either way.
                    NumPadSub.Height = 64
                    NumPadSub.Top += 64
                    NumPadMinimize.Visible = True
                Else
                    NumPadSub.Height = 128
                    NumPadSub.Top -= 64
                    NumPadMinimize.Visible = False
                End If
            End If
        End Set
    End Property

    Property Keyboard() As NewKeyboard

    Property ShowButton() As Button

    Private Sub AddText(ByVal sender As Object, ByVal e As EventArgs) Handles NumPad7.Click, _
        NumPad8.Click, _
        NumPad9.Click, _
        NumPad4.Click, _
        NumPad5.Click, _
        NumPad6.Click, _
        NumPad1.Click, _
        NumPad2.Click, _
        NumPad3.Click, _
         NumPad0.Click, _
         NumPadComma.Click, _
         NumPadEnter.Click, _
         NumPadSub.Click, _
         NumPadMul.Click, _
         NumPadPer.Click, _
         NumPadAdd.Click, _
         NumPadBS.Click

        ' A button with no Tag sends nothing. The Tag is a SendKeys string, so the keystroke goes
        ' to the focused control rather than to this pad.
        If sender.tag IsNot Nothing Then
            SendKeys.Send(sender.tag)
        End If
    End Sub

    Private Sub keyboard_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If Keyboard IsNot Nothing Then
            Keyboard.Visible = Me.Visible
        End If
        ' DesignMode is checked so the designer does not hide ShowButton while the form is being
        ' edited.
        If ShowButton IsNot Nothing AndAlso Not DesignMode Then
            ShowButton.Visible = Not Me.Visible
        End If
    End Sub

    Private Sub NumPadMinimize_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NumPadMinimize.Click
        ' Hiding the pad raises VisibleChanged, which hides Keyboard and shows ShowButton.
        Me.Visible = False
    End Sub

    Private Sub NewExNumPad_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' The key uses the current culture's decimal separator for both what it sends and its
        ' caption, for example "," under a German culture and "." under en-US.
        NumPadComma.Tag = System.Threading.Thread.CurrentThread.CurrentCulture.NumberFormat.NumberDecimalSeparator
        NumPadComma.Text = NumPadComma.Tag
    End Sub

    Public Property HideEnterKey() As Boolean
        Get
            Return Not NumPadEnter.Visible
        End Get
        Set(ByVal value As Boolean)
            ' Only Enter's visibility changes; no other key is moved to fill its place.
            NumPadEnter.Visible = Not value
        End Set
    End Property

    Private mDisableArithmeticKeys As Boolean

    Public Property DisableArithmeticKeys() As Boolean
        Get
            Return mDisableArithmeticKeys
        End Get
        Set(ByVal value As Boolean)
            ' No change check is needed here, because setting Enabled is absolute and can safely
            ' be repeated.
            mDisableArithmeticKeys = value
            If mDisableArithmeticKeys Then
                NumPadPer.Enabled = False
                NumPadMul.Enabled = False
                NumPadSub.Enabled = False
                NumPadAdd.Enabled = False
            Else
                NumPadPer.Enabled = True
                NumPadMul.Enabled = True
                NumPadSub.Enabled = True
                NumPadAdd.Enabled = True
            End If
        End Set
    End Property

    Private mHideArithmeticKeys As Boolean

    Public Property HideArithmeticKeys() As Boolean
        Get
            Return mHideArithmeticKeys
        End Get
        Set(ByVal value As Boolean)
            If (value <> mHideArithmeticKeys) Then
                mHideArithmeticKeys = value

                If (mHideArithmeticKeys) Then
                    NumPadPer.Visible = False
                    NumPadMul.Visible = False
                    NumPadSub.Visible = False
                    NumPadAdd.Visible = False

                    ' Every remaining key rises 64, and the control's height shrinks by the same
                    ' amount.
                    NumPad7.Top -= 64
                    NumPad8.Top -= 64
                    NumPad9.Top -= 64
                    NumPad4.Top -= 64
                    NumPad5.Top -= 64
                    NumPad6.Top -= 64
                    NumPad3.Top -= 64
                    NumPad2.Top -= 64
                    NumPad1.Top -= 64
                    NumPad0.Top -= 64
                    NumPadEnter.Top -= 64
                    NumPadComma.Top -= 64

                    ' Backspace takes the Add key's column on the row where 9 now sits. The else
                    ' branch puts it back at 0,0.
                    NumPadBS.Left = NumPadAdd.Left
                    NumPadBS.Top = NumPad9.Top

                    Me.Height = Me.Height - 64

                    NumPadMinimize.Top += 64
                Else
                    ' Reverses each shift from the branch above, in the opposite direction.
                    Me.Height = Me.Height + 64

                    NumPadMinimize.Top -= 64

                    NumPad7.Top += 64
                    NumPad8.Top += 64
                    NumPad9.Top += 64
                    NumPad4.Top += 64
                    NumPad5.Top += 64
                    NumPad6.Top += 64
                    NumPad3.Top += 64
                    NumPad2.Top += 64
                    NumPad1.Top += 64
                    NumPad0.Top += 64
                    NumPadEnter.Top += 64
                    NumPadComma.Top += 64

                    NumPadBS.Left = 0
                    NumPadBS.Top = 0

                    NumPadPer.Visible = True
                    NumPadMul.Visible = True
                    NumPadSub.Visible = True
                    NumPadAdd.Visible = True
                End If
            End If
        End Set
    End Property

End Class
