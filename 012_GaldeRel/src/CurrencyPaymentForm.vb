' Lets the user settle an order amount in a foreign currency: it shows one button per currency
' and, beside each, the amount converted into that currency and rounded to its smallest
' denomination. The constructor stores the order and amount and then calls MakeCurrencies, which
' needs the designer controls from InitializeComponent. Clicking a currency button reads the
' received amount from the text box and adds it to the order as a cash payment. It then closes the
' form with OK.
Imports PELLANOR
Imports PCKBO

Public Class CurrencyPaymentForm
    Private mOrder As Order

    Private mTot As Decimal
    Private mCurrencies As SmartList(Of Currency)
    Private mLabels As Dictionary(Of Integer, Label)

    Public Sub New(ByVal order As Order, ByVal amount As Decimal)
        MyBase.New()

        Me.InitializeComponent()
        Me.mOrder = order
        Me.mTot = amount
        Me.MakeCurrencies()
    End Sub

    Private Sub CurrencyPaymentForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    Private Sub MakeCurrencies()
        ' The controls are built only on the first call, but the label amounts are refreshed on
        ' every call.
        If Me.mCurrencies Is Nothing Then
            Me.mCurrencies = New SmartList(Of Currency)(True)

            Me.mLabels = New Dictionary(Of Integer, Label)

            Dim i As Integer
            For i = 0 To Me.mCurrencies.Count - 1

                Dim btn As New Button
                btn.Size = New System.Drawing.Size(64, 64)
                btn.Font = My.Settings.ExLargeInputFont
                btn.Tag = Me.mCurrencies(i).ID
                btn.Text = Me.mCurrencies(i).ISO
                btn.ForeColor = SystemColors.ControlText
                btn.Left = 6
                ' Rows are 70 pixels apart, a 64-pixel button plus a 6-pixel gap, and each label
                ' sits to the right of its button.
                btn.Top = 6 + 70 * i
                AddHandler btn.Click, AddressOf Me.CurrencyButton_Click
                Me.Panel1.Controls.Add(btn)

                Dim lbl As New Label
                lbl.Size = New System.Drawing.Size(64, 64)
                lbl.Left = 76
                lbl.Top = 6 + 70 * i
                lbl.ForeColor = SystemColors.ControlText
                lbl.Font = My.Settings.DefaultFont
                lbl.TextAlign = ContentAlignment.MiddleRight
                Me.Panel1.Controls.Add(lbl)
                ' Labels are keyed by currency ID, so Dictionary.Add throws if two currencies
                ' share an ID.
                Me.mLabels.Add(Me.mCurrencies(i).ID, lbl)
            Next
        End If

        Me.UpdateCurrencyAmounts()
    End Sub

    Private Sub UpdateCurrencyAmounts()
        If Me.mLabels IsNot Nothing Then
            For i As Integer = 0 To Me.mCurrencies.Count - 1
                ' A currency with a zero rate or unit keeps a blank label, and the division is
                ' skipped.
                If Me.mCurrencies(i).ExchangeRate <> 0 AndAlso Me.mCurrencies(i).ExchangeUnit <> 0 Then
                    ' The amount is divided by the rate, multiplied by the unit and rounded to a
                    ' whole count of smallest denominations. For example, 100 at rate 7, unit 1
                    ' and denomination 0.5 gives 28.57, which rounds to 29 and shows as 14.50.
                    Me.mLabels(Me.mCurrencies(i).ID).Text = ((Decimal.Round(Me.mTot / Me.mCurrencies(i).ExchangeRate * Me.mCurrencies(i).ExchangeUnit / Me.mCurrencies(i).SmallestDenomination, MidpointRounding.AwayFromZero)) * Me.mCurrencies(i).SmallestDenomination).ToString("n")
                End If
            Next
        End If
    End Sub

    Private Sub CurrencyButton_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        If String.IsNullOrWhiteSpace(Me.TextBox1.Text) Then
            Touch.MessageBox.ShowBox("Du må angi hvor mye valuta du fikk i tekstboksen ", "Du må angi en verdi", False)
            Me.TextBox1.Focus()
            Exit Sub
        End If

        Dim dec As Decimal
        If Decimal.TryParse(Me.TextBox1.Text, dec) = False Then
            Touch.MessageBox.ShowBox("Ikke et gyldig beløp", "Ugyldig verdi", False)
            Me.TextBox1.Focus()
            Exit Sub
        End If

        ' A zero amount adds nothing and leaves the form open without a message.
        If dec <> 0 Then

            ' The button's Tag holds the currency ID set when the button was built.
            Me.mOrder.CashPayments.Add(New CashPayment(-5, Me.mOrder, CInt(sender.Tag), dec))
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        End If

    End Sub


    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        ' Pressing Enter never submits the payment; it only tells the user to pick a currency
        ' button.
        If e.KeyCode = Keys.Enter Then
            Touch.MessageBox.ShowBox("Du må klikke på korrekt valutaknapp for å legge til betalingen", "Ugyldig knapp", False)
        End If
    End Sub

End Class
