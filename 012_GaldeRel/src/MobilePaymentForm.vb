' Runs one mobile payment or refund through an iMobilePaymentService, created as Vipps when the
' form loads, and reports the outcome through the public fields PaymentApproved, TransactionId and
' PayedAmount. The constructor stores the request and can turn an Order into a Receipt with
' amounts in hundredths. Load starts either a payment or a refund, and the service then drives the
' form through its events: status text, QR or link display, a mobile number prompt and the final
' result. PaymentFinished and setup errors both end in Finished, which closes the form on approval
' or else leaves it open in a red failed state. Service events may arrive off the UI thread, so
' control updates are marshalled with Invoke.
Imports MobilePayment
Imports PCKBO
Public Class MobilePaymentForm
    Private mAmount As Decimal
    Private mDescription As String
    Private mOrder As MobilePayment.Receipt
    Private mRefundId As String
    Private mOnlyQR As Boolean

    Public PaymentApproved As Boolean
    Public TransactionId As String
    Public PayedAmount As Decimal

    Public Sub New(amount As Decimal, Optional refundId As String = "", Optional onlyQR As Boolean = False, Optional Description As String = Nothing, Optional order As Order = Nothing)
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        mAmount = amount
        mRefundId = refundId
        mOnlyQR = onlyQR
        mDescription = Description

        If order IsNot Nothing Then
            mOrder = New MobilePayment.Receipt
            ' Amounts are scaled to hundredths, so an order total of 149.50 becomes 14950.
            mOrder.bottomLine.totalAmount = Decimal.Multiply(order.Amount, 100)
            mOrder.bottomLine.totalTax = Decimal.Multiply(order.VatAmount, 100)
            ' Collects the per-line discounts so the receipt can carry a total discount.
            Dim TotalDiscount = 0
            For Each ol In order.OrderLines
                Dim orderline As New MobilePayment.OrderLine
                orderline.id = ol.ID
                orderline.name = ol.Description
                orderline.totalAmount = Decimal.Multiply(ol.Amount, 100)
                orderline.totalAmountExcludingTax = Decimal.Multiply(ol.NetAmount, 100)
                orderline.totalTaxAmount = Decimal.Multiply(ol.VatAmount, 100)
                orderline.taxPercentage = ol.VatPercentage
                ' For a negative count, the quantity is sent as a positive number and the unit
                ' price is negated instead: Count -2 and Price 10 give quantity "2" and unitPrice
                ' -1000.
                If ol.Count < 0 Then
                    orderline.unitInfo.quantity = (ol.Count * -1).ToString("0.###", Globalization.NumberFormatInfo.InvariantInfo)
                    orderline.unitInfo.unitPrice = Decimal.Multiply(ol.Price, -100)
                Else
                    orderline.unitInfo.quantity = ol.Count.ToString("0.###", Globalization.NumberFormatInfo.InvariantInfo)
                    orderline.unitInfo.unitPrice = Decimal.Multiply(ol.Price, 100)
                End If
                ' The discount is the gap between list value and line amount, in hundredths: Count
                ' 3, Price 10 and Amount 27 give (30 - 27) * 100 = 300.
                orderline.discount = Decimal.Multiply(ol.Count * ol.Price - ol.Amount, 100)
                TotalDiscount += orderline.discount
                mOrder.orderLines.Add(orderline)
            Next
            ' A zero sum counts as False, so totalDiscount is set only when some line had a
            ' discount.
            If TotalDiscount Then
                mOrder.bottomLine.totalDiscount = TotalDiscount
            End If
        End If
    End Sub

    Private WithEvents MobilePaymentService As iMobilePaymentService

    Private Sub MobilePaymentForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' The QR-only flag is true when the caller asked for it, or when no mobile number is
            ' to be asked and a customer display is active. If construction throws, the message is
            ' shown and Finished puts the form in its failed state.
            MobilePaymentService = New Vipps(SetupMobilePayment.GetVippsClientId, SetupMobilePayment.GetVippsClientSecret, SetupMobilePayment.GetVippsSubscriptionKey, SetupMobilePayment.GetVippsMerchantSerialNumber, mOnlyQR OrElse (Not SetupMobilePayment.GetAskMobileNumber AndAlso CustomerDisplay.CustomerDisplayActive), PCKBO.Setup.SharedLicenceNo & "-" & PCKBO.DaysTakingGroup.MachineDtg.ID)
        Catch ex As Exception
            Label3.Text = ex.Message
            Finished()
            Exit Sub
        End Try
        PictureBox1.Image = MobilePaymentService.GetIcon()
        ' An empty refund id means a payment of mAmount. Otherwise only the refund id is passed to
        ' the service, and the amount is just shown in the label.
        If String.IsNullOrEmpty(mRefundId) Then
            Label1.Text = "Beløp " & mAmount.ToString("n")
            If Not MobilePaymentService.StartPayment(mAmount, Nothing, mDescription, mOrder) Then
                ShowStatus("Kunne ikke starte mobilbetaling")
                Finished()
                Exit Sub
            End If
        Else
            Label1.Text = "Tilbakebetale " & mAmount.ToString("n")
            If Not MobilePaymentService.StartRefund(mRefundId) Then
                ShowStatus("Kunne ikke starte mobilbetaling")
                Finished()
                Exit Sub
            End If
        End If
    End Sub

    Private Sub ShowStatus(ByVal Value As String)
        If Label3.InvokeRequired Then
            ' Runs itself again on the UI thread when called from a service event.
            Label3.Invoke(Sub() ShowStatus(Value))
        Else
            Label3.Text = Value
        End If
    End Sub

    Private Sub MobilePaymentService_StatusChanged(sender As Object, e As EventArgs) Handles MobilePaymentService.StatusChanged
        ShowStatus(MobilePaymentService.Status)
    End Sub

    Private Sub MobilePaymentService_PaymentInfoReceived(sender As Object, e As PaymentInfoReceivedEventArgs) Handles MobilePaymentService.PaymentInfoReceived
        If Not String.IsNullOrWhiteSpace(e.QR) Then
            ' The QR text is encoded into an image and shown on the customer display when one is
            ' active, otherwise on this form. Without a QR, a short link is opened with the
            ' system's default handler.
            Dim qr = New PELLANOR.QrCode().Encode(e.QR, 1, 0)
            If CustomerDisplay.CustomerDisplayActive Then
                CustomerDisplay.CurrentCustomerDisplay.ShowQR(qr)
            Else
                ShowQr(qr)
            End If
        ElseIf Not String.IsNullOrWhiteSpace(e.ShortLink) Then
            Process.Start(e.ShortLink)
        End If
    End Sub

    Private Sub ShowQr(qr As Image)
        If Me.InvokeRequired Then
            Me.Invoke(Sub() ShowQr(qr))
        Else
            PictureBox2.Image = qr
            ' Grows the form so PictureBox2 fits with a 12 pixel margin; the height never shrinks.
            Me.ClientSize = New System.Drawing.Size(PictureBox2.Right + 12, Math.Max(PictureBox2.Bottom + 12, Me.ClientSize.Height))
            Me.CenterToParent()
        End If
    End Sub

    Private Sub MobilePaymentService_PaymentFinished(sender As Object, e As PaymentFinishedEventArgs) Handles MobilePaymentService.PaymentFinished
        ShowStatus(e.Message)
        ' Only Approved copies the transaction id and amount. Aborted is labelled "Avbrutt", and
        ' every other result is labelled "Avvist".
        Select Case e.Result
            Case PaymentResult.Approved
                PaymentApproved = True
                TransactionId = e.TransactionId
                PayedAmount = e.Amount
            Case Else
                PaymentApproved = False
                If Me.InvokeRequired Then
                    Me.Invoke(Sub() GroupBox1.Text = If(e.Result = PaymentResult.Aborted, "Avbrutt", "Avvist"))
                Else
                    GroupBox1.Text = If(e.Result = PaymentResult.Aborted, "Avbrutt", "Avvist")
                End If
        End Select
        Finished()
    End Sub

    Private Sub Finished()
        Try
            ' Errors while hiding the QR are ignored, so the form still closes or shows its failed
            ' state.
            If CustomerDisplay.CustomerDisplayActive Then
                CustomerDisplay.CurrentCustomerDisplay.HideQR()
            End If
        Catch ex As Exception
        End Try
        If PaymentApproved Then
            If Me.InvokeRequired Then
                Me.Invoke(Sub() Me.Close())
            Else
                Me.Close()
            End If
        Else
            ' In the failed state, Button2 (close) replaces Button1 (abort) and the group box
            ' turns red.
            If Me.InvokeRequired Then
                Me.Invoke(Sub() GroupBox1.ForeColor = Color.Red)
                Me.Invoke(Sub() Button2.Visible = True)
                Me.Invoke(Sub() Button1.Visible = False)
            Else
                GroupBox1.ForeColor = Color.Red
                Button2.Visible = True
                Button1.Visible = False
            End If
        End If

    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Close()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' The outcome of the abort comes back through PaymentFinished.
        MobilePaymentService.AbortPayment()
    End Sub

    Private Sub MobilePaymentService_PaymentInfoNeeded(sender As Object, e As PaymentInfoNeededEventArgs) Handles MobilePaymentService.PaymentInfoNeeded
        If Me.InvokeRequired Then
            Me.Invoke(Sub() MobilePaymentService_PaymentInfoNeeded(sender, e))
        Else
            ' The prompt's controls are found by the names "Heading" and "Answer". If the dialog
            ' is not confirmed with OK, e.MobileNumber is left as it was.
            Using t As New Touch.NumInput()
                t.Controls("Heading").Text = "Mobilnummer (Blank for QR)"
                t.Text = "Mobilbetaling"
                If t.ShowDialog(Me) = DialogResult.OK Then
                    e.MobileNumber = t.Controls("Answer").Text.Trim()
                End If
            End Using
        End If
    End Sub
End Class
