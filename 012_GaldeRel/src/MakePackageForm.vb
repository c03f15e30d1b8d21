' Builds a package from scanned or searched articles and adds it to an order at a fixed total
' price. Text typed or scanned into TextBox2 is split into commands, each command is decoded into
' one or more order lines, and those lines are collected in the grid-bound staging list
' mOrderLines rather than in the order. Confirming checks the total count and price, rescales
' every line amount so the lines sum to the package price, and only then copies the lines into the
' order. Each staged line has its request events wired to the order, so article, price, cost and
' count lookups behave as they do on the order itself.
Imports PCKBO
Imports PELLANOR
Imports Touch

Public Class MakePackageForm

    ''' <summary>
    ''' Receives the finished lines on confirm and supplies the default employee and location and
    ''' the handlers for each line's request events.
    ''' </summary>
    Private mOrder As Order
    ''' <summary>
    ''' Read only for DoNotMergeOrderLines, which decides whether a repeated article adds to an
    ''' existing line's count.
    ''' </summary>
    Private mSetup As Setup
    ''' <summary>
    ''' Required total of line counts, not number of rows; zero or less turns the check off.
    ''' </summary>
    Private mNoOfLines As Integer
    ''' <summary>
    ''' Staging list shown in the grid; nothing reaches mOrder until Button1 succeeds.
    ''' </summary>
    Private mOrderLines As SmartList(Of OrderLine)

    Sub New(ByVal order As Order, ByVal Name As String, ByVal Price As Decimal, ByVal NoOfLines As Integer, Setup As PCKBO.Setup)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        mOrder = order
        TextBox1.Text = Price.ToString("0.00")
        mNoOfLines = NoOfLines
        Label1.Text = Name
        mSetup = Setup
        mOrderLines = New SmartList(Of OrderLine)(mOrder, False)
        AddHandler mOrderLines.NewAdded, AddressOf NewOrderLineAdded
        AddHandler mOrderLines.ListChanged, AddressOf FocusChangedOrderLine
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' Closes without copying any staged line into mOrder.OrderLines.
        Me.Close()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Sums Count over all lines, so with mNoOfLines = 3 either three lines of 1 or one line of
        ' 2 plus one of 1 pass.
        If mNoOfLines > 0 Then
            Dim LineCount As Decimal
            For Each Line As OrderLine In mOrderLines
                LineCount += Line.Count
            Next
            If LineCount <> mNoOfLines Then
                MessageBox.ShowBox("Pakken må inneholde " & mNoOfLines & " varelinjer", "Kan ikke legge til", False)
                TextBox2.Select()
                Exit Sub
            End If
        End If
        Dim PackagePrice As Decimal
        ' A price that does not parse or is zero is refused, so the rescale below can never force
        ' every line to zero.
        If Decimal.TryParse(TextBox1.Text, PackagePrice) = False OrElse PackagePrice = 0 Then
            MessageBox.ShowBox("Pakkeprisen er ikke gyldig", "Kan ikke legge til", False)
            TextBox2.Select()
            Exit Sub
        End If

        If mOrderLines.IsValid Then
            Dim AmountSum As Decimal
            For Each Line As OrderLine In mOrderLines
                AmountSum += Line.Amount
            Next
            ' Guards the division below; an empty list skips it because both rescale loops then
            ' run zero times.
            If AmountSum = 0 AndAlso mOrderLines.Count > 0 Then
                MessageBox.ShowBox("Summen av varelinjene kan ikke være 0", "Kan ikke legge til", False)
                TextBox2.Select()
                Exit Sub
            End If
            ' Scales each amount by PackagePrice / AmountSum, so amounts 60 and 40 with a package
            ' price of 150 become 90 and 60 and still add up to the package price.
            For Each Line As OrderLine In mOrderLines
                Line.Amount = Line.Amount * (PackagePrice / AmountSum)
            Next
            ' Lines are copied only after every one has been rescaled, so the order never holds a
            ' partly adjusted package.
            For Each Line As OrderLine In mOrderLines
                mOrder.OrderLines.Add(Line)
            Next
            Me.Close()
        Else
            MessageBox.ShowBox("Det er feil på noen av linjene", "Kan ikke legge til", False)
        End If
    End Sub

    Private Sub FocusChangedOrderLine(ByVal sender As Object, ByVal e As System.ComponentModel.ListChangedEventArgs)
        ' Moves the grid's current row to the line just added or changed, so the selection follows
        ' scans; when the grid itself has focus the user's own navigation is left alone.
        If Me.ActiveControl IsNot DataGridViewRemap1 Then
            If (e.ListChangedType = System.ComponentModel.ListChangedType.ItemAdded Or e.ListChangedType = System.ComponentModel.ListChangedType.ItemChanged) AndAlso e.NewIndex >= 0 Then
                Dim CurrencyMngr As BindingManagerBase = Me.DataBindings.BindableComponent.BindingContext(mOrderLines)
                If CurrencyMngr.Position <> e.NewIndex Then
                    CurrencyMngr.Position = e.NewIndex
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Wires lines that enter the list through its NewAdded event, such as rows created in the
    ''' grid, to the same order handlers AddOrderLine wires by hand.
    ''' </summary>
    Protected Sub NewOrderLineAdded(ByVal sender As Object, ByVal e As Object)
        Dim ol As OrderLine = DirectCast(e, OrderLine)

        AddHandler ol.SerialNumbersWanted, AddressOf mOrder.OnSerialNumbersWanted
        AddHandler ol.ChooseArticle, AddressOf mOrder.onChooseArticle
        AddHandler ol.CostWanted, AddressOf mOrder.OnCostWanted
        AddHandler ol.PriceWanted, AddressOf mOrder.onPriceWanted
        AddHandler ol.ChooseSizeColor, AddressOf mOrder.OnChooseSizeColor
        AddHandler ol.CountWanted, AddressOf mOrder.onCountWanted
        AddHandler ol.CreateArticleNotFound, AddressOf mOrder.onCreateArticleNotFound
    End Sub

    Private Sub InputLinje()
        ' One input may hold several commands separated by ";;", run in order; the box is cleared
        ' afterwards even if a command failed.
        Dim Strings() As String = Split(TextBox2.Text, ";;")
        For Each Command As String In Strings
            ExecuteCommand(Command)
        Next
        TextBox2.Clear()
    End Sub

    ''' <summary>
    ''' Size/color id handed to SetSizeColor; it is form-wide, so it holds the value from the most
    ''' recent AddOrderLine call that gave a non-zero id.
    ''' </summary>
    Private mSizeColorToSet As Integer

    ''' <summary>
    ''' Answers a line's ChooseSizeColor request with the stored id instead of asking the order.
    ''' </summary>
    Public Sub SetSizeColor(ByVal sender As Object, ByVal e As PCKBO.ChooseSizeColorEventArgs)
        e.SizeColorID = mSizeColorToSet
    End Sub

    ''' <summary>
    ''' The shorter overloads fill in count 1, the order's employee, no net price, and 0 for
    ''' size/color and location, which the full overload treats as "not given".
    ''' </summary>
    Public Sub AddOrderLine(ByVal ArticleNo As String)
        AddOrderLine(ArticleNo, 1)
    End Sub
    Public Sub AddOrderLine(ByVal ArticleNo As String, ByVal Count As Decimal)
        AddOrderLine(ArticleNo, Count, mOrder.Employee.ID, Nothing, 0, 0)
    End Sub
    Public Sub AddOrderLine(ByVal ArticleNo As String, ByVal Count As Decimal, EmployeeID As Integer)
        AddOrderLine(ArticleNo, Count, EmployeeID, Nothing, 0, 0)
    End Sub
    Public Sub AddOrderLine(ByVal ArticleNo As String, ByVal Count As Decimal, EmployeeID As Integer, NetPrice As Decimal?)
        AddOrderLine(ArticleNo, Count, EmployeeID, NetPrice, 0, 0)
    End Sub

    Public Sub AddOrderLine(ByVal ArticleNo As String, ByVal Count As Decimal, EmployeeID As Integer, NetPrice As Decimal?, SizeColorId As Integer, LocationId As Integer)
        ' Wires the new line to the order's handlers before ArticleNo is set, so any request
        ' raised while the article is applied is answered.
        Dim OrderLine As PCKBO.OrderLine = New PCKBO.OrderLine(mOrder)
        AddHandler OrderLine.PriceWanted, AddressOf mOrder.onPriceWanted
        AddHandler OrderLine.CostWanted, AddressOf mOrder.OnCostWanted
        AddHandler OrderLine.ChooseArticle, AddressOf mOrder.onChooseArticle
        AddHandler OrderLine.SerialNumbersWanted, AddressOf mOrder.OnSerialNumbersWanted
        AddHandler OrderLine.CountWanted, AddressOf mOrder.onCountWanted
        AddHandler OrderLine.CreateArticleNotFound, AddressOf mOrder.onCreateArticleNotFound
        ' A known size/color id replaces the order's chooser with SetSizeColor so no choice is
        ' asked for.
        If SizeColorId <> 0 Then
            mSizeColorToSet = SizeColorId
            AddHandler OrderLine.ChooseSizeColor, AddressOf SetSizeColor
        Else
            AddHandler OrderLine.ChooseSizeColor, AddressOf mOrder.OnChooseSizeColor
        End If
        If NetPrice IsNot Nothing Then OrderLine.NetPrice = NetPrice
        Try
            OrderLine.ArticleNo = ArticleNo 'Must be after the NetPrice
        Catch ex As Exception
            ' A CancelException from setting the article drops the line silently; any other
            ' exception goes to the caller, where ExecuteCommand shows it.
            If TypeOf (ex) Is CancelException Then
                Exit Sub
            Else
                Throw
            End If
        End Try
        If EmployeeID <> mOrder.Employee.ID Then
            OrderLine.Employee.ID = EmployeeID
        End If
        If LocationId <> 0 Then
            OrderLine.Location.ID = LocationId
        End If
        ' Only a line still at count 0 after the article was applied gets the requested Count; a
        ' line that already has a count keeps it and is added as is, ignoring Count.
        If OrderLine.Count = 0 Then
            If mSetup.DoNotMergeOrderLines = False Then
                ' Merging is tried only for positive counts, so a -1 line from a deposit label
                ' always stays a separate row.
                If Count > 0 Then
                    For Each OldOrderLine As PCKBO.OrderLine In mOrderLines
                        If OldOrderLine.EqualsOrderline(OrderLine) Then
                            ' An equal existing line absorbs the count and the new line is
                            ' discarded, e.g. scanning the same article twice gives one row with
                            ' count 2.
                            OldOrderLine.Count += Count
                            OrderLine = Nothing
                            Exit Sub
                        End If
                    Next
                End If
            End If
            ' Added before Count is set, so the list's change events also see the count change on
            ' a line it already holds.
            mOrderLines.Add(OrderLine)
            OrderLine.Count = Count
        Else
            mOrderLines.Add(OrderLine)
        End If
    End Sub

    Private Sub ExecuteCommand(ByVal Command As String)
        ' "count*article" form, e.g. "3*1234" adds article 1234 with count 3; the text before the
        ' star must be numeric and the text after it non-empty.
        If SetupUI.GetDisableCountTimesArticleNo() = False AndAlso InStr(Command, "*") > 0 Then
            Dim c As String = Microsoft.VisualBasic.Left(Command, InStr(Command, "*") - 1)
            Dim a As String = Mid(Command, InStr(Command, "*") + 1)
            If IsNumeric(c) And a <> "" Then
                Try
                    AddOrderLine(a, c)
                Catch ex As Exception
                    MessageBox.ShowBox(Err.Description, "Feilmelding!", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1, True)
                End Try
            Else
                MessageBox.ShowBox("Feil! Bruk: Antall * Varenr", "Feil...", False)
            End If
        Else
            If Command <> "" Then
                Try
                    'IF GTIN13, then remove price and/or count
                    If IsGTIN13(Command) AndAlso Command.Substring(0, 2) >= "20" AndAlso Command.Substring(0, 2) <= "25" AndAlso (New Article(Command)).ID = 0 Then
                        ' Characters 2 to 7 give the article number and characters 8 to 11 a
                        ' four-digit value whose scale depends on the first two digits.
                        Dim ArticleNoFoundInGTIN As String = Command.Substring(2, 6)
                        Dim Value As Integer
                        If Integer.TryParse(Command.Substring(8, 4), Value) = True Then
                            Select Case Command.Substring(0, 2)
                                ' Value is an amount in hundredths: 1500 means 15.00, and with a
                                ' sales price of 10 the line gets count 1.5 and amount 15; without
                                ' a sales price it becomes one unit at that price.
                                Case 20
                                    Dim OrderLine As New OrderLine(mOrder)
                                    OrderLine.ArticleNo = ArticleNoFoundInGTIN
                                    If OrderLine.Article.SalesPrice <> 0 Then
                                        OrderLine.Count = Value / 100 / OrderLine.Article.SalesPrice
                                        OrderLine.Amount = Value / 100
                                    Else
                                        OrderLine.Price = Value / 100
                                        OrderLine.Count = 1
                                    End If
                                    mOrderLines.Add(OrderLine)
                                ' As prefix 20, but the value is in tenths, so 1500 means 150.0.
                                Case 21
                                    Dim OrderLine As New OrderLine(mOrder)
                                    OrderLine.ArticleNo = ArticleNoFoundInGTIN
                                    If OrderLine.Article.SalesPrice <> 0 Then
                                        OrderLine.Count = (Value / 10) / OrderLine.Article.SalesPrice
                                        OrderLine.Amount = Value / 10
                                    Else
                                        OrderLine.Price = Value / 10
                                        OrderLine.Count = 1
                                    End If
                                    mOrderLines.Add(OrderLine)
                                ' As prefix 20, but the value is used unscaled.
                                Case 22
                                    Dim OrderLine As New OrderLine(mOrder)
                                    OrderLine.ArticleNo = ArticleNoFoundInGTIN
                                    If OrderLine.Article.SalesPrice <> 0 Then
                                        OrderLine.Count = Value / OrderLine.Article.SalesPrice
                                        OrderLine.Amount = Value
                                    Else
                                        OrderLine.Price = Value
                                        OrderLine.Count = 1
                                    End If
                                    mOrderLines.Add(OrderLine)
                                ' Prefixes 23 to 25 carry a count instead of an amount, divided by
                                ' 1000, 100 and 1, so 1250 gives counts 1.25, 12.5 and 1250
                                ' through the normal AddOrderLine path, which may merge.
                                Case 23
                                    AddOrderLine(ArticleNoFoundInGTIN, CDec(Value / 1000))
                                Case 24
                                    AddOrderLine(ArticleNoFoundInGTIN, CDec(Value / 100))
                                Case 25
                                    AddOrderLine(ArticleNoFoundInGTIN, CDec(Value))
                            End Select
                        Else
                            MessageBox.ShowBox("Pris eller antall i strekkoden er ugyldig", "Feil...", False)
                        End If

                    ElseIf IsGTIN13(Command) AndAlso Command.Substring(0, 2) = "02" AndAlso (New Article(Command)).ID = 0 Then
                        'This is styrk/farge:
                        If Command.Substring(2, 1) = 1 Then
                            Dim Value As Integer
                            If Integer.TryParse(Command.Substring(3, 9), Value) Then
                                Dim SizeColor As New SizeColor(Value)
                                If SizeColor.ID > 0 Then
                                    AddOrderLine(SizeColor.Article.ArticleNo, 1, mOrder.Employee.ID, Nothing, SizeColor.ID, mOrder.Location.ID)
                                Else
                                    MessageBox.ShowBox("Farge/Størrelse etikett er ugyldig", "Feil...", False)
                                End If
                            Else
                                MessageBox.ShowBox("Farge/Størrelse etikett er ugyldig", "Feil...", False)
                            End If
                        Else
                            MessageBox.ShowBox("Ukjent PCK etikett", "Feil...", False)
                        End If

                    ElseIf IsGTIN13(Command) AndAlso Command.Substring(0, 2) = "98" AndAlso (New Article(Command)).ID = 0 Then
                        'This is pantelapper
                        Dim ArticleNoFoundInGTIN As String = Command.Substring(4, 4)
                        Dim Value As Integer
                        If Integer.TryParse(Command.Substring(8, 4), Value) = True Then
                            AddOrderLine(ArticleNoFoundInGTIN, -1, mOrder.Employee.ID, Value / 10)
                        Else
                            MessageBox.ShowBox("Pantelappen er ugyldig", "Feil...", False)
                        End If
                    Else
                        ' Any other non-empty command is treated as a plain article number with
                        ' count 1.
                        AddOrderLine(Command)
                    End If
                Catch ex As Exception
                    MessageBox.ShowBox(Err.Description, "Feilmelding!", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1, True)
                End Try
            End If
        End If
    End Sub

    ''' <summary>
    ''' Accepts only 13 ASCII digits whose last digit is the standard check digit; for 4006381333931
    ''' the odd positions sum 23, times 3 gives 69, plus 20 from the even positions is 89, so the
    ''' check digit is 10 - 9 = 1, which matches.
    ''' </summary>
    Private Function IsGTIN13(ByVal Value As String) As Boolean
        If Value.Length <> 13 Then Return False
        Dim is_digits As New System.Text.RegularExpressions.Regex("[^0-9]")
        If is_digits.IsMatch(Value) Then
            Return False
        Else
            Dim CheckSum As Integer = CInt(Char.GetNumericValue(Value.Chars(1)) + Char.GetNumericValue(Value.Chars(3)) + Char.GetNumericValue(Value.Chars(5)) + Char.GetNumericValue(Value.Chars(7)) + Char.GetNumericValue(Value.Chars(9)) + Char.GetNumericValue(Value.Chars(11)))
            CheckSum *= 3
            CheckSum += CInt(Char.GetNumericValue(Value.Chars(0)) + Char.GetNumericValue(Value.Chars(2)) + Char.GetNumericValue(Value.Chars(4)) + Char.GetNumericValue(Value.Chars(6)) + Char.GetNumericValue(Value.Chars(8)) + Char.GetNumericValue(Value.Chars(10)))
            CheckSum = CheckSum Mod 10
            If CheckSum = 0 Then
                Return Char.GetNumericValue(Value.Chars(12)) = CheckSum
            Else
                Return Char.GetNumericValue(Value.Chars(12)) = 10 - (CheckSum Mod 10)
            End If
        End If
    End Function

    Private Sub TextBox2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyDown
        ' Enter runs the typed commands and F12 opens article search; both suppress the key so it
        ' does not reach the text box.
        If e.KeyCode = System.Windows.Forms.Keys.Enter Then
            InputLinje()
            e.Handled = True
            e.SuppressKeyPress = True
        ElseIf e.KeyCode = Keys.F12 Then
            SearchArticle()
            e.Handled = True
            e.SuppressKeyPress = True
        End If
    End Sub

    Private Sub SearchArticle()
        ' Search results go through ExecuteCommand just like typed text, the first selected item
        ' first and then each further selected item from index 1 onward.
        Using TS As New TouchSearch(Of PCKBO.Article)
            TS.Text = My.Resources.OrdersLocalizedStrings.FindArticle
            TS.Controls("DataGridView1").Tag = Me.Name
            TS.StandardColumns = "ArticleNo,Name,SalesPrice,Stock,OfferPrice,AlternativePrice,MainGroup.Name,ArticleGroup2.Name,SupplierArticleNo"
            If TS.ShowDialog = Windows.Forms.DialogResult.OK Then
                ExecuteCommand(TS.SelectedItem.ArticleNo)
                If TS.SelectedItems.Count > 1 Then
                    For i As Integer = 1 To TS.SelectedItems.Count - 1
                        ExecuteCommand(TS.SelectedItems(i).ArticleNo)
                    Next
                End If
            End If
        End Using
    End Sub

    Private Sub MakePackageForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Columns are generated from the given property list rather than automatically, so only
        ' those six line fields appear in the grid.
        DataGridViewRemap1.AutoGenerateColumns = False
        DataGridViewRemap1.DataSource = mOrderLines
        GARSATOR.DataGridViewMaker.GenerateColumns(DataGridViewRemap1, "ArticleNo,Description,Count,Price,Discount,Amount")
        ' After editing in the grid, Enter returns focus to the scan box so scanning can continue.
        DataGridViewRemap1.ControlToFocusOnEnter = TextBox2
    End Sub

    Private Sub TextBox1_KeyDown(sender As Object, e As KeyEventArgs) Handles TextBox1.KeyDown
        ' Enter in the price box only moves on to the scan box and does not confirm the package.
        If e.KeyCode = Keys.Enter Then
            e.SuppressKeyPress = True
            e.Handled = True
            TextBox2.Select()
        End If
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        If mOrderLines.Count > 0 Then
            ' Since the underlying data source of the DataGridView is a binding
            ' list, calling the RemoveAt method will cause the item to be removed
            ' from the grid's data source, which, in turn, will cause the row to 
            ' be removed from the grid.
            Try
                ' Removes the grid's current row, found through the same binding position
                ' FocusChangedOrderLine moves; any failure is shown as a message instead of being
                ' thrown.
                mOrderLines.RemoveAt(DataBindings.BindableComponent.BindingContext(mOrderLines).Position)
            Catch ex As Exception
                MessageBox.ShowBox(ex.Message, My.Resources.LocalizedStrings.ErrorMessage, False)
            End Try
        End If
        ' Focus always returns to the scan box, whether or not a line was removed.
        TextBox2.Select()
    End Sub
End Class
