' Shows one employee's open orders in a grid, totals them into bank, cash and other amounts, and
' prints a narrow summary slip. Load builds a SQL where-clause for the employee, keeps it in
' mBaseSql and fills a SmartList; every change to that list recomputes the totals and relabels the
' order-type button. The order-type button cycles a filter on the list, the edit button changes
' one order and refills with the same clause, and printing pages through the list with
' mCurrentOrder as a cursor kept between PrintPage calls. The printed totals are the ones last
' computed by ListChanged.
Imports PELLANOR
Imports PELLANOR.Database
Imports PCKBO
Imports PCKBO.CashPayment
Imports PELLANOR.PCK
Imports GARSATOR

Public Class EmployeeCashSalesOfTodayForm
    ''' <summary>
    ''' Where-clause built in Load and reused by the edit handler so a refill selects the same
    ''' orders.
    ''' </summary>
    Private mBaseSql As String
    Private WithEvents mOrders As SmartList(Of Order)
    Private mEmployee As Employee
    ''' <summary>
    ''' Created on first print and reused; PrintPage reads the logo, company details and printer
    ''' from it, so it must be set before printing starts.
    ''' </summary>
    Private mSetup As Setup
    ''' <summary>
    ''' ShowEditButton decides whether Button2, which opens an order for editing, can be used at
    ''' all.
    ''' </summary>
    Public Sub New(Employee As Employee, ShowEditButton As Boolean)

        ' This call is required by the designer.
        InitializeComponent()
        mEmployee = Employee
        Button2.Visible = ShowEditButton

    End Sub
    Private Sub EmployeeSalesOfTodayForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Date of the latest daystakings row that has a cash specification; when none exists
        ' isnull falls back to 0, which SQL Server treats as its earliest date, so no credit order
        ' is excluded by date.
        Dim LastCashSpec As Date = CDate(ExecuteScalar("select isnull(max(datetime),0) from daystakings where CashSpecificationNo>0"))
        ' Type 1 orders count while their invoice number is empty or points to a daystakings row
        ' with no cash specification, type 2 orders count from the last specification date on, and
        ' type 0 orders always count. The date uses the sortable pattern so the SQL literal parses
        ' the same under any culture.
        mBaseSql = "EmployeeID=" & mEmployee.ID & " and ((OrderType=1 and (InvoiceNo is null or InvoiceNo=0 or InvoiceNo in (select daystakingid from daystakings where cashspecificationno is null or cashspecificationno=0))) or (ordertype=2 and orderdate>='" & LastCashSpec.ToString(System.Globalization.DateTimeFormatInfo.InvariantInfo.SortableDateTimePattern) & "') or ordertype=0)"
        mOrders = New SmartList(Of Order)(mBaseSql)
        ' The expression is a semicolon list, and ListChanged and Button4 split it on ";"; the
        ' grid starts with types 1 and 2 shown and type 0 hidden.
        mOrders.SetFilter(New FilterExpression(FilterOperation.Equal, mOrders.GetItemProperties(Nothing).Find("ordertype", True), "1;2"))

        ' Turning off auto-generation leaves only the columns named below, including the nested
        ' Customer.Name path.
        DataGridView1.AutoGenerateColumns = False
        DataGridView1.DataSource = mOrders

        DataGridViewMaker.GenerateColumns("OrderType,OrderDate,Customer.Name,InvoiceDate,InvoiceTime,Amount,OrderLines", DataGridView1)
    End Sub
    ''' <summary>
    ''' Totals written by ListChanged and read again by PrintPage, so a printout shows the figures
    ''' from the last list change.
    ''' </summary>
    Private mTotal As Decimal
    Private mBank As Decimal
    Private mCash As Decimal
    Private mExtra As Decimal
    Private mIncome As Decimal
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' All totals are reset and rebuilt on each change; without the reset every refill or filter
    ''' change would add onto the old sums.
    ''' </summary>
    Private Sub mOrders_ListChanged(sender As Object, e As System.ComponentModel.ListChangedEventArgs) Handles mOrders.ListChanged
        mTotal = 0
        mIncome = 0
        mBank = 0
        mCash = 0
        mExtra = 0
        ' mTotal takes the amount of every order in the list, while only type 1 orders are split
        ' into payment kinds below.
        For Each Order In mOrders
            mTotal += Order.Amount
            If Order.OrderType = 1 Then
                Dim OrderAmount = Order.Amount
                mIncome += Order.NetIncome
                For Each Payment In Order.CashPayments
                    ' OrderAmount ends as the part of the order not covered by its payments.
                    OrderAmount -= Payment.Amount
                    ' Payment types 0 and up go to bank, -1 and -7 to cash, and every other
                    ' negative type to other.
                    If Payment.CashPaymentType >= 0 Then
                        mBank += Payment.Amount
                    ElseIf Payment.CashPaymentType = -1 OrElse Payment.CashPaymentType = -7 Then
                        mCash += Payment.Amount
                    Else
                        mExtra += Payment.Amount
                    End If
                Next
                ' The uncovered rest is counted as cash unless the order is a refund note.
                ' Example: amount 500 with a bank payment of 300 adds 300 to mBank and 200 to
                ' mCash; amount 500 with a -1 payment of 600 adds 600 then -100, so mCash grows by
                ' 500.
                If OrderAmount <> 0 Then
                    If Order.RefundNote = False Then
                        mCash += OrderAmount
                    End If
                End If
            End If
        Next
        ' Only buckets that are not zero get a line under the total.
        Label1.Text = "Totalt salg: " & mTotal.ToString("n") & vbNewLine
        If mExtra <> 0 Then Label1.Text &= vbNewLine & "Annet: " & mExtra.ToString("n")
        If mBank <> 0 Then Label1.Text &= vbNewLine & "Bank: " & mBank.ToString("n")
        If mCash <> 0 Then Label1.Text &= vbNewLine & "Kontant: " & mCash.ToString("n")
        ' The button caption lists the order-type values in force; values other than 0, 1 and 2
        ' add nothing, and with no usable value the caption reads "(Alle)".
        If mOrders.CurrentFilters.Count > 0 Then
            Dim Filters As New List(Of String)
            For Each Filter As FilterExpression In mOrders.CurrentFilters
                If Filter.PublicProperty.Name = "OrderType" Then
                    For Each val As String In Filter.Expression.Split(";"c)
                        Select Case val.Trim
                            Case "1"
                                Filters.Add("Kontant")
                            Case "2"
                                Filters.Add("Kreditt")
                            Case "0"
                                Filters.Add("Parkert")
                        End Select
                    Next
                End If
            Next
            If Filters.Count > 0 Then
                Button4.Text = "Ordretype" & vbNewLine & "(" & Join(Filters.ToArray, ",") & ")"
            Else
                Button4.Text = "Ordretype" & vbNewLine & "(Alle)"
            End If
        Else
            Button4.Text = "Ordretype" & vbNewLine & "(Alle)"
        End If
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        If DataGridView1.CurrentRow IsNot Nothing Then
            ' The grid is bound to mOrders, so the current row index picks the same order from the
            ' list.
            Using frm As New ChangeOrderInfoForm(mOrders(DataGridView1.CurrentRow.Index).ID)
                If frm.ShowDialog = DialogResult.OK Then
                    ' Only a confirmed dialog reloads the orders, which raises ListChanged and so
                    ' recomputes the totals.
                    mOrders.Fill(mBaseSql)
                End If
            End Using
        End If
    End Sub
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Dim Doc As New Printing.PrintDocument
        If mSetup Is Nothing Then mSetup = New Setup
        ' With no cash printer set, the document keeps the default printer.
        If mSetup.CashPrinter <> String.Empty Then
            Doc.PrinterSettings.PrinterName = mSetup.CashPrinter
        End If
        ' SubFilter is rebuilt on each print; each filter not on OrderType is appended with " og "
        ' for Equal and " eller " for other operations, so the text starts with a connector.
        SubFilter = String.Empty
        If mOrders.CurrentFilters.Count > 0 Then
            Dim Filters As New List(Of String)
            For Each Filter As FilterExpression In mOrders.CurrentFilters
                If Filter.PublicProperty.Name = "OrderType" Then
                    For Each val As String In Filter.Expression.Split(";"c)
                        Select Case val.Trim
                            Case "1"
                                Filters.Add("Kontant")
                            Case "2"
                                Filters.Add("Kreditt")
                            Case "0"
                                Filters.Add("Parkert")
                        End Select
                    Next
                Else
                    If Filter.Operation = FilterOperation.Equal Then
                        SubFilter &= " og " & Filter.ToString
                    Else
                        SubFilter &= " eller " & Filter.ToString
                    End If
                End If
            Next
            If Filters.Count > 0 Then
                ' The document name becomes the printed heading, read back in PrintPage through
                ' sender.
                Doc.DocumentName = Join(Filters.ToArray, ", ") & " salg i dag"
            Else
                Doc.DocumentName = "Salg i dag"
            End If
        Else
            Doc.DocumentName = "Salg i dag"
        End If
        ' The handlers are attached to a new document on every click, so they never pile up on one
        ' document.
        AddHandler Doc.PrintPage, AddressOf PrintDocument_PrintPage
        AddHandler Doc.QueryPageSettings, AddressOf SetPrintableArea
        ' Resetting the cursor makes each printout begin at the first order.
        mCurrentOrder = 0
        Doc.Print()
    End Sub
    ''' <summary>
    ''' Index of the next order to print; it outlives each PrintPage call so a new page resumes
    ''' where the last one stopped.
    ''' </summary>
    Private mCurrentOrder As Integer
    Private SubFilter As String
    ''' <summary>
    ''' Every page redraws the logo, company header and column titles, then prints orders from
    ''' mCurrentOrder; the totals block is drawn only once the list runs out, so it lands on the
    ''' last page.
    ''' </summary>
    Private Sub PrintDocument_PrintPage(sender As Object, e As System.Drawing.Printing.PrintPageEventArgs)
        'Get logo to get a height
        Dim Logo = mSetup.Logo
        Dim Center As New System.Drawing.StringFormat
        Center.Alignment = StringAlignment.Center
        Center.FormatFlags = StringFormatFlags.NoWrap
        Dim Right As New System.Drawing.StringFormat
        Right.Alignment = StringAlignment.Far
        Right.FormatFlags = 0
        'Decide fonts
        Dim myFont As New Font("Arial", 10)
        Dim myFontBold As New Font("Arial", 10, FontStyle.Bold)
        Dim myFontHead As New Font("Arial", 13)
        Dim myFontHeadSpace As New Font("Arial", 15)
        Try
        'Decide left, top, center
        Dim xpos As Integer = 0
        Dim ypos As Integer = 0
        ' Fixed layout width in page units; every line, centred text and the amount column fit
        ' within 0 to 280.
        Dim myWidth As Integer = 280
        Dim myMaxHeight As Single = e.PageSettings.PrintableArea.Height
        'Logo height
        Dim LogoHeightTopPos As Integer = 80
        If Logo IsNot Nothing Then
            Dim LogoHeight As Integer = CInt((LogoHeightTopPos * Logo.Width) / Logo.Height)
            If LogoHeight > 280 Then
                LogoHeight = 260
                LogoHeightTopPos = CInt((LogoHeight * Logo.Height) / Logo.Width)
            End If
            ' Centres the logo in the 280 width; for a width of 260 the left edge is 140 - 130 =
            ' 10.
            Dim LogoLeft As Integer = CInt(((myWidth - xpos) / 2) - (LogoHeight / 2) + xpos)
            'Draw image
            e.Graphics.DrawImage(Logo, New RectangleF(LogoLeft, ypos, LogoHeight, LogoHeightTopPos))
            'Increase y
            ypos += LogoHeightTopPos
        End If
        'Print firmname
        e.Graphics.DrawString(mSetup.Name, myFont, Brushes.Black, New RectangleF(xpos, ypos, myWidth, myFont.Height), Center)
        ypos += myFont.Height
        e.Graphics.DrawString(mSetup.MailingAddress & ", " & mSetup.MailingZip & " " & mSetup.MailingCity, myFont, Brushes.Black, New RectangleF(xpos, ypos, myWidth, myFont.Height), Center)
        ypos += myFont.Height
        e.Graphics.DrawString("Tlf: " & mSetup.Telephone & " Fax: " & mSetup.Telefax, myFont, Brushes.Black, New RectangleF(xpos, ypos, myWidth, myFont.Height), Center)
        ypos += myFont.Height
        e.Graphics.DrawString("Org.nr: " & mSetup.CompanyNo, myFont, Brushes.Black, New RectangleF(xpos, ypos, myWidth, myFont.Height), Center)
        ypos += myFont.Height
        e.Graphics.DrawLine(Pens.Black, xpos, ypos, myWidth, ypos)
        ypos += 1
        e.Graphics.DrawString("Dato: " & Now.ToString("dd.MM.yy kl. HH.mm"), myFont, Brushes.Black, 0, ypos)
        ypos += myFont.Height + 10
        ' The heading rectangle takes its height from the larger 15 point font so the 13 point
        ' text has room.
        e.Graphics.DrawString(sender.DocumentName & " for " & mEmployee.Name, myFontHead, Brushes.Black, New RectangleF(xpos, ypos, myWidth, myFontHeadSpace.Height), Center)
        If String.IsNullOrWhiteSpace(SubFilter) Then
            ypos += myFontHeadSpace.Height + 10
        Else
            ypos += myFontHeadSpace.Height
            e.Graphics.DrawString("Filter: " & SubFilter, myFont, Brushes.Black, 0, ypos)
            ypos += myFont.GetHeight(e.Graphics) + 10
        End If
        e.Graphics.DrawString("Ord.no", myFont, Brushes.Black, 0, ypos)
        e.Graphics.DrawString("Tidspunkt", myFont, Brushes.Black, 50, ypos)
        e.Graphics.DrawString("Beløp", myFont, Brushes.Black, New RectangleF(200, ypos, 80, myFont.GetHeight(e.Graphics)), Right)
        ypos += myFont.Height
        e.Graphics.DrawLine(Pens.Black, xpos, ypos, myWidth, ypos)
        ypos += 5

        'Print orders
        While mCurrentOrder < mOrders.Count
            ' Before each order the page must still fit three regular and three bold lines;
            ' otherwise HasMorePages is set and the next call continues from mCurrentOrder.
            If myFont.GetHeight(e.Graphics) * 3 + myFontBold.GetHeight(e.Graphics) * 3 + ypos > myMaxHeight Then
                e.HasMorePages = True
                Return
            End If
            e.Graphics.DrawString(mOrders(mCurrentOrder).ID, myFont, Brushes.Black, 0, ypos)
            ' Orders without an invoice date print no time.
            If mOrders(mCurrentOrder).InvoiceDate.HasValue Then
                e.Graphics.DrawString(mOrders(mCurrentOrder).InvoiceDate.Value.ToShortDateString & " " & mOrders(mCurrentOrder).InvoiceDate.Value.ToShortTimeString, myFont, Brushes.Black, 50, ypos)
            End If
            ' Amounts are right aligned in the column from 200 to 280, under the "Beløp" title.
            e.Graphics.DrawString(mOrders(mCurrentOrder).Amount.ToString("n"), myFont, Brushes.Black, New RectangleF(200, ypos, 80, myFont.GetHeight(e.Graphics)), Right)
            ypos += myFont.GetHeight(e.Graphics)
            mCurrentOrder += 1
        End While
        e.Graphics.DrawLine(Pens.Black, xpos, ypos, myWidth, ypos)
        ypos += 5
        If mCash <> 0 Then
            e.Graphics.DrawString("Kontanter: " & mCash.ToString("n"), myFontBold, Brushes.Black, 0, ypos)
            ypos += myFontBold.GetHeight(e.Graphics)
        End If
        If mBank <> 0 Then
            e.Graphics.DrawString("Bankkort: " & mBank.ToString("n"), myFontBold, Brushes.Black, 0, ypos)
            ypos += myFontBold.GetHeight(e.Graphics)
        End If

        If mExtra <> 0 Then
            e.Graphics.DrawString("Annet: " & mExtra.ToString("n"), myFont, Brushes.Black, 0, ypos)
            ypos += myFont.GetHeight(e.Graphics)
        End If
        e.Graphics.DrawLine(Pens.Black, xpos, ypos, myWidth, ypos)
        ypos += 2
        e.Graphics.DrawString("Totalt salg: " & mTotal.ToString("n"), myFontBold, Brushes.Black, 0, ypos)
        ypos += myFontBold.GetHeight(e.Graphics)
        Finally
            myFont.Dispose()
            myFontBold.Dispose()
            myFontHead.Dispose()
            myFontHeadSpace.Dispose()
            Center.Dispose()
            Right.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Each click moves the type filter one step: "1;2" to "0" to "1" to "2" to no type filter,
    ''' then back to "1;2". An expression of "2" matches no case, so that filter is removed and none
    ''' replaces it. With several type filters the list resets to "1;2". Filters on other properties
    ''' stay in place.
    ''' </summary>
    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        If mOrders.CurrentFilters.Count > 0 Then
            Dim OrderFilters As New List(Of FilterExpression)
            For Each Filter As FilterExpression In mOrders.CurrentFilters
                If Filter.PublicProperty.Name = "OrderType" Then
                    OrderFilters.Add(Filter)
                End If
            Next
            mOrders.RemoveFilter(OrderFilters.ToArray)
            If OrderFilters.Count = 1 Then
                Select Case OrderFilters(0).Expression
                    Case "1;2"
                        mOrders.SetFilter(New FilterExpression(FilterOperation.Equal, mOrders.GetItemProperties(Nothing).Find("ordertype", True), "0"))
                    Case "0"
                        mOrders.SetFilter(New FilterExpression(FilterOperation.Equal, mOrders.GetItemProperties(Nothing).Find("ordertype", True), "1"))
                    Case "1"
                        mOrders.SetFilter(New FilterExpression(FilterOperation.Equal, mOrders.GetItemProperties(Nothing).Find("ordertype", True), "2"))
                End Select
            Else
                mOrders.SetFilter(New FilterExpression(FilterOperation.Equal, mOrders.GetItemProperties(Nothing).Find("ordertype", True), "1;2"))
            End If
        Else
            mOrders.SetFilter(New FilterExpression(FilterOperation.Equal, mOrders.GetItemProperties(Nothing).Find("ordertype", True), "1;2"))
        End If
    End Sub

    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        ' Acts on the OrderLines column that Load adds to the grid.
        DataGridViewCommands.SplitSubLevel(DataGridView1, "OrderLines")
    End Sub
End Class
