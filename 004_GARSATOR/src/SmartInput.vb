''' <summary>
''' Asks the user for one value of a given type (String, Integer, Decimal, Date...). OK is refused
''' while the text is empty or can't be read as that type. The value is in Result.
''' </summary>
Public Class SmartInput
    Inherits Form

    Private WithEvents Label1 As New Label
    Private WithEvents TextBox1 As New TextBox
    Private WithEvents OkButton As New Button
    Private WithEvents CancelBtn As New Button
    Private ErrorProvider1 As New ErrorProvider

    Private mValueType As Type = GetType(String)

    ''' <summary>The value typed, converted to the type given to ShowDialog.</summary>
    Public Property Result As Object

    Public Sub New()
        Me.Text = "Angi verdi"
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = FormStartPosition.CenterParent
        Me.ClientSize = New Size(360, 110)
        Label1.SetBounds(12, 12, 336, 20)
        TextBox1.SetBounds(12, 36, 336, 22)
        OkButton.SetBounds(192, 72, 75, 26)
        OkButton.Text = "OK"
        CancelBtn.SetBounds(273, 72, 75, 26)
        CancelBtn.Text = "Avbryt"
        CancelBtn.DialogResult = DialogResult.Cancel
        Me.Controls.AddRange(New Control() {Label1, TextBox1, OkButton, CancelBtn})
        Me.AcceptButton = OkButton
        Me.CancelButton = CancelBtn
    End Sub

    ''' <summary>
    ''' Shows the dialog with a title, a prompt and a start value. The typed text must convert to
    ''' ValueType.
    ''' </summary>
    Public Overloads Function ShowDialog(ByVal Title As String, ByVal Prompt As String, ByVal DefaultValue As Object, ByVal ValueType As Type) As DialogResult
        Me.Text = Title
        Label1.Text = Prompt
        mValueType = If(ValueType, GetType(String))
        TextBox1.Text = If(DefaultValue Is Nothing, String.Empty, Convert.ToString(DefaultValue))
        Result = Nothing
        Return Me.ShowDialog()
    End Function

    ''' <summary>Converts the text to the wanted type. Nothing when it is empty or can't be read.</summary>
    Public Function TryGetValue(ByVal Text As String, ByRef Value As Object) As Boolean
        Value = Nothing
        If String.IsNullOrWhiteSpace(Text) Then Return False
        Try
            Dim t As Type = If(Nullable.GetUnderlyingType(mValueType), mValueType)
            If t Is GetType(String) Then
                Value = Text
            ElseIf t.IsEnum Then
                Value = [Enum].Parse(t, Text, True)
            Else
                Value = ComponentModel.TypeDescriptor.GetConverter(t).ConvertFromString(Nothing, Globalization.CultureInfo.CurrentCulture, Text.Trim)
            End If
            Return Value IsNot Nothing
        Catch ex As Exception
            Value = Nothing
            Return False
        End Try
    End Function

    Private Sub OkButton_Click(sender As Object, e As EventArgs) Handles OkButton.Click
        Dim v As Object = Nothing
        If TryGetValue(TextBox1.Text, v) Then
            ErrorProvider1.SetError(TextBox1, String.Empty)
            Result = v
            Me.DialogResult = DialogResult.OK
        Else
            ErrorProvider1.SetError(TextBox1, "Ugyldig verdi")
            TextBox1.Focus()
        End If
    End Sub
End Class
