' Modal dialog that collects a card number and a positive amount, returning them through
' ReturnAmount and ReturnCardNo when it closes with OK. The caller passes a name that fills the
' title, group box and label. Enter moves from the amount box to the card box, and Enter in the
' card box runs the confirm handler.
Imports Touch
Public Class GiftCardAmountForm

    Public Sub New(ByVal value As Decimal, ByVal name As String)
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        TextBox1.Text = value.ToString("n")
        ' The designer text must hold a {0} placeholder for the name.
        Me.Text = String.Format(Me.Text, name)
        GroupBox2.Text = name
        Label1.Text = String.Format(Label1.Text, name)
    End Sub

    Public Property ReturnAmount As Decimal

    Public Property ReturnCardNo As String

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        NewExNumPad1.Visible() = True
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim amountdec As Decimal
        ' An empty amount skips parsing and leaves amountdec at 0, so it fails the check below.
        If (TextBox1.Text <> String.Empty AndAlso Not Decimal.TryParse(TextBox1.Text, amountdec)) Then
            Touch.MessageBox.ShowBox("Beløpet er ikke et tall", "Ugyldig beløp", False)
            TextBox1.SelectAll()
            TextBox1.Select()
            Exit Sub
        End If

        If TextBox2.Text = String.Empty Then
            Touch.MessageBox.ShowBox(GroupBox2.Text & " nå fylles ut", "Ugyldig verdi", False)
            TextBox2.SelectAll()
            TextBox2.Select()
            Exit Sub
        End If

        ' Zero and negative amounts keep the dialog open.
        If amountdec > 0 Then
            Me.ReturnAmount = amountdec
            Me.ReturnCardNo = TextBox2.Text.Trim
            Me.DialogResult = DialogResult.OK
            Me.Close()
        Else
            Touch.MessageBox.ShowBox("Beløpet må være større enn 0", "Ugyldig beløp", False)
            TextBox1.SelectAll()
            TextBox1.Select()
        End If
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub ItuPaymentAmountForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        TextBox2.SelectAll()
        TextBox2.Select()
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
End Class
