Imports System.Windows.Forms

Public Class TextboxWithHint
  Inherits TextBox

  Public Property Hint As String

  ''' <summary>
  ''' The base paints first, then the hint is drawn over the empty box on every repaint.
  ''' </summary>
  Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
    MyBase.WndProc(m)
    ' &HF is WM_PAINT
    If m.Msg = &HF Then
      'If the textbox is empty display the cue text
      If String.IsNullOrEmpty(Me.Text) AndAlso Not String.IsNullOrWhiteSpace(Hint) Then
        Using g = Me.CreateGraphics()
          TextRenderer.DrawText(g, Hint, Font, ClientRectangle, SystemColors.GrayText, Me.BackColor, TextFormatFlags.Default)
        End Using

      End If
    End If
  End Sub
End Class
