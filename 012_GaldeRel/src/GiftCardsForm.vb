' Lists gift card balances as of a chosen cut-off time and lets the user act on the cards selected
' in the grid. Button1 runs one SQL query that nets each serial number's sales against its
' redemptions and loads the result into the table bound to the grid. The other handlers read
' serial numbers from that table's default view by grid row index, so a query must be run first
' for them to find anything. Selected cards can be written off against a chosen article, or moved
' onto central cards through a remote service; both build one order whose cash payments use up
' each card's current balance.
Imports PCKBO
Imports PELLANOR
Imports System.Data.SqlClient
Imports GARSATOR
Imports PCKBO.no.galderel
Public Class GiftCardsForm
    ''' <summary>
    ''' Backing store for DataGridView1. It is filled by Button1 and read by row index in Button2,
    ''' Button4 and Button5, so it is shared state across all the grid actions.
    ''' </summary>
    Private mDataTable As New DataTable
    ''' <summary>
    ''' Used only to get GiftCardArticleID when a serial number record has to be created during
    ''' write-off or move.
    ''' </summary>
    Private mSetup As New Setup

    Private Sub GiftCardsForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Sets the cut-off to the last millisecond of today. For example, midnight tomorrow minus
        ' 1 ms gives 23:59:59.999 today. Because the query compares with invoicedate < @datetime,
        ' every transaction dated today is still included.
        DateTimePicker1.Value = Now.Date.AddDays(1).AddMilliseconds(-1)

        ' Columns are defined in the designer and bound by name, so the query's column aliases
        ' (serialnumber, invoicedate, price, Remainder, LastUse) must keep matching them.
        DataGridView1.AutoGenerateColumns = False
        DataGridView1.DataSource = mDataTable

        DataGridViewCommands1.Firmname = Setup.SharedName

        Remainder.Tag = 1
    End Sub

    ''' <summary>
    ''' Reloads the grid with one row per serial number and shows the summed remainder in Label3.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim lConnection As New SqlConnection(Database.CurrentDatabase)
        Dim lCommand As SqlCommand

        lCommand = lConnection.CreateCommand
        ' The same @datetime parameter limits every branch of the query. Purchases, redemptions,
        ' cash payments and deposit payments are all cut off at the picker value.
        lCommand.Parameters.AddWithValue("DateTime", DateTimePicker1.Value)
        ' When checked, cards with a zero remainder are listed too. The other branch is the same
        ' query plus a final filter on Remainder <> 0.
        If CheckBox1.Checked Then
            ' The "buy" part sums per-unit gross amounts (grossamount/[count]) of positive-count
            ' gift card article lines and keeps the earliest invoice date. These lines come from
            ' order types 1 or 3, or type 2 only once an invoice number is set. The "pay" part
            ' unions negative-count gift card lines, cash payments of type -3 linked through
            ' refid, and deposit payments of type -3 keyed by StringRef. It then takes the sum and
            ' the latest date. Missing serial numbers become 0, so unnumbered sales pool into a
            ' single row.
            lCommand.CommandText = "select isnull(buy.serialnumber, pay.serialnumber) as serialnumber, buy.invoicedate, buy.price, isnull(buy.price,0)-isnull(pay.price,0) as Remainder, pay.Invoicedate as LastUse from (select isnull(serialnumber,0) as serialnumber, min(invoicedate) as invoicedate, sum(grossamount/[count]) as price from orderlines inner join orders on orderlines.orderid=orders.orderid left join serialnumbers on orderlines.orderlineid=serialnumbers.outid and serialnumbers.outtype=1 where orderlines.articleid=(select top 1 giftcardarticleid from setup) and count>0 and (ordertype=1 or ordertype=3 or (ordertype=2 and invoiceno>0)) and invoicedate<@datetime group by isnull(serialnumber,0)) as buy full outer join (select serialnumber, max(invoicedate) as invoicedate, sum(price) as price from (select isnull(serialnumber,0) as serialnumber, invoicedate, grossamount/[count] as price from orderlines inner join orders on orderlines.orderid=orders.orderid left join serialnumbers on orderlines.orderlineid=serialnumbers.inid and serialnumbers.intype=2 where orderlines.articleid=(select top 1 giftcardarticleid from setup) and count<0 and (ordertype=1 or ordertype=3 or (ordertype=2 and invoiceno>0)) and invoicedate<@datetime union all select isnull(serialnumber,0) as serialnumber, invoicedate, amount from cashpayments inner join orders on cashpayments.orderid=orders.orderid left join serialnumbers on cashpayments.refid=serialnumbers.serialnumberid where cashpaymenttype=-3 and ordertype=1 and invoicedate<@datetime union all select isnull(StringRef, 0) as serialnumber, depositdate, depositpayments.amount from depositpayments inner join deposits on depositpayments.depositid=deposits.depositid where depositpaymenttype=-3 and depositdate<@datetime) as b group by serialnumber) as pay on pay.serialnumber=buy.serialnumber"
        Else
            ' The full outer join keeps cards that appear only on one side, with the missing
            ' side's price counted as 0. For example, a card sold for 500 and used for 200 and
            ' then 150 gets Remainder 150, with LastUse as the date of the 150 use.
            lCommand.CommandText = "select isnull(buy.serialnumber, pay.serialnumber) as serialnumber, buy.invoicedate, buy.price, isnull(buy.price,0)-isnull(pay.price,0) as Remainder, pay.Invoicedate as LastUse from (select isnull(serialnumber,0) as serialnumber, min(invoicedate) as invoicedate, sum(grossamount/[count]) as price from orderlines inner join orders on orderlines.orderid=orders.orderid left join serialnumbers on orderlines.orderlineid=serialnumbers.outid and serialnumbers.outtype=1 where orderlines.articleid=(select top 1 giftcardarticleid from setup) and count>0 and (ordertype=1 or ordertype=3 or (ordertype=2 and invoiceno>0)) and invoicedate<@datetime group by isnull(serialnumber,0)) as buy full outer join (select serialnumber, max(invoicedate) as invoicedate, sum(price) as price from (select isnull(serialnumber,0) as serialnumber, invoicedate, grossamount/[count] as price from orderlines inner join orders on orderlines.orderid=orders.orderid left join serialnumbers on orderlines.orderlineid=serialnumbers.inid and serialnumbers.intype=2 where orderlines.articleid=(select top 1 giftcardarticleid from setup) and count<0 and (ordertype=1 or ordertype=3 or (ordertype=2 and invoiceno>0)) and invoicedate<@datetime union all select isnull(serialnumber,0) as serialnumber, invoicedate, amount from cashpayments inner join orders on cashpayments.orderid=orders.orderid left join serialnumbers on cashpayments.refid=serialnumbers.serialnumberid where cashpaymenttype=-3 and ordertype=1 and invoicedate<@datetime union all select isnull(StringRef, 0) as serialnumber, depositdate, depositpayments.amount from depositpayments inner join deposits on depositpayments.depositid=deposits.depositid where depositpaymenttype=-3 and depositdate<@datetime) as b group by serialnumber) as pay on pay.serialnumber=buy.serialnumber where isnull(buy.price,0)-isnull(pay.price,0)<>0"
        End If
        Try
            lConnection.Open()
            ' Clearing first prevents rows from the previous run from mixing with the new load.
            ' Because the grid is bound to this table, it refreshes on its own.
            mDataTable.Clear()
            ' CloseConnection ties the connection's lifetime to the reader that Load consumes. The
            ' Finally block still disposes the connection if opening or reading throws.
            mDataTable.Load(lCommand.ExecuteReader(CommandBehavior.CloseConnection))
        Finally
            lConnection.Dispose()
        End Try

        ' Compute returns DBNull when the table has no rows, which is why the zero branch below
        ' exists.
        Dim lValue As Object = mDataTable.Compute("Sum(Remainder)", "")
        If lValue Is DBNull.Value Then
            Label3.Text = (0).ToString("n")
        Else
            Label3.Text = Format(lValue, "n")
        End If

    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Opens the per-card summary dialog for the grid's current row.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        If DataGridView1.CurrentRow Is Nothing Then
            MessageBox.Show("Ingen rad er aktiv. Velg en rad...", "Feil", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        Using lForm As New GiftCardSummaryForm
            ' The grid row index is used directly as the index into the default view, which relies
            ' on the grid showing rows in the view's order.
            lForm.SerialNo = CStr(mDataTable.DefaultView(DataGridView1.CurrentRow.Index)("serialnumber"))
            lForm.ShowDialog()
        End Using
    End Sub

    ''' <summary>
    ''' Writes off the remaining balance of every selected card onto one order, with the income
    ''' booked on an article the user picks.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        If DataGridView1.SelectedRows Is Nothing OrElse DataGridView1.SelectedRows.Count = 0 Then
            MessageBox.Show("Du har ikke valgt noen rader...", "Ikke noe valgt", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        ' The confirmation text says the remaining value becomes a payment on an order and that
        ' the user must then choose the article that takes the income. Answering No does nothing.
        If MessageBox.Show("Denne funksjonen legger valgte gavekorts restverdi inn som betaling på en ordre og så må du velge en vare som du ønsker at inntekten skal havne på." & vbNewLine & "(Når et gavekort utgår må man skatte av beløpet man mottok da det ble solgt, sjekk opp med revisor angående om man skal svare mva av beløpet også)" & vbNewLine & vbNewLine & "Fortsette?", "Fortsette?", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
            Dim lCount As Integer = 0
            Dim lSerialNo As String
            Dim lOrder As New Order
            Dim lSetup As New Setup

            ' The order is raised for the cash customer configured in setup.
            lOrder.Customer.CustomerNo = lSetup.CashCustomer

            Using lForm As New SelectEmployee
                lForm.CancelText = My.Resources.LocalizedStrings.Cancel
                ' Active employees with status 0 are offered first. If there are none, any
                ' employee with status 0 is offered instead.
                lForm.Employees = New SmartList(Of Employee)("Active=1 and isnull(EmploymentStatus,0)=0")
                If lForm.Employees.Count = 0 Then
                    lForm.Employees = New SmartList(Of Employee)("isnull(EmploymentStatus,0)=0")
                End If
                ' A single employee without a password is chosen silently. Otherwise the dialog is
                ' shown, and cancelling it aborts the whole write-off before anything is saved.
                If lForm.Employees.Count = 1 AndAlso lForm.Employees(0).Password = String.Empty Then
                    lOrder.Employee.ID = lForm.Employees(0).ID
                Else
                    lForm.ShowDialog(Me)
                    If lForm.DialogResult = Windows.Forms.DialogResult.OK Then
                        lOrder.Employee.ID = lForm.Employee.ID
                    Else
                        Exit Sub
                    End If
                End If
            End Using

            MessageBox.Show("Du blir nå bedt om å velge en vare som inntekten skal legges på")

            Using lForm As New SmartSearch(Of Article)
                ' Cancelling the article search ends the handler with no order created.
                If lForm.ShowDialog <> Windows.Forms.DialogResult.OK Then Exit Sub

                Dim lNotFoundGifts As New List(Of String)
                Dim lStatus As New Status("Starter nulling")
                For Each lGiftCard As DataGridViewRow In DataGridView1.SelectedRows
                    lCount += 1
                    lSerialNo = CStr(mDataTable.DefaultView(lGiftCard.Index)("serialnumber"))
                    ' The balance is read again for each card instead of taken from the grid, so
                    ' it reflects the current state rather than the picker's cut-off. Only a
                    ' positive balance is written off.
                    Dim lBalance As Decimal = GiftCard.GetBalance(lSerialNo)
                    If lBalance > 0 Then
                        Dim lSerialObject As New SerialNumber
                        ' Looks up the card's serial number record under the gift card article.
                        ' When none exists, a new record is created and accepted so the payment
                        ' can refer to it.
                        If Not lSerialObject.Fetch("ArticleID=" & Setup.SharedGiftCardArticleId & " and SerialNumber='" & Replace(lSerialNo, "'", "''") & "'") Then
                            lSerialObject.SerialNumber = lSerialNo
                            lSerialObject.Article.ID = mSetup.GiftCardArticleID
                            lSerialObject.InType = 4 'gavekortnulling
                            lSerialObject.AcceptChanges()
                        End If
                        ' Payment type -3 is the same cash payment type the listing query counts
                        ' as a redemption. Once the order is saved, this card's remainder
                        ' therefore drops by the balance.
                        lOrder.CashPayments.Add(New CashPayment(-3, lBalance, lOrder, lSerialObject))
                    Else
                        ' Cards with zero or negative balance are skipped and reported at the end
                        ' instead of stopping the loop.
                        lNotFoundGifts.Add("Sjekk gavekort " & lSerialNo & ". Saldoen var " & lBalance & "...")
                    End If
                    lStatus.DisplayText(String.Format("Nuller {0} ({1}/{2})", lSerialNo, lCount, DataGridView1.SelectedRows.Count))
                Next

                ' With no positive balances there is nothing to book. The collected notes are
                ' shown and no order is made.
                If lOrder.CashPayments.Count = 0 Then
                    lStatus.Unload()
                    MessageBox.Show("Ingen gavekort ble nullet:" & vbNewLine & Join(lNotFoundGifts.ToArray, vbNewLine), "Meldinger", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Sub
                End If
                ' The payments are totalled so the single order line can match them. For example,
                ' cards with 150 and 80 left give payments of 230 and a line amount of 230.
                Dim lAmount As Decimal = 0
                For Each lPayment In lOrder.CashPayments
                    lAmount += lPayment.Amount
                Next
                ' The line is added for one unit of the chosen article, and its amount is then
                ' overwritten with the total. The order is saved without changing its type, which
                ' the message calls parked.
                lOrder.AddOrderLine(lForm.SelectedItem.ArticleNo, 1, lOrder.Employee.ID, 0)
                lOrder.OrderLines(0).Amount = lAmount
                lStatus.Unload()
                If lOrder.IsValid Then
                    lOrder.Save()
                    If lNotFoundGifts.Count > 0 Then
                        MessageBox.Show("Nulling ferdig, ordren er parkert som ordrenr. " & lOrder.ID & ", men sjekk disse meldingene:" & vbNewLine & Join(lNotFoundGifts.ToArray, vbNewLine), "Meldinger", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Else
                        MessageBox.Show("Nulling ferdig, ordren er parkert som ordrenr. " & lOrder.ID)
                    End If
                Else
                    MessageBox.Show("Kunne ikke lagre ordre for nulling av gavekort!" & vbNewLine & "(" & lOrder.Error & ")", "Kunne ikke lagre", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Moves the balances of the selected local cards onto newly sold central cards. It first
    ''' records an order locally, then registers each sale with the remote service, and rolls
    ''' everything back if any step fails.
    ''' </summary>
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        If DataGridView1.SelectedRows Is Nothing OrElse DataGridView1.SelectedRows.Count = 0 Then
            MessageBox.Show("Du har ikke valgt noen rader...", "Ikke noe valgt", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        If MessageBox.Show("Denne funksjonen legger valgte gavekorts restverdi inn som betaling på en ordre og så selges det et sentralt gavekort." & vbNewLine & vbNewLine & "Fortsette?", "Fortsette?", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
            ' Client for the remote central gift card service. Sale and CancelSale return objects
            ' whose Result is 0 on success.
            Dim lGaldeRelGiftCard As New PCKBO.no.galderel.GaldeRelGiftCard.GaldeRelGiftCard
            ' Maps each new order line to the local serial number it replaces. The sale loop uses
            ' this to look up the serial for each line.
            Dim lSerialNos As New Dictionary(Of OrderLine, String)
            Dim lCount As Integer = 0
            Dim lSerialNo As String
            Dim lOrder As New Order
            Dim lSetup As New Setup

            lOrder.Customer.CustomerNo = lSetup.CashCustomer

            Using lForm As New SelectEmployee
                lForm.CancelText = My.Resources.LocalizedStrings.Cancel
                lForm.Employees = New SmartList(Of Employee)("Active=1 and isnull(EmploymentStatus,0)=0")
                If lForm.Employees.Count = 0 Then
                    lForm.Employees = New SmartList(Of Employee)("isnull(EmploymentStatus,0)=0")
                End If
                If lForm.Employees.Count = 1 AndAlso lForm.Employees(0).Password = String.Empty Then
                    lOrder.Employee.ID = lForm.Employees(0).ID
                Else
                    lForm.ShowDialog(Me)
                    If lForm.DialogResult = Windows.Forms.DialogResult.OK Then
                        lOrder.Employee.ID = lForm.Employee.ID
                    Else
                        Exit Sub
                    End If
                End If
            End Using

            Dim lNotFoundGifts As New List(Of String)
            Dim lStatus As New Status("Starter nulling")
            ' Central cards are sold as the article identified by this setup value.
            Dim lCentralGiftCardArticle As New Article(Setup.SharedCentralizedGiftCardId)
            For Each lGiftCard As DataGridViewRow In DataGridView1.SelectedRows
                lCount += 1
                lSerialNo = CStr(mDataTable.DefaultView(lGiftCard.Index)("serialnumber"))
                Dim lBalance As Decimal = GiftCard.GetBalance(lSerialNo)
                If lBalance > 0 Then
                    Dim lSerialObject As New SerialNumber
                    If Not lSerialObject.Fetch("ArticleID=" & Setup.SharedGiftCardArticleId & " and SerialNumber='" & Replace(lSerialNo, "'", "''") & "'") Then
                        lSerialObject.SerialNumber = lSerialNo
                        lSerialObject.Article.ID = mSetup.GiftCardArticleID
                        lSerialObject.InType = 4 'gavekortnulling
                        lSerialObject.AcceptChanges()
                    End If
                    lOrder.CashPayments.Add(New CashPayment(-3, lBalance, lOrder, lSerialObject))

                    ' One central card line is created per card with a positive balance, priced at
                    ' that balance. It is matched by a type -3 payment of the same amount, so the
                    ' order nets to zero.
                    Dim lOrderLine As New OrderLine(lOrder)
                    lOrderLine.ArticleNo = lCentralGiftCardArticle.ArticleNo
                    lOrderLine.Count = 1
                    lOrderLine.Amount = lBalance
                    ' A serial number slot exists only if the new line created one. When it does,
                    ' it is stamped with the old card's serial.
                    If lOrderLine.SerialNumbers.Count > 0 Then
                        lOrderLine.SerialNumbers(0).SerialNumber = lSerialNo
                    End If
                    lOrder.OrderLines.Add(lOrderLine)
                    lSerialNos.Add(lOrderLine, lSerialObject.SerialNumber)
                Else
                    lNotFoundGifts.Add("Sjekk gavekort " & lSerialNo & ". Saldoen var " & lBalance & "...")
                End If
                lStatus.DisplayText(String.Format("Flytter {0} ({1}/{2})", lSerialNo, lCount, DataGridView1.SelectedRows.Count))
            Next
            lStatus.Unload()
            ' The first save is needed because the external references below are stored against
            ' lOrderLine.ID.
            If lOrder.IsValid Then
                lOrder.Save()
                Dim lSuccessfullOrderLineSales As Dictionary(Of OrderLine, List(Of PCKBO.no.galderel.GaldeRelGiftCard.GiftCardSale)) = Nothing
                For Each lOrderLine In lOrder.OrderLines
                    Dim lNewGiftCard = lGaldeRelGiftCard.Sale(CInt(Setup.SharedLicenceNo), lSerialNos(lOrderLine), lOrderLine.Amount, My.Computer.Name & "\" & My.User.Name, Encrypting.Encrypt(My.Computer.Name & "\" & My.User.Name, "ENCRYPTION_KEY"))
                    ' On any failed sale, every earlier successful sale in this run is cancelled
                    ' remotely and its external reference deleted. The order is then deleted and a
                    ' WarningException is thrown. That exception leaves the handler, so no further
                    ' lines are processed.
                    If lNewGiftCard.Result <> 0 Then
                        Dim lCancelSalesFailures As List(Of String) = New List(Of String)
                        If Not lSuccessfullOrderLineSales Is Nothing Then
                            For Each lSalesForOrderLine In lSuccessfullOrderLineSales
                                For Each lSale In lSalesForOrderLine.Value
                                    Dim lCancelSale = lGaldeRelGiftCard.CancelSale(CInt(Setup.SharedLicenceNo), lSale.GiftCardId, My.Computer.Name & "\" & My.User.Name, Encrypting.Encrypt(My.Computer.Name & "\" & My.User.Name, "ENCRYPTION_KEY"))
                                    If lCancelSale.Result <> 0 Then
                                        lCancelSalesFailures.Add(lSale.GiftCardNo)
                                    End If
                                    ExternalReferences.DeleteReference(ReferenceType.GiftCard, lSale.GiftCardNo)
                                Next
                            Next
                        End If
                        lOrder.Delete()
                        If lCancelSalesFailures.Count > 0 Then
                            ' Cards whose cancellation also failed are listed, because they remain
                            ' active on the server with no local order behind them.
                            Throw New ComponentModel.WarningException("Flytting av gavekort til server stoppet midt i operasjonen og disse kunne ikke fjernes igjen! " & vbNewLine & Join(lCancelSalesFailures.ToArray, vbNewLine))
                        Else
                            Throw New ComponentModel.WarningException("Noe fikk feil ved aktivering av sentralt gavekort. (" & lNewGiftCard.ErrorMessage & ")")
                        End If
                    Else
                        ' The dictionary is created lazily, so Nothing means no sale has succeeded
                        ' yet, and the rollback loops check for that.
                        If lSuccessfullOrderLineSales Is Nothing Then
                            lSuccessfullOrderLineSales = New Dictionary(Of OrderLine, List(Of PCKBO.no.galderel.GaldeRelGiftCard.GiftCardSale))
                            lSuccessfullOrderLineSales.Add(lOrderLine, New List(Of PCKBO.no.galderel.GaldeRelGiftCard.GiftCardSale))
                        Else
                            If Not lSuccessfullOrderLineSales.ContainsKey(lOrderLine) Then
                                lSuccessfullOrderLineSales.Add(lOrderLine, New List(Of PCKBO.no.galderel.GaldeRelGiftCard.GiftCardSale))
                            End If
                        End If
                        lSuccessfullOrderLineSales(lOrderLine).Add(lNewGiftCard)
                        ' Links the new central card number to the order line that sold it.
                        ' Rollback removes this link again by card number.
                        ExternalReferences.AddReference(ReferenceType.GiftCard, lNewGiftCard.GiftCardNo, lOrderLine.ID)
                    End If
                Next
                ' After all sales succeed, the order is turned into an invoice with invoice number
                ' -1 and the current time, and saved again.
                lOrder.SetOrderType(OrderType.Invoice)
                lOrder.SetInvoiceNo(-1)
                lOrder.InvoiceDate = Now
                If lOrder.IsValid Then
                    lOrder.Save()
                Else
                    ' A failed second validation triggers the same rollback as a failed sale:
                    ' cancel the remote sales, drop the references, delete the order and throw.
                    Dim lCancelSalesFailures As List(Of String) = New List(Of String)
                    If Not lSuccessfullOrderLineSales Is Nothing Then
                        For Each lSalesForOrderLine In lSuccessfullOrderLineSales
                            For Each lSale In lSalesForOrderLine.Value
                                Dim lCancelSale = lGaldeRelGiftCard.CancelSale(CInt(Setup.SharedLicenceNo), lSale.GiftCardId, My.Computer.Name & "\" & My.User.Name, Encrypting.Encrypt(My.Computer.Name & "\" & My.User.Name, "ENCRYPTION_KEY"))
                                If lCancelSale.Result <> 0 Then
                                    lCancelSalesFailures.Add(lSale.GiftCardNo)
                                End If
                                ExternalReferences.DeleteReference(ReferenceType.GiftCard, lSale.GiftCardNo)
                            Next
                        Next
                    End If
                    lOrder.Delete()
                    If lCancelSalesFailures.Count > 0 Then
                        Throw New ComponentModel.WarningException("Noe fikk feil ved lagring av ordren. (" & lOrder.Error & ")" & vbNewLine & "Disse gavekortene feilet ved fjerning fra server:" & vbNewLine & Join(lCancelSalesFailures.ToArray, vbNewLine))
                    Else
                        Throw New ComponentModel.WarningException("Noe fikk feil ved lagring av ordren. (" & lOrder.Error & ")")
                    End If
                End If
                ' Non-positive balances skipped in the loop are reported only once everything has
                ' succeeded.
                If lNotFoundGifts.Count > 0 Then
                    MessageBox.Show("Flytting ferdig, ordrenr. " & lOrder.ID & ", men sjekk disse meldingene:" & vbNewLine & Join(lNotFoundGifts.ToArray, vbNewLine), "Meldinger", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Else
                    MessageBox.Show("Flytting ferdig, ordrenr. " & lOrder.ID)
                End If
            Else
                MessageBox.Show("Kunne ikke lagre ordre for flytting av gavekort!" & vbNewLine & "(" & lOrder.Error & ")", "Kunne ikke lagre", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Prints the grid as it currently appears, after the user confirms a printer. Print errors are
    ''' shown to the user instead of being thrown.
    ''' </summary>
    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click
        Dim lDocument As New PrintDataGridView

        Using lPrintDialog As New PrintDialog()
            lPrintDialog.UseEXDialog = True
            ' The dialog is bound to the document before it is shown, so the chosen printer
            ' settings apply to that document.
            lPrintDialog.Document = lDocument.PrintDocument
            If lPrintDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
                lDocument.PrintDocument.DocumentName = "Gavekortliste"
                lDocument.FirmName = Setup.SharedName
                lDocument.DataGridView = CType(DataGridView1, DataGridView)
                Try
                    lDocument.Print()
                Catch ex As Exception
                    MessageBox.Show(ex.Message, "Feilmelding", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Shows page setup for a new print document, then sends the grid through the document's Mail
    ''' method. Errors are shown in a message box.
    ''' </summary>
    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click
        Dim lDocument As New PrintDataGridView

        Using lPageSetupDialog As New PageSetupDialog
            lPageSetupDialog.Document = lDocument.PrintDocument
            If lPageSetupDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
                lDocument.PrintDocument.DocumentName = "Gavekortliste"
                lDocument.FirmName = Setup.SharedName
                lDocument.DataGridView = CType(DataGridView1, DataGridView)
                Try
                    lDocument.Mail("")
                Catch ex As Exception
                    MessageBox.Show(ex.Message, "Feilmelding", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Runs once the form is visible, so a message box can appear and the form can close itself
    ''' right away.
    ''' </summary>
    Private Sub GiftCardsForm_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        ' Central cards are configured. If a local gift card article also exists, the user is told
        ' to convert local cards and the move button is shown. This is the only place that makes
        ' it visible.
        If Setup.SharedCentralizedGiftCardId > 0 Then
            If Setup.SharedGiftCardArticleId > 0 Then
                MessageBox.Show("NB! Det kjøres med sentrale gavekort. Dersom det er noen lokale gavekort her, burde de konverteres til sentrale gavekort...", "Informasjon", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Button5.Visible = True
            Else
                ' With only central cards configured, local balances are not used, so the form
                ' explains this and closes.
                MessageBox.Show("Systemet er satt opp til å kun kjøre med sentrale gavekort." & vbNewLine & "Status for disse kan sjekkes på nettet på www.giftcards.example/gavekort." & vbNewLine & vbNewLine & "Vinduet lukkes...", "Ikke i bruk", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Me.Close()
            End If
        End If
    End Sub
End Class
