' An on-screen keyboard form in which clicking a tagged control in Panel1 types that control's Tag
' through SendKeys. The shift checkbox switches letter captions between lower and upper case and
' swaps five punctuation keys' captions and tags, while AddText checks the shift state on each
' click.
Imports System.Globalization

Public Class NewKeyboard
    Private Sub AddText(sender As Object, e As EventArgs)
        If KeyboardShift.Checked Then
            ' While shift is on, the tag is uppercased before sending, so letter keys type
            ' capitals.
            SendKeys.Send(sender.tag.ToString.ToUpper(CultureInfo.CurrentCulture))
        Else
            SendKeys.Send(sender.tag)
        End If
    End Sub

    Private Sub NoFocusCheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles KeyboardShift.CheckedChanged
        If KeyboardShift.Checked = False Then
            For Each Row As Control In Panel1.Controls
                ' Only controls with a Tag get recased, so untagged panel controls keep their
                ' captions.
                If String.IsNullOrEmpty(Row.Tag) = False Then
                    Row.Text = Row.Text.ToLower
                End If
            Next
            KeyboardComma.Text = ","
            KeyboardComma.Tag = ","
            KeyboardDot.Text = "."
            KeyboardDot.Tag = "."
            KeyboardSub.Text = "-"
            KeyboardSub.Tag = "-"
            KeyboardAdd.Text = "+"
            ' In SendKeys, plus stands for Shift, so braces make it type a literal plus.
            KeyboardAdd.Tag = "{+}"
            KeyboardQuote.Text = """"
            KeyboardQuote.Tag = """"

        Else
            For Each Row As Control In Panel1.Controls
                If String.IsNullOrEmpty(Row.Tag) = False Then
                    Row.Text = Row.Text.ToUpper
                End If
            Next
            KeyboardComma.Text = ";"
            KeyboardComma.Tag = ";"
            KeyboardDot.Text = ":"
            KeyboardDot.Tag = ":"
            KeyboardSub.Text = "_"
            KeyboardSub.Tag = "_"
            KeyboardAdd.Text = "*"
            KeyboardAdd.Tag = "*"
            KeyboardQuote.Text = "%"
            ' Percent stands for Alt in SendKeys, so it is braced to be typed literally.
            KeyboardQuote.Tag = "{%}"
        End If
    End Sub

    Private Sub NewKeyboard_Load(sender As Object, e As EventArgs) Handles Me.Load
        For Each Row As Control In Panel1.Controls
            If String.IsNullOrEmpty(Row.Tag) = False Then
                ' Handlers are attached once at load; swapped keys still work because AddText
                ' reads the Tag at click time.
                AddHandler Row.Click, AddressOf AddText
            End If
        Next
    End Sub
End Class
