' Collects a payment amount as the sum of two text boxes and returns it through ReturnValue, along
' with the states of two optional check buttons. The constructor fills the first box with the
' suggested amount and shows or hides the check buttons. Button1 validates both boxes and closes
' with OK only when their total is above zero, while Button2 closes with Cancel. Enter in the
' first box moves to the second, and Enter there triggers Button1. Showing NewExNumPad1 moves the
' check buttons and HelperButton1 to fixed positions, and Load applies the matching layout at
' startup.
Imports GARSATOR
Imports PELLANOR
Imports Touch

Public Class ItuPaymentAmountForm
    Sub New(value As Decimal, allowManual As Boolean, allowUnintegrated As Boolean)
        InitializeComponent()
        ' The "n" format adds group separators and two decimals in the current culture, and
        ' Decimal.TryParse in Button1 accepts that form back.
        TextBox1.Text = value.ToString("n")
        CheckBoxButton1.Visible = allowManual
        CheckBoxButton2.Visible = allowUnintegrated
    End Sub
    Public Property ReturnValue As Decimal
    Public Property ReturnManualEntry As Boolean
    Public Property ReturnDoNotUseIntegratedUnit As Boolean

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        NewExNumPad1.Visible = True
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim val1 As Decimal
        ' An empty box skips parsing and leaves its value at zero, so either box may stay blank.
        If (TextBox1.Text <> String.Empty AndAlso Not Decimal.TryParse(TextBox1.Text, val1)) Then
            Touch.MessageBox.ShowBox(GroupBox1.Text + My.Resources.ItuPaymentAmountFormStrings.isNotANumber, My.Resources.ItuPaymentAmountFormStrings.IllegalAmount, False)
            TextBox1.SelectAll()
            TextBox1.Select()
            Exit Sub
        End If
        Dim val2 As Decimal
        If (TextBox2.Text <> String.Empty AndAlso Not Decimal.TryParse(TextBox2.Text, val2)) Then
            Touch.MessageBox.ShowBox(GroupBox2.Text + My.Resources.ItuPaymentAmountFormStrings.isNotANumber, My.Resources.ItuPaymentAmountFormStrings.IllegalAmount, False)
            TextBox2.SelectAll()
            TextBox2.Select()
            Exit Sub
        End If
        ' A box may hold a negative number as long as the total stays positive: 10 and -3 return
        ' 7. Two blank boxes total 0 and are refused.
        If (val1 + val2 > 0) Then
            ReturnValue = val1 + val2
            DialogResult = DialogResult.OK
            ReturnManualEntry = CheckBoxButton1.Checked
            ReturnDoNotUseIntegratedUnit = CheckBoxButton2.Checked
            Close()
            Exit Sub
        End If
        Touch.MessageBox.ShowBox(My.Resources.ItuPaymentAmountFormStrings.TotalMustBeOverZero, My.Resources.ItuPaymentAmountFormStrings.IllegalAmount, False)
        TextBox1.SelectAll()
        TextBox1.Select()

    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        DialogResult = DialogResult.Cancel
        Close()
    End Sub

    Private Sub ItuPaymentAmountForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Called directly so the layout matches NewExNumPad1's initial visibility before the form
        ' is shown.
        NewExNumPad1_VisibleChanged(Nothing, Nothing)
        TextBox1.SelectAll()
        TextBox1.Select()
    End Sub

    Private Sub TextBox1_KeyDown(sender As Object, e As KeyEventArgs) Handles TextBox1.KeyDown
        If e.KeyCode = Keys.Enter Then
            TextBox2.SelectAll()
            TextBox2.Select()
        End If
    End Sub

    Private Sub TextBox2_KeyDown(sender As Object, e As KeyEventArgs) Handles TextBox2.KeyDown
        If e.KeyCode = Keys.Enter Then
            Button1.PerformClick()
        End If
    End Sub

    Private Sub NewExNumPad1_VisibleChanged(sender As Object, e As EventArgs) Handles NewExNumPad1.VisibleChanged
        If NewExNumPad1.Visible Then
            CheckBoxButton1.Location = New Point(274, 190)
            CheckBoxButton2.Location = New Point(274, 260)
            HelperButton1.Location = New Point(298, 330)
        Else
            CheckBoxButton1.Location = New Point(150, 111)
            CheckBoxButton2.Location = New Point(80, 111)
            HelperButton1.Location = New Point(229, 123)
        End If
    End Sub
End Class
