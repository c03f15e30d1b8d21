''' <summary>
''' Shows a dialog that edits a non-negative decimal amount. The box starts with the amount in
''' number format. Button1 returns the amount through ReturnValue with DialogResult OK, and Button2
''' closes with Cancel. Pressing Enter in the text box acts as Button1. Button3 shows NewExNumPad1,
''' and whether it is visible decides where HelperButton1 sits.
''' </summary>
Public Class ItuPaymentExtraForm
    Sub New(value As Decimal)

        ' This call is required by the designer.
        InitializeComponent()

        TextBox1.Text = value.ToString("n")
    End Sub

    Public Property ReturnValue As Decimal

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        NewExNumPad1.Visible = True
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim mynumber As Decimal
        ' An empty box skips this error and leaves mynumber at zero, so it is accepted as 0.
        If TextBox1.Text <> String.Empty AndAlso Not Decimal.TryParse(TextBox1.Text, mynumber) Then
            Touch.MessageBox.ShowBox(GroupBox1.Text + My.Resources.ItuPaymentAmountFormStrings.isNotANumber, My.Resources.ItuPaymentAmountFormStrings.IllegalAmount, False)
            TextBox1.SelectAll()
            TextBox1.Select()
            Exit Sub
        End If

        ' Zero is allowed and only negatives are rejected; for example, -5 shows the error and
        ' keeps the dialog open.
        If mynumber >= 0 Then
            ReturnValue = mynumber
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Close()
        Else
            Touch.MessageBox.ShowBox(My.Resources.ItuPaymentAmountFormStrings.TotalMustBeOverZero, My.Resources.ItuPaymentAmountFormStrings.IllegalAmount, False)
            TextBox1.SelectAll()
            TextBox1.Select()
        End If
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Close()
    End Sub

    Private Sub ItuPaymentAmountForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Called directly so HelperButton1 is positioned before the pad's visibility ever changes.
        NewExNumPad1_VisibleChanged(Nothing, Nothing)
        TextBox1.SelectAll()
        TextBox1.Select()
    End Sub

    Private Sub TextBox1_KeyDown(sender As Object, e As KeyEventArgs) Handles TextBox1.KeyDown
        If e.KeyCode = Keys.Enter Then Button1.PerformClick()
    End Sub

    Private Sub NewExNumPad1_VisibleChanged(sender As Object, e As EventArgs) Handles NewExNumPad1.VisibleChanged
        If NewExNumPad1.Visible Then
            HelperButton1.Location = New Point(298, 330)
        Else
            HelperButton1.Location = New Point(229, 123)
        End If
    End Sub
End Class
