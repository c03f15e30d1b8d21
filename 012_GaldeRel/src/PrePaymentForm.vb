Imports PCKBO

''' <summary>
''' Forskudd på en ordre: kunden betaler et beløp nå. Forskuddet selges som kontantsalg av
''' forskuddsvaren (Setup.PrePaymentArticleID, med teksten Setup.PrePaymentText) gjennom
''' betalingsbildet, og ordren får en linje med forskuddet trukket fra.
''' </summary>
Public Class PrePaymentForm
    Inherits Form

    ''' <summary>
    ''' The order that receives the deduction line. It is saved here only if it already has an ID.
    ''' </summary>
    Private ReadOnly mOrder As Order
    Private ReadOnly mSetup As Setup
    Private ReadOnly mCashMachine As CashMachine
    Private WithEvents Label1 As New Label
    Private WithEvents TextBox1 As New TextBox
    Private WithEvents Button1 As New Button
    Private WithEvents Button2 As New Button

    Public Sub New(ByVal order As Order, ByVal setup As Setup, ByVal cashMachine As CashMachine)
        mOrder = order
        mSetup = setup
        mCashMachine = cashMachine
        Text = "Forskudd"
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        ShowInTaskbar = False
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New System.Drawing.Size(360, 190)
        Label1.SetBounds(12, 12, 336, 70)
        TextBox1.SetBounds(12, 90, 336, 30)
        ' A large font for the amount field.
        TextBox1.Font = New System.Drawing.Font("Arial", 14)
        TextBox1.TextAlign = HorizontalAlignment.Right
        Button1.SetBounds(12, 135, 160, 45)
        Button1.Text = "Betal forskudd"
        Button2.SetBounds(188, 135, 160, 45)
        Button2.Text = "Avbryt"
        Button2.DialogResult = DialogResult.Cancel
        Controls.AddRange(New Control() {Label1, TextBox1, Button1, Button2})
        AcceptButton = Button1
        CancelButton = Button2
    End Sub

    Private Sub PrePaymentForm_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' An unsaved order has ID 0, so its number is left blank.
        Label1.Text = String.Format("Ordre {0}  {1}" & vbCrLf & "Ordresum: {2:n}" & vbCrLf & vbCrLf & "Forskudd:", If(mOrder.ID > 0, mOrder.ID.ToString, String.Empty), mOrder.Customer.Name, mOrder.Amount)
        ' The full order amount is proposed and selected, so typing replaces it.
        TextBox1.Text = mOrder.Amount.ToString("n")
        TextBox1.SelectAll()
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim amount As Decimal
        ' Parsed with the current culture. Zero, negative or unreadable amounts are refused.
        If Not Decimal.TryParse(TextBox1.Text, amount) OrElse amount <= 0 Then
            Touch.MessageBox.ShowBox("Du må angi et beløp", "Noe er feil...", False)
            Return
        End If
        If mSetup.PrePaymentArticleID <= 0 Then
            Touch.MessageBox.ShowBox("Det er ikke definert en forskuddsvare i setup", "Ikke definert", False)
            Return
        End If
        Dim article As New Article(mSetup.PrePaymentArticleID)
        ' With setup text "Forskudd" and order 512, this gives "Forskudd ordre 512". Without setup
        ' text, the article name is used.
        Dim lineText = If(String.IsNullOrEmpty(mSetup.PrePaymentText), article.Name, mSetup.PrePaymentText) & If(mOrder.ID > 0, " ordre " & mOrder.ID, String.Empty)

        ' Forskuddet som eget kontantsalg
        Dim pp As New Order
        pp.SetUseGrossPrice(True)
        pp.Customer.ID = mOrder.Customer.ID
        pp.Employee.ID = mOrder.Employee.ID
        ' The sale is booked in the current days-taking group of the order's employee.
        pp.DaysTakingGroup.ID = DaysTakingGroup.GetCurrentDtg(mOrder.Employee).ID
        Dim line As New OrderLine(pp)
        line.ArticleNo = article.ArticleNo
        line.Count = 1
        line.Amount = amount
        line.Description = lineText
        pp.OrderLines.Add(line)
        Using frm As New CashOrderPaymentForm(pp, mSetup, mCashMachine)
            ' If payment is cancelled, nothing has been saved yet and the order is untouched.
            If frm.ShowDialog(Me) <> DialogResult.OK Then Return
        End Using
        ' Type and save come only after the payment form returns OK.
        pp.SetOrderType(OrderType.Normal)
        pp.Save()
        If Not String.IsNullOrEmpty(mSetup.CashPrinter) Then
            Try
                ' The receipt is printed from the saved order reloaded by ID. A printing error is
                ' only reported, and the prepayment stays saved.
                Dim pco As New PrintCashOrder With {.Order = New Order(pp.ID)}
                pco.Print(mSetup.CashPrinter, False)
            Catch ex As Exception
                Touch.MessageBox.ShowBox(ex.Message, "Kvitteringen ble ikke skrevet ut", False)
            End Try
        End If

        ' Forskuddet trekkes fra på ordren
        Dim deduction As New OrderLine(mOrder)
        deduction.ArticleNo = article.ArticleNo
        ' Count -1 at the sale line's net price reduces the order total by the prepaid amount. For
        ' 500 paid, the line is -1 × that net price.
        deduction.Count = -1
        deduction.NetPrice = line.NetPrice
        deduction.Description = lineText
        mOrder.OrderLines.Add(deduction)
        ' For an unsaved order, the deduction stays in memory and is saved along with the order
        ' later.
        If mOrder.ID > 0 Then mOrder.Save()
        ' OK tells the caller that the prepayment was paid and deducted.
        DialogResult = DialogResult.OK
        Close()
    End Sub
End Class
