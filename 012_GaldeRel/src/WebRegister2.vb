Imports System.Data.SqlClient
Imports System.Runtime.InteropServices
Imports PCKBO

Public Class WebRegister2

    ''' <summary>
    ''' Builds the form, gives the page script an OrderWrapper through ObjectForScripting and then
    ''' loads the page, so script on the page can reach the wrapper's public members as
    ''' window.external from its first load. The wrapper receives CloseMe as a delegate, which is
    ''' how a script call to its Close method shuts this form.
    ''' </summary>
    Public Sub New(Url As String)
        InitializeComponent()
        ' ObjectForScripting only accepts a COM-visible object, which is why the wrapper and every
        ' type it returns carry ComVisible(True).
        WebBrowser1.ObjectForScripting = New OrderWrapper(New MethodInvoker(AddressOf CloseMe))
        WebBrowser1.Navigate(Url)
    End Sub

    ''' <summary>
    ''' Target of the delegate passed to OrderWrapper; invoked when the page calls the wrapper's
    ''' Close.
    ''' </summary>
    Private Sub CloseMe()
        Close()
    End Sub

    ''' <summary>
    ''' Sizes the form to the full bounds of the primary screen from its top-left corner; it uses
    ''' Bounds rather than WorkingArea, so the area normally taken by the taskbar is covered as
    ''' well.
    ''' </summary>
    Private Sub WebRegister_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Left = 0
        Me.Top = 0
        Me.Width = Screen.PrimaryScreen.Bounds.Width
        Me.Height = Screen.PrimaryScreen.Bounds.Height
    End Sub

    ''' <summary>
    ''' Script-facing wrapper around one PCKBO.Order that lives as long as the form. The page builds
    ''' the sale through these members, then finishes it with Pay, PayByMobile, PayByGiftcard or
    ''' SaveToOrderTemplate. The members that return Boolean report failure as False and leave the
    ''' message in mLastError for the page to read through LastError, while the Get methods let
    ''' exceptions reach the script. After every clear the order's Cleared handler re-applies the
    ''' defaults from InitOrder, so the same instance serves sale after sale.
    ''' </summary>
    <ComVisible(True)>
    Public Class OrderWrapper
        ''' <summary>
        ''' Declared WithEvents so the Handles clauses further down receive the order's CountWanted,
        ''' Cleared, Clearing, Saving, LineDeleted, customer and employee change, and notification
        ''' events.
        ''' </summary>
        Private WithEvents mOrder As PCKBO.Order
        ''' <summary>
        ''' Holds the text of the latest failure; nothing resets it on success, so it is only
        ''' meaningful right after a member returned False.
        ''' </summary>
        Private mLastError As String
        ''' <summary>
        ''' Supplies the defaults for every sale: employee, cash customer, location, tax mode,
        ''' shipping method, printers, scale settings and gift-card article.
        ''' </summary>
        Private mSetup As New PCKBO.Setup
        Private mLastReceiptPdf As C1.C1Pdf.C1PdfDocument
        Private mCloseDelegate As MethodInvoker
        ''' <summary>
        ''' Set by SetAllowPartPayment; when True, PayByGiftcard accepts a card whose balance is
        ''' below the amount still owed.
        ''' </summary>
        Private mAllowPartPayment As Boolean

        ''' <summary>
        ''' Order of steps: the customer object is told to deny creation and the order to use gross
        ''' prices before InitOrder assigns the default customer number and the rest of the
        ''' defaults.
        ''' </summary>
        Public Sub New(closeDelegate As MethodInvoker)
            mSetup = New PCKBO.Setup
            mOrder = New PCKBO.Order
            mOrder.Customer.SetDenyCreate(True)
            mOrder.SetUseGrossPrice(True)
            mCloseDelegate = closeDelegate
            InitOrder()
        End Sub

        ''' <summary>
        ''' Applies the setup defaults to mOrder; runs once here and again from mOrder_Cleared after
        ''' each clear. A UserCashCustomer of 0 means none is set for the user, so the general
        ''' CashCustomer is used; e.g. UserCashCustomer 0 and CashCustomer 10000 give customer
        ''' 10000, while UserCashCustomer 10500 gives 10500.
        ''' </summary>
        Private Sub InitOrder()
            mOrder.Employee.ID = mSetup.EmployeeID
            If mSetup.UserCashCustomer = 0 Then
                mOrder.Customer.CustomerNo = mSetup.CashCustomer
            Else
                mOrder.Customer.CustomerNo = mSetup.UserCashCustomer
            End If
            mOrder.Location.ID = mSetup.LocationID
            mOrder.AlternativeTax = mSetup.DefaultAlternativeTax
            mOrder.ShippingMethod.ID = mSetup.ShippingMethodId
        End Sub

        ''' <summary>
        ''' Picks the order's department from the first source with an ID above 0, in the order
        ''' customer, employee, setup department, standard department; if all are 0 the department
        ''' stays as it was. Project and AcObject are copied only when the customer has one, so a
        ''' value already on the order is kept otherwise. UpdateDepProAcObj is called last so the
        ''' order acts on the new IDs; the CustomerIsChanged and EmployeeIsChanged handlers call
        ''' this method.
        ''' </summary>
        Private Sub UpdateDepProObj()
            If mOrder.Customer.Department.ID > 0 Then
                mOrder.Department.ID = mOrder.Customer.Department.ID
            ElseIf mOrder.Employee.Department.ID > 0 Then
                mOrder.Department.ID = mOrder.Employee.Department.ID
            ElseIf mSetup.Department.ID > 0 Then
                mOrder.Department.ID = mSetup.Department.ID
            ElseIf mSetup.StandardDepartment.ID > 0 Then
                mOrder.Department.ID = mSetup.StandardDepartment.ID
            End If
            If mOrder.Customer.Project.ID > 0 Then
                mOrder.Project.ID = mOrder.Customer.Project.ID
            End If
            If mOrder.Customer.AcObject.ID > 0 Then
                mOrder.AcObject.ID = mOrder.Customer.AcObject.ID
            End If
            mOrder.UpdateDepProAcObj()
        End Sub

        ''' <summary>
        ''' Returns the message stored by the last failing member; the value can be left over from
        ''' an earlier failure.
        ''' </summary>
        Public Function LastError() As String
            Return mLastError
        End Function

        ''' <summary>
        ''' Any exception from the assignment becomes a False result with its message kept in
        ''' mLastError; the other simple setters follow the same pattern.
        ''' </summary>
        Public Function SetCustomerNo(value As Integer) As Boolean
            Try
                mOrder.Customer.CustomerNo = value
            Catch ex As Exception
                mLastError = ex.Message
                Return False
            End Try
            Return True
        End Function

        Public Function SetDoNotMergeLines(value As Boolean) As Boolean
            Try
                mOrder.SetDoNotMergeLines(value)
            Catch ex As Exception
                mLastError = ex.Message
                Return False
            End Try
            Return True
        End Function

        ''' <summary>
        ''' Only stores the flag read by PayByGiftcard; it cannot fail.
        ''' </summary>
        Public Function SetAllowPartPayment(value As Boolean) As Boolean
            mAllowPartPayment = value
            Return True
        End Function

        ''' <summary>
        ''' Returns the best-selling article IDs from the order lines, most units first, as
        ''' ArticleInfo objects. The SQL text is assembled in steps: the customer filter, the
        ''' weekday filter and the date filter are each added only when their argument asks for
        ''' them, and the group by and order by clause always comes last. Database exceptions are
        ''' not caught here and reach the script.
        ''' </summary>
        Public Function GetTopXArticles(weekday As Weekday, noToReturn As Integer, weeksBack As Integer) As ArticleInfos
            Dim retval As New ArticleInfos
            Using cn As New SqlConnection(PELLANOR.Database.CurrentDatabase)
                ' noToReturn goes straight into TOP; 0 returns no rows and a negative value makes
                ' the statement fail when executed.
                Using cmd As New SqlCommand("select top " & noToReturn & " articleid " &
                                            "from orderlines", cn)
                    ' Only a customer number other than the setup's CashCustomer limits the list
                    ' to that customer's orders, and only then are the orders and customers tables
                    ' joined; for the cash customer the counts cover all orders. A user-specific
                    ' cash customer differs from CashCustomer, so it does get the filter.
                    If mOrder.Customer.CustomerNo <> mSetup.CashCustomer Then
                        cmd.CommandText &= " inner join orders on orderlines.orderid=orders.orderid " &
                                                    "inner join customers on orders.customerid=customers.customerid"
                    End If
                    ' Only order lines with linetype 0 or 3 are counted.
                    cmd.CommandText &= " where (linetype=0 or linetype=3)"
                    If mOrder.Customer.CustomerNo <> mSetup.CashCustomer Then
                        cmd.CommandText &= " and customers.customerno=@customerno"
                        cmd.Parameters.AddWithValue("customerno", mOrder.Customer.CustomerNo)
                    End If
                    ' Weekday values 1 to 7 filter by day; anything else, including 0, means every
                    ' day.
                    If weekday > 0 AndAlso weekday <= 7 Then
                        ' Set DateFirst 1 runs in the same batch before the select, so
                        ' datepart(dw) counts Monday as 1 and Sunday as 7 whatever the server's
                        ' language setting; e.g. weekday 3 keeps only lines dated on a Wednesday.
                        cmd.CommandText = "Set DateFirst 1;" & cmd.CommandText
                        cmd.CommandText &= " and datepart(dw, OrderLineDate)=@old"
                        cmd.Parameters.AddWithValue("old", weekday)
                    End If
                    ' weeksBack 2 sets fromDate to now minus 14 days; 0 or less means no date
                    ' limit.
                    If weeksBack > 0 Then
                        cmd.CommandText &= " and OrderLineDate>@fromDate"
                        cmd.Parameters.AddWithValue("fromDate", Now.AddDays(weeksBack * -7))
                    End If
                    ' Ties in the summed count are broken by the most recent order line date, so
                    ' of two articles sold equally often the one sold last comes first.
                    cmd.CommandText &= " group by articleid order by sum(orderlines.count) desc, max(orderlines.orderlinedate) desc"
                    cn.Open()
                    Using reader As SqlDataReader = cmd.ExecuteReader
                        While reader.Read
                            ' Rows with a null articleid are skipped; each kept ID loads a full
                            ' PCKBO.Article, and ArticleInfo then reads its prices, image and
                            ' alternatives.
                            If Not reader.IsDBNull(0) Then
                                retval.Add(New ArticleInfo(New PCKBO.Article(reader.GetInt32(0))))
                            End If
                        End While
                    End Using
                End Using
            End Using
            Return retval

        End Function

        ''' <summary>
        ''' Copies the current order into the read-only COM types so the page can display it; later
        ''' changes to mOrder are not reflected in the returned object. Line indexes in the copy
        ''' match mOrder.OrderLines, which is the index RemoveOrderLine and the SetOrderLine methods
        ''' expect.
        ''' </summary>
        Public Function GetOrder() As Order
            Dim ol As New List(Of OrderLine)
            For Each orderl As PCKBO.OrderLine In mOrder.OrderLines
                ol.Add(New OrderLine(orderl.ArticleNo, orderl.Description, orderl.Count, orderl.Price, orderl.Discount, orderl.Amount, orderl.Info))
            Next
            Return New Order(mOrder.Customer.Name, mOrder.Employee.Name, mOrder.Reference, mOrder.AlternativeTax, ol.ToArray)
        End Function

        ''' <summary>
        ''' An index outside the list makes RemoveAt throw, which is reported as False through
        ''' mLastError.
        ''' </summary>
        Public Function RemoveOrderLine(index As Integer) As Boolean
            Try
                mOrder.OrderLines.RemoveAt(index)
            Catch ex As Exception
                mLastError = ex.Message
                Return False
            End Try
            Return True
        End Function

        ''' <summary>
        ''' Builds the favourite pages for a group from the Favourites table. Rows come ordered by
        ''' page, line and position, and the query leaves out pages numbered 0 or below. A row at
        ''' position 0 is the page's header and its Text names the page; every other row is an
        ''' article button whose Command is used as an article number. An empty result gives an
        ''' empty FavouritePages.
        ''' </summary>
        Public Function GetFavouriteArticleInfos(groupNo As Integer) As FavouritePages
            Dim retval As New FavouritePages
            Using cn As New SqlConnection(PELLANOR.Database.CurrentDatabase)
                Using cmd As New SqlClient.SqlCommand("Select Page, Line, Position, Command, Text from Favourites where GroupID=@GroupId and page>0 order by page, line, position", cn)
                    cmd.Parameters.AddWithValue("GroupId", groupNo)
                    cn.Open()
                    Using reader As SqlDataReader = cmd.ExecuteReader
                        If reader.HasRows Then
                            ' currentPage starts at 0 while every row has a page above 0, so the
                            ' first kept row always creates fp before it is used.
                            Dim currentPage As Integer
                            Dim fp As FavouritePage
                            While reader.Read
                                ' Position 0 rows are always kept; other rows only when Command is
                                ' present and contains neither ";;" nor "%", so such command texts
                                ' are never looked up as articles.
                                If reader.GetInt32(2) = 0 OrElse
                                    (Not reader.IsDBNull(3) AndAlso Not reader.GetString(3).Contains(";;") AndAlso Not reader.GetString(3).Contains("%")) Then
                                    ' A change in page number starts a new FavouritePage; because
                                    ' the rows are sorted by page, each page number yields exactly
                                    ' one page object.
                                    If currentPage <> reader.GetInt32(0) Then
                                        currentPage = reader.GetInt32(0)
                                        fp = New FavouritePage
                                        ' The + binds tighter than &, so page 2 gets the default
                                        ' name "Page 3"; the default stays only if the page has no
                                        ' position 0 row.
                                        fp.Name = "Page " & currentPage + 1
                                        retval.Add(fp)
                                    End If
                                    If reader.GetInt32(2) = 0 Then
                                        fp.Name = reader.GetString(4)
                                    Else
                                        Dim article As New PCKBO.Article(reader.GetString(3))
                                        ' An ID of 0 means no article matched the command, so the
                                        ' button is dropped instead of showing an empty article.
                                        If article.ID > 0 Then
                                            fp.Articles.Add(New ArticleInfo(article))
                                        End If
                                    End If
                                End If
                            End While
                        End If
                    End Using
                End Using
            End Using
            Return retval
        End Function

        ''' <summary>
        ''' Sets the order's employee and gives that employee to every line whose employee ID is 0;
        ''' lines that already name an employee keep it.
        ''' </summary>
        Public Function SetEmployeeId(value As Integer) As Boolean
            Try
                mOrder.Employee.ID = value
                For Each ol As PCKBO.OrderLine In mOrder.OrderLines
                    If ol.Employee.ID = 0 Then
                        ol.Employee.ID = mOrder.Employee.ID
                    End If
                Next
            Catch ex As Exception
                mLastError = ex.Message
                Return False
            End Try
            Return True
        End Function

        ''' <summary>
        ''' Stores the current order as the order template given by its ID and then clears it.
        ''' Templates set to print an invoice are refused before anything else changes, though the
        ''' template ID stays assigned. The order type is switched to OrderTemplate only for
        ''' validation and save; every failure path sets it back to CashSale so the page can keep
        ''' working on the same sale.
        ''' </summary>
        Public Function SaveToOrderTemplate(value As Integer) As Boolean
            Try
                mOrder.OrderTemplate.ID = value
                If mOrder.OrderTemplate.PrintInvoice Then
                    mLastError = "Kan ikke lagre til denne ordremalen da man ikke kan direktefakturere med webkasse"
                    Return False
                End If
                mOrder.SetOrderType(PCKBO.OrderType.OrderTemplate)
                If mOrder.IsValid Then

                    ' The status window is unloaded in Finally, so it closes whether Save succeeds
                    ' or throws; the exception is rethrown to the outer Catch, which reports it
                    ' and restores CashSale.
                    Dim st As New GARSATOR.Status(String.Format(My.Resources.OrdersLocalizedStrings.SaveOrderTemplateStatus, mOrder.OrderTemplate.Name))
                    Try
                        mOrder.Save()
                    Catch ex As Exception
                        Throw
                    Finally
                        st.Unload()
                    End Try
                    ' Printing happens after the template is saved, and its exceptions are ignored
                    ' so a printer fault does not turn a saved template into a False result. Only
                    ' the constructors run here; the instances are not used further.
                    Try
                        Dim scg As New PCKBO.PrintOrderDocument(mOrder, Nothing, Nothing)
                        If mOrder.OrderTemplate.PrintPickingList Then
                            Dim ppl As New PCKBO.PrintPickingList(mOrder, True)
                        End If
                    Catch ex As Exception

                    End Try
                    ' Clearing the order runs the Clearing and Cleared handlers, which log, check
                    ' the login and re-apply the defaults for the next sale.
                    mOrder.Clear()
                Else
                    mLastError = mOrder.Error
                    mOrder.SetOrderType(PCKBO.OrderType.CashSale)
                    Return False
                End If
            Catch ex As Exception
                mLastError = ex.Message
                mOrder.SetOrderType(PCKBO.OrderType.CashSale)
                Return False
            End Try
            Return True
        End Function

        ''' <summary>
        ''' Decides between a weight or price label and an ordinary code. A code counts as a label
        ''' only when it is a valid GTIN-13, its first two digits are 20 to 25, and it matches
        ''' neither an article number nor a registered EAN, so a real article with such a code is
        ''' never decoded. For a label, digits 3 to 8 are the article number and digits 9 to 12 the
        ''' encoded value, read according to the prefix. Everything else goes to
        ''' mOrder.AddOrderLine.
        ''' </summary>
        Private Sub AddBarCode(ByVal Barcode As String)
            ' The two-character prefixes are compared as strings; with exactly two digits this
            ' ordering matches numeric ordering, e.g. "23" lies between "20" and "25".
            If PELLANOR.Ean.IsGTIN13(Barcode) AndAlso Barcode.Substring(0, 2) >= "20" AndAlso Barcode.Substring(0, 2) <= "25" AndAlso
            New PCKBO.Article(Barcode).ID = 0 AndAlso Not PCKBO.EanNo.Exists(Barcode) Then
                Dim ArtNo As String = Barcode.Substring(2, 6)
                Dim itemID As Integer
                ' A label whose value digits are 0789 gives itemID 789; non-numeric digits raise a
                ' WarningException whose message reaches the script through AddOrderLine.
                If Integer.TryParse(Barcode.Substring(8, 4), itemID) Then
                    ' The prefix is matched against the WeightMessage constants; a prefix in range
                    ' that matches none of them adds no line and raises no error, so AddOrderLine
                    ' still returns True.
                    Select Case Barcode.Substring(0, 2)
                        ' Value in hundredths: 789 becomes an amount of 7.89, and with a sales
                        ' price of 15.78 the count is 7.89 / 15.78 = 0.5. An article with no sales
                        ' price gets 7.89 as its price and a count of 1.
                        Case PCKBO.WeightMessage.WeightedEndPrice
                            Dim ol As New PCKBO.OrderLine(mOrder)
                            ' The handler is attached before ArticleNo is set so any CountWanted
                            ' the line raises is answered with the minimum instead of opening a
                            ' dialog; the real count is assigned right after.
                            AddHandler ol.CountWanted, AddressOf WeightLabelCountWanted
                            ol.ArticleNo = ArtNo
                            If ol.Article.SalesPrice <> 0 Then
                                ol.Count = ((itemID / 100) / ol.Article.SalesPrice)
                                ol.Amount = (itemID / 100)
                            Else
                                ol.Price = (itemID / 100)
                                ol.Count = 1
                            End If
                            mOrder.OrderLines.Add(ol)
                        ' Same as the case above with the value in tenths: 789 becomes 78.9.
                        Case PCKBO.WeightMessage.WeightWithSalesPrice
                            Dim ol As New PCKBO.OrderLine(mOrder)
                            AddHandler ol.CountWanted, AddressOf WeightLabelCountWanted
                            ol.ArticleNo = ArtNo
                            If ol.Article.SalesPrice <> 0 Then
                                ol.Count = ((itemID / 10) / ol.Article.SalesPrice)
                                ol.Amount = (itemID / 10)
                            Else
                                ol.Price = (itemID / 10)
                                ol.Count = 1
                            End If
                            mOrder.OrderLines.Add(ol)
                        ' The value is used as a whole amount: 789 stays 789 and is divided by the
                        ' sales price for the count.
                        Case PCKBO.WeightMessage.WeightedEndPriceX1000
                            Dim ol As New PCKBO.OrderLine(mOrder)
                            AddHandler ol.CountWanted, AddressOf WeightLabelCountWanted
                            ol.ArticleNo = ArtNo
                            If ol.Article.SalesPrice <> 0 Then
                                ol.Count = (itemID / ol.Article.SalesPrice)
                                ol.Amount = itemID
                            Else
                                ol.Price = itemID
                                ol.Count = 1
                            End If
                            mOrder.OrderLines.Add(ol)
                        ' Count in thousandths: 789 becomes a count of 0.789; the price comes from
                        ' the article.
                        Case PCKBO.WeightMessage.WeightWithKgAndHundreds
                            Dim ol As New PCKBO.OrderLine(mOrder)
                            AddHandler ol.CountWanted, AddressOf WeightLabelCountWanted
                            ol.ArticleNo = ArtNo
                            ol.Count = (itemID / 1000)
                            mOrder.OrderLines.Add(ol)
                        ' Count in hundredths: 789 becomes a count of 7.89.
                        Case PCKBO.WeightMessage.WeightWithKgAndTens
                            Dim ol As New PCKBO.OrderLine(mOrder)
                            AddHandler ol.CountWanted, AddressOf WeightLabelCountWanted
                            ol.ArticleNo = ArtNo
                            ol.Count = (itemID / 100)
                            mOrder.OrderLines.Add(ol)
                        ' Count in tenths: 789 becomes a count of 78.9.
                        Case PCKBO.WeightMessage.WeightWith10thKg
                            Dim ol As New PCKBO.OrderLine(mOrder)
                            AddHandler ol.CountWanted, AddressOf WeightLabelCountWanted
                            ol.ArticleNo = ArtNo
                            ol.Count = (itemID / 10)
                            mOrder.OrderLines.Add(ol)
                    End Select
                Else
                    Throw New ComponentModel.WarningException("Pris eller antall i strekkoden er ugyldig")
                End If
            Else
                mOrder.AddOrderLine(Barcode)
            End If
        End Sub

        ''' <summary>
        ''' Answers a label line's count request with its minimum and marks it as given, so such a
        ''' line never prompts; AddBarCode overwrites the count from the label afterwards.
        ''' </summary>
        Private Sub WeightLabelCountWanted(sender As Object, e As PCKBO.CountWantedEventArgs)
            e.Count = e.MinCount
            e.CountSpecified = True
        End Sub

        ''' <summary>
        ''' Script entry for scanned or typed codes; AddBarCode does the work and any exception from
        ''' it, including an invalid label value, becomes False with the message in mLastError.
        ''' </summary>
        Public Function AddOrderLine(ArticleNo As String) As Boolean
            Try
                AddBarCode(ArticleNo)
                Return True
            Catch ex As Exception
                mLastError = ex.Message
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Builds the line by hand instead of through mOrder.AddOrderLine so the serial number can
        ''' be placed before the line is added. Each of the line's request events is wired to the
        ''' order's own handler, so article choice, size and colour, price, cost, count and serial
        ''' prompts behave as for an ordinary line. The count is fixed at 1, and the serial number
        ''' goes into the first serial slot only when the article produced one. A line that fails
        ''' IsValid is not added and its Error text goes to mLastError.
        ''' </summary>
        Public Function AddOrderLineWithSerialNumber(ArticleNo As String, SerialNumber As String) As Boolean
            Try
                Dim ol As New PCKBO.OrderLine(mOrder)
                AddHandler ol.SerialNumbersWanted, AddressOf mOrder.OnSerialNumbersWanted
                AddHandler ol.ChooseArticle, AddressOf mOrder.onChooseArticle
                AddHandler ol.CostWanted, AddressOf mOrder.OnCostWanted
                AddHandler ol.PriceWanted, AddressOf mOrder.onPriceWanted
                AddHandler ol.ChooseSizeColor, AddressOf mOrder.OnChooseSizeColor
                AddHandler ol.CountWanted, AddressOf mOrder.onCountWanted
                AddHandler ol.CreateArticleNotFound, AddressOf mOrder.onCreateArticleNotFound
                ol.ArticleNo = ArticleNo
                ol.Count = 1
                If ol.SerialNumbers.Count > 0 Then
                    ol.SerialNumbers.Item(0).SerialNumber = SerialNumber
                End If
                If ol.IsValid Then
                    mOrder.OrderLines.Add(ol)
                Else
                    mLastError = ol.Error
                    Return False
                End If
            Catch ex As Exception
                mLastError = ex.Message
                Return False
            End Try
            Return True
        End Function

        ''' <summary>
        ''' Sets the line's Price; the constructor put the order in gross-price mode. A bad index
        ''' throws and is reported as False.
        ''' </summary>
        Public Function SetOrderLineGrossPrice(index As Integer, value As Decimal) As Boolean
            Try
                mOrder.OrderLines(index).Price = value
            Catch ex As Exception
                mLastError = ex.Message
                Return False
            End Try
            Return True
        End Function

        ''' <summary>
        ''' Replaces the whole Info text, including any alternative texts SetOrderLineAlternative
        ''' appended; the price changes those alternatives made stay in the line's price.
        ''' </summary>
        Public Function SetOrderLineInfo(index As Integer, value As String) As Boolean
            Try
                mOrder.OrderLines(index).Info = value
            Catch ex As Exception
                mLastError = ex.Message
                Return False
            End Try
            Return True
        End Function

        ''' <summary>
        ''' Turns one alternative on or off for a line. The sign of alternativeId picks the source,
        ''' matching the IDs Alternative hands to the page: negative means the article group's
        ''' alternative with the positive ID, e.g. -7 finds group alternative 7; positive means the
        ''' article's own alternative; 0 is rejected. The line's Info text records which
        ''' alternatives are set: turning one on appends its text and adds its price change, turning
        ''' it off removes the text and subtracts the change.
        ''' </summary>
        Public Function SetOrderLineAlternative(index As Integer, alternativeId As Integer, value As Boolean) As Boolean
            ' The index is checked here, so a bad index gives a message instead of an exception.
            If index >= 0 AndAlso index < mOrder.OrderLines.Count Then
                Dim ol As PCKBO.OrderLine = mOrder.OrderLines(index)
                Dim alternativeName As String = Nothing
                Dim priceChange As Decimal
                If alternativeId < 0 Then
                    For Each ag As PCKBO.ArticleGroupAlternative In ol.Article.MainGroup.Alternatives
                        If ag.ID = alternativeId * -1 Then
                            alternativeName = ag.Alternative
                            priceChange = ag.PriceChange
                            Exit For
                        End If
                    Next
                ElseIf alternativeId > 0 Then
                    For Each aa As PCKBO.ArticleAlternative In ol.Article.Alternatives
                        If aa.ID = alternativeId Then
                            alternativeName = aa.Alternative
                            priceChange = aa.PriceChange
                            Exit For
                        End If
                    Next
                Else
                    mLastError = "Alternativid kan ikke være 0"
                    Return False
                End If
                ' No match in the chosen list leaves alternativeName as Nothing; the message names
                ' the ID that was asked for.
                If alternativeName Is Nothing Then
                    mLastError = "Finner ikke alternativet med id " & alternativeId
                    Return False
                Else
                    ' The text is the name, plus the price change in brackets when it is not 0,
                    ' e.g. "Large (5kr)" for a change of 5; removal rebuilds the same text, so a
                    ' name or price change altered after setting prevents removing it.
                    Dim alternativeText As String = alternativeName & If(priceChange <> 0, " (" & priceChange & "kr)", String.Empty)
                    If value Then
                        ' An alternative already present is refused rather than added twice, which
                        ' would also add its price change twice.
                        If ol.Info.Contains(alternativeText) Then
                            mLastError = "Kan ikke sette alternativ som allerede er satt"
                            Return False
                        Else
                            ol.Info &= alternativeText & vbCrLf
                            If priceChange <> 0 Then
                                ol.SetPrice(ol.Price + priceChange)
                            End If
                            Return True
                        End If
                    Else
                        If ol.Info.Contains(alternativeText) Then
                            ' Removes the text together with the line break it was appended with,
                            ' then reverses the price change.
                            ol.Info = ol.Info.Replace(alternativeText & vbCrLf, String.Empty)
                            If priceChange <> 0 Then
                                ol.SetPrice(ol.Price - priceChange)
                            End If
                            Return True
                        Else
                            mLastError = "Kan ikke fjerne alternativ som ikke er satt"
                            Return False
                        End If
                    End If
                End If
            Else
                mLastError = "Finner ikke ordrelinje med denne index"
                Return False
            End If
        End Function

        ''' <summary>
        ''' Order-level handler for count requests that need a person or the scale. If weight is in
        ''' use and the scale is not open yet, it is opened with all setup values first so the
        ''' weight dialog can read from it; it stays open for later requests. Count types other than
        ''' the two handled here leave the event arguments unchanged.
        ''' </summary>
        Private Sub CountWanted(sender As Object, e As PCKBO.CountWantedEventArgs) Handles mOrder.CountWanted
            If mSetup.WeightInUse AndAlso Not PCKBO.Weight.IsOpen Then
                PCKBO.Weight.Init(mSetup.WeightPort, mSetup.WeightBaudRate, mSetup.WeightParity, mSetup.WeightBits, mSetup.WeightStopBits, mSetup.WeightHandShake, mSetup.WeightMinValue, mSetup.WeightStartPos, mSetup.WeightLength, mSetup.WeightDecimalSeparator, mSetup.WeightCommand, mSetup.WeightFactor, mSetup.WeightSendSuffix, mSetup.WeightReceiveTerminator, mSetup.WeightReadTimeout, mSetup.WeightReadRetries)
            End If
            Select Case e.CountType
                Case PCKBO.CountWantedEventArgs.CountTypeEnum.EnterWeigth
                    Using frm As New ReadWeightForm
                        frm.MinWeight = e.MinCount
                        If frm.ShowDialog = DialogResult.OK Then
                            ' TryParse writes 0 into e.Count when the text is not a number, and
                            ' CountSpecified is still set to True.
                            Decimal.TryParse(frm.TextBox1.Text, e.Count)
                            e.CountSpecified = True
                        Else
                            e.CountSpecified = False
                        End If
                    End Using
                ' Tare input uses the numeric touch form; cancelling or text that is not a number
                ' leaves CountSpecified False.
                Case PCKBO.CountWantedEventArgs.CountTypeEnum.EnterTara
                    Using frm As New Touch.NumInput
                        frm.Controls.Item("Heading").Text = "Angi tara for varen"
                        frm.Text = "Tara"
                        If frm.ShowDialog() = DialogResult.OK Then
                            If Decimal.TryParse(frm.Controls.Item("Answer").Text, e.Count) Then
                                e.CountSpecified = True
                            Else
                                e.CountSpecified = False
                            End If
                        Else
                            e.CountSpecified = False
                        End If
                    End Using
            End Select
        End Sub

        ''' <summary>
        ''' Lets the script read any property of the order by name; the lookup ignores case. An
        ''' unknown name throws KeyNotFoundException, which is not turned into a False result.
        ''' </summary>
        Public Function GetOrderField(fieldName As String) As Object
            Dim pd As ComponentModel.PropertyDescriptor = PELLANOR.ObjectBase.GetItemProperties(GetType(PCKBO.Order)).Find(fieldName, True)
            If pd IsNot Nothing Then
                Return pd.GetValue(mOrder)
            Else
                Throw New KeyNotFoundException("FieldName not found")
            End If
        End Function
        ''' <summary>
        ''' The field name is checked before the index, so an unknown field is reported even when
        ''' the index is also wrong; a bad index throws IndexOutOfRangeException.
        ''' </summary>
        Public Function GetOrderLineField(index As Integer, fieldName As String) As Object
            Dim pd As ComponentModel.PropertyDescriptor = PELLANOR.ObjectBase.GetItemProperties(GetType(PCKBO.OrderLine)).Find(fieldName, True)
            If pd IsNot Nothing Then
                If index >= 0 AndAlso index < mOrder.OrderLines.Count Then
                    Return pd.GetValue(mOrder.OrderLines(index))
                Else
                    Throw New IndexOutOfRangeException
                End If
            Else
                Throw New KeyNotFoundException("FieldName not found")
            End If
        End Function

        ''' <summary>
        ''' Loads the article by number on each call; an ID of 0 means no such article and throws
        ''' KeyNotFoundException.
        ''' </summary>
        Public Function GetArticleField(articleNo As String, fieldName As String) As Object
            Dim pd As ComponentModel.PropertyDescriptor = PELLANOR.ObjectBase.GetItemProperties(GetType(PCKBO.Article)).Find(fieldName, True)
            If pd IsNot Nothing Then
                Dim article As New PCKBO.Article(articleNo)
                If article.ID > 0 Then
                    Return pd.GetValue(article)
                Else
                    Throw New KeyNotFoundException("ArticleNo not found")
                End If
            Else
                Throw New KeyNotFoundException("FieldName not found")
            End If
        End Function

        Public Function SetReference(value As String) As Boolean
            Try
                mOrder.Reference = value
            Catch ex As Exception
                mLastError = ex.Message
                Return False
            End Try
            Return True
        End Function

        Public Function SetAlternativeTax(value As Boolean) As Boolean
            Try
                mOrder.AlternativeTax = value
            Catch ex As Exception
                mLastError = ex.Message
                Return False
            End Try
            Return True
        End Function


        ''' <summary>
        ''' Clears the order; the Clearing handler logs and cancels remote gift-card uses first, and
        ''' the Cleared handler checks the login and re-applies the defaults.
        ''' </summary>
        Public Function Clear() As Boolean
            Try
                mOrder.Clear()
            Catch ex As Exception
                mLastError = ex.Message
                Return False
            End Try
            Return True
        End Function

        ''' <summary>
        ''' Takes payment of the outstanding amount through the mobile payment form and completes
        ''' the sale. The order type is switched to CashSaleWithoutStockRemoval before validation,
        ''' and every failure path sets it back to CashSale. If the sale cannot be completed after
        ''' an approved payment, the payment is removed and the form is opened again with the paid
        ''' amount, the transaction ID and False; its approval is reported to the customer as a
        ''' refund.
        ''' </summary>
        Public Function PayByMobile() As Boolean
            Try

                mOrder.SetOrderType(PCKBO.OrderType.CashSaleWithoutStockRemoval)
                If mOrder.IsValid Then
                    ' Checked after validation, so an invalid order reports its own error first.
                    If Not PCKBO.SetupMobilePayment.IsActive Then
                        mLastError = "Oppsett for mobilbetaling er ikke fylt ut." & vbCrLf &
                        "Kontakt systemansvarlig."
                        mOrder.SetOrderType(PCKBO.OrderType.CashSale)
                        Return False
                    End If
                    ' The outstanding amount is the order total minus each earlier payment without
                    ' its tip: an order of 300 with one payment of 120 including 20 in tip leaves
                    ' 200.
                    Dim ta As Decimal = mOrder.Amount
                    Dim tip As Decimal = 0
                    For Each cash As PCKBO.CashPayment In mOrder.CashPayments
                        ta -= (cash.Amount - cash.Tip)
                        tip += cash.Tip
                    Next

                    Using frm As New MobilePaymentForm(ta, "", True, Nothing, Nothing)
                        frm.ShowDialog()
                        If frm.PaymentApproved Then
                            ' The payment carries the amount actually paid and the transaction ID
                            ' under type code -13.
                            Dim cp As New PCKBO.CashPayment(-13, mOrder, frm.PayedAmount, frm.TransactionId, 0, 0, Nothing)
                            mOrder.CashPayments.Add(cp)
                            ' CompleteSale saves, signs, prints and clears; on a signing failure
                            ' it may already have deleted and cleared the order before returning
                            ' False.
                            If Not CompleteSale(False) Then
                                mOrder.CashPayments.Remove(cp)
                                Using frm2 As New MobilePaymentForm(frm.PayedAmount, frm.TransactionId, False, Nothing, Nothing)
                                    frm2.ShowDialog()
                                    If frm2.PaymentApproved Then
                                        mLastError = "Kunne ikke gjennomføre salget!" & vbCrLf &
                                            "Mobilbetalingen er refundert."
                                    Else
                                        mLastError = "Kunne ikke gjennomføre salget og vi klarte ikke å refundere mobilbetalingen!" & vbCrLf &
                                        "Si ifra i kassa"
                                    End If
                                    mOrder.SetOrderType(PCKBO.OrderType.CashSale)
                                    Return False
                                End Using
                            End If
                        Else
                            mOrder.SetOrderType(PCKBO.OrderType.CashSale)
                            mLastError = "Betaling ikke gjennomført."
                            Return False
                        End If
                    End Using
                Else
                    mLastError = mOrder.Error
                    mOrder.SetOrderType(PCKBO.OrderType.CashSale)
                    Return False
                End If

            Catch ex As Exception
                mLastError = ex.Message
                mOrder.SetOrderType(PCKBO.OrderType.CashSale)
                Return False
            End Try
            Return True
        End Function

        ''' <summary>
        ''' Pays with a gift card through one of two routes. When a centralized gift-card ID is set
        ''' up, the card is checked and charged through the web service, and every branch of that
        ''' route returns, so the local route below runs only without it. The local route uses the
        ''' setup's gift-card article and its serial numbers. A False result with a remaining-amount
        ''' message means the card was used but more is owed, and the order stays open for another
        ''' payment.
        ''' </summary>
        Public Function PayByGiftcard(GiftCardNo As String) As Boolean
            If String.IsNullOrEmpty(GiftCardNo) Then
                mLastError = "Du må angi gavekortnummer"
                Return False
            End If
            Try

                mOrder.SetOrderType(PCKBO.OrderType.CashSaleWithoutStockRemoval)
                If mOrder.IsValid Then
                    ' The outstanding amount is computed as in PayByMobile: total minus each
                    ' payment's amount without tip.
                    Dim totalOwed As Decimal = mOrder.Amount()
                    Dim totalPayed As Decimal = 0
                    For Each p As PCKBO.CashPayment In mOrder.CashPayments
                        totalOwed -= p.Amount - p.Tip
                        totalPayed += p.Tip
                    Next

                    Dim leftToPay As Decimal = totalOwed
                    If PCKBO.Setup.SharedCentralizedGiftCardId > 0 Then
                        Dim gcNo As String = GiftCardNo.Trim
                        Dim gc As New PCKBO.no.galderel.GaldeRelGiftCard.GaldeRelGiftCard
                        ' The service is called with the licence number, the trimmed card number,
                        ' the computer and user name joined by a backslash, and an encrypted form
                        ' of that same name; Result 0 means success and any other value comes with
                        ' ErrorMessage.
                        Dim res As PCKBO.no.galderel.GaldeRelGiftCard.GiftCardDetails = gc.CheckBalance(mSetup.LicenceNo, gcNo, My.Computer.Name & "\" & My.User.Name, PELLANOR.Encrypting.Encrypt(My.Computer.Name & "\" & My.User.Name, "ENCRYPTION_KEY_PLACEHOLDER"))
                        If res.Result = 0 Then
                            ' With part payment allowed a low balance is accepted; Use is still
                            ' asked for the whole outstanding amount, and the amount actually
                            ' drawn comes back in res2.Amount, which is what the payment records.
                            If res.CurrentAmount >= leftToPay Or mAllowPartPayment Then
                                Dim res2 As PCKBO.no.galderel.GaldeRelGiftCard.GiftCardUse = gc.Use(mSetup.LicenceNo, gcNo, leftToPay, My.Computer.Name & "\" & My.User.Name, PELLANOR.Encrypting.Encrypt(My.Computer.Name & "\" & My.User.Name, "ENCRYPTION_KEY_PLACEHOLDER"))
                                If res2.Result = 0 Then
                                    ' Payment type -10 holds the card number and the ID of this
                                    ' use; cancelCentralizedGiftCardUse looks for this type when
                                    ' an unfinished order is cleared.
                                    Dim cp As New PCKBO.CashPayment(-10, mOrder, res2.Amount, res2.GiftCardNo, res2.ID, 0, Nothing)
                                    mOrder.CashPayments.Add(cp)
                                    If Not PCKBO.SetupUI.GetDoNotShowGiftCardSummary Then
                                        Using frm As New PCKGiftCardSummaryForm(res2.GiftCardNo, res2.InitialAmount, res2.PreviousAmount, res2.Amount, res2.CurrentAmount, 0)
                                            frm.ShowDialog()
                                        End Using
                                    End If

                                    ' Owing 500 and drawing 300 leaves 200, returned with False so
                                    ' the page asks for another payment.
                                    If totalOwed - res2.Amount > 0 Then
                                        mLastError = String.Format("Restbeløp å betale: {0}", (totalOwed - res2.Amount).ToString("n"))
                                        mOrder.SetOrderType(PCKBO.OrderType.CashSale)
                                        Return False
                                    Else
                                        ' If completing the sale fails, the use is cancelled at
                                        ' the service; the payment is removed from the order only
                                        ' when the cancel succeeded, otherwise it stays and the
                                        ' message asks the customer to tell the till.
                                        If Not CompleteSale(False) Then
                                            Dim res3 As PCKBO.no.galderel.GaldeRelGiftCard.GiftCardUse = gc.CancelUse(mSetup.LicenceNo, res2.ID, res2.Amount, My.Computer.Name & "\" & My.User.Name, PELLANOR.Encrypting.Encrypt(My.Computer.Name & "\" & My.User.Name, "ENCRYPTION_KEY_PLACEHOLDER"))
                                            If res3.Result <> 0 Then
                                                mLastError = "Kunne ikke gjennomføre salget og vi klarte ikke reversere gavekort transaksjonen! " & vbCrLf &
                                                    "Si ifra i kassa"
                                            Else
                                                mOrder.CashPayments.Remove(cp)
                                                mLastError = "Kunne ikke gjennomføre salget!" & vbCrLf &
                                                    "Gavekortet bruken er reversert"
                                            End If
                                            mOrder.SetOrderType(PCKBO.OrderType.CashSale)
                                            Return False
                                        End If
                                        Return True
                                    End If
                                Else
                                    mLastError = res2.ErrorMessage
                                    mOrder.SetOrderType(PCKBO.OrderType.CashSale)
                                    Return False
                                End If
                            Else
                                mLastError = "Ikke nok penger på gavekortet" & vbCrLf &
                                                        "(Rest: " & res.CurrentAmount.ToString("n") & ")"
                                mOrder.SetOrderType(PCKBO.OrderType.CashSale)
                                Return False
                            End If
                        Else
                            mLastError = res.ErrorMessage
                            mOrder.SetOrderType(PCKBO.OrderType.CashSale)
                            Return False
                        End If
                    End If

                    ' Local route: needs a gift-card article in setup that uses serial numbers,
                    ' since the card number is stored as that article's serial number.
                    If mSetup.GiftCardArticleID > 0 Then
                        Dim gc As New PCKBO.Article(mSetup.GiftCardArticleID)
                        If gc.SerialNumbers > 0 Then
                            Dim gcNo As String = GiftCardNo.Trim
                            ' A card number may appear only once as a type -3 payment on one
                            ' order; to change the amount, the previous payment must be removed
                            ' first.
                            For Each cp As PCKBO.CashPayment In mOrder.CashPayments
                                If cp.CashPaymentType = -3 AndAlso
                                                cp.SerialNumber.SerialNumber = gcNo Then
                                    mLastError = "Dette gavekortet er allerede brukt på ordren. Fjern den forrige og legg inn nytt beløp..."
                                    mOrder.SetOrderType(PCKBO.OrderType.CashSale)
                                    Return False
                                End If
                            Next
                            Dim balance As Decimal = PCKBO.GiftCard.GetBalance(gcNo)
                            If balance > 0 Then
                                ' With part payment allowed the amount is capped at the balance:
                                ' owing 500 with a balance of 300 pays 300 and leaves 200 to pay.
                                If balance >= leftToPay Or mAllowPartPayment Then
                                    If leftToPay > balance Then
                                        leftToPay = balance
                                    End If

                                    If Not PCKBO.SetupUI.GetDoNotShowGiftCardSummary Then
                                        Dim sale As Decimal = PCKBO.GiftCard.GetSale(gcNo)
                                        ' The summary shows the card's sale value, the amount used
                                        ' before (sale minus balance), the amount used now and the
                                        ' balance left afterwards.
                                        Using frm As New PCKGiftCardSummaryForm(gcNo, sale, sale - balance, leftToPay, balance - leftToPay, 0)
                                            frm.ShowDialog()
                                        End Using
                                    End If

                                    Dim cardData As New PCKBO.SerialNumber

                                    ' The serial number record is looked up by article and card
                                    ' number, with apostrophes doubled inside the quoted literal;
                                    ' when none exists, a new gift-card serial record is created
                                    ' and saved so the payment can refer to it.
                                    If Not cardData.Fetch("ArticleID=" & gc.ID & " and SerialNumber='" & gcNo.Replace("'", "''") & "'") Then
                                        cardData.SerialNumber = gcNo
                                        cardData.Article.ID = mSetup.GiftCardArticleID
                                        cardData.InType = PCKBO.SerialNumberInType.SerialNumberInTypeGiftCard

                                        cardData.AcceptChanges()
                                    End If

                                    Dim cp As New PCKBO.CashPayment(-3, leftToPay, mOrder, cardData)
                                    mOrder.CashPayments.Add(cp)

                                    If totalOwed - leftToPay > 0 Then
                                        mLastError = String.Format("Restbeløp å betale: {0}", (totalOwed - leftToPay).ToString("n"))
                                        mOrder.SetOrderType(PCKBO.OrderType.CashSale)
                                        Return False
                                    Else
                                        ' Here the payment exists only on the order, so removing
                                        ' it is the whole reversal when the sale cannot be
                                        ' completed.
                                        If Not CompleteSale(False) Then
                                            mOrder.CashPayments.Remove(cp)
                                            mLastError = "Kunne ikke gjennomføre salget!" & vbCrLf &
                                                "Gavekortet bruken er reversert"
                                            mOrder.SetOrderType(PCKBO.OrderType.CashSale)
                                            Return False
                                        End If
                                        Return True
                                    End If
                                Else
                                    mLastError = "Ikke nok penger på gavekortet" & vbCrLf &
                                                            "(Rest: " & balance.ToString("n") & ")"
                                    mOrder.SetOrderType(PCKBO.OrderType.CashSale)
                                    Return False
                                End If
                            Else
                                mLastError = "Dette gavekortet er brukt opp."
                                mOrder.SetOrderType(PCKBO.OrderType.CashSale)
                                Return False
                            End If
                        Else
                            mLastError = "Kan ikke bruke gavekort uten serienummer på selvbetjent kasse."
                            mOrder.SetOrderType(PCKBO.OrderType.CashSale)
                            Return False
                        End If
                    Else
                        mLastError = "Gavekort er ikke satt opp på denne kassen."
                        mOrder.SetOrderType(PCKBO.OrderType.CashSale)
                        Return False
                    End If
                Else
                    mLastError = mOrder.Error
                    mOrder.SetOrderType(PCKBO.OrderType.CashSale)
                    Return False
                End If

            Catch ex As Exception
                mLastError = ex.Message
                mOrder.SetOrderType(PCKBO.OrderType.CashSale)
                Return False
            End Try
            Return True
        End Function


        ''' <summary>
        ''' Takes card payment through the shared bank terminal form, then saves, signs, prints and
        ''' clears the order the same way CompleteSale does. Terminal integration must be enabled
        ''' and the shared form must exist; otherwise it returns False with a message. On terminal
        ''' failure the order type goes back to CashSale and the message carries the terminal's last
        ''' status.
        ''' </summary>
        Public Function Pay() As Boolean
            Try
                mOrder.SetOrderType(PCKBO.OrderType.CashSaleWithoutStockRemoval)
                If mOrder.IsValid Then
                    Dim printVerificationMethodAsSignature As Boolean = False
                    If mSetup.ITUInUse Then
                        If Navigation.SharedItuForm IsNot Nothing Then
                            ' The outstanding amount is total minus each earlier payment without
                            ' tip, and it goes to the terminal as both amount and purchase amount.
                            Dim toPay As Decimal = mOrder.Amount
                            Dim tip As Decimal = 0
                            For Each cp As PCKBO.CashPayment In mOrder.CashPayments
                                toPay -= (cp.Amount - cp.Tip)
                                tip += cp.Tip
                            Next

                            Navigation.SharedItuForm.Amount = toPay
                            Navigation.SharedItuForm.PurchaseAmount = toPay

                            Navigation.SharedItuForm.Operation = PCKBO.ItuFormOperationEnum.Settlement

                            ' ShowDialog blocks until the terminal form closes; its Result then
                            ' decides the path.
                            Navigation.SharedItuForm.ShowDialog()
                            Select Case Navigation.SharedItuForm.Result

                                Case PCKBO.ItuFormResultEnum.CouldNotConnect
                                    mLastError = "Bankterminal: Ikke kontakt med terminal: " & Navigation.SharedItuForm.LastStatus
                                    mOrder.SetOrderType(PCKBO.OrderType.CashSale)
                                    Return False

                                Case PCKBO.ItuFormResultEnum.NotApproved
                                    mLastError = "Bankterminal: Ikke godkjent. Siste statusmelding: " & Navigation.SharedItuForm.LastStatus
                                    mOrder.SetOrderType(PCKBO.OrderType.CashSale)
                                    Return False


                                Case PCKBO.ItuFormResultEnum.Approved
                                    ' The payment is recorded only when AccumulatorUpdate is below
                                    ' &H30; the terminal's receipt text is added to the order in
                                    ' either case.
                                    If Navigation.SharedItuForm.AccumulatorUpdate < &H30 Then
                                        mOrder.CashPayments.Add(New PCKBO.CashPayment(Navigation.SharedItuForm.CardIssuer, mOrder, Navigation.SharedItuForm.Amount, If(Navigation.SharedItuForm.InternalReference, String.Empty), 0, Navigation.SharedItuForm.Extra, Navigation.SharedItuForm.OptionalData))

                                    End If
                                    mOrder.AddRecieptText(Navigation.SharedItuForm.PrintText)
                                    ' Remembered so the printing step below can tell the customer
                                    ' to sign.
                                    If Navigation.SharedItuForm.VerificationMethod = PCKBO.ITUFormVerificationMethodEnum.BySignature Then
                                        printVerificationMethodAsSignature = True
                                    End If

                                    Exit Select

                            End Select
                        Else
                            mLastError = "Noe er galt med bankterminalen. Kontakt systemansvarlig."
                            mOrder.SetOrderType(PCKBO.OrderType.CashSale)
                            Return False
                        End If
                    Else
                        mLastError = "Kan ikke betale siden bankterminalen ikke er integrert med kassa. Kontakt systemansvarlig."
                        mOrder.SetOrderType(PCKBO.OrderType.CashSale)
                        Return False
                    End If

                    mOrder.InvoiceDate = Date.Now
                    mOrder.DueDate = Date.Now
                    mOrder.Save()
                    ' If the signature cannot be generated, the save is undone by deleting the
                    ' order from the database and clearing it; if that also fails, only the order
                    ' type is reset and the order stays in memory.
                    If Not PCKBO.SignatureLog.GenerateSignature(mOrder) Then
                        Try
                            mOrder.DeleteFromDb()
                            mOrder.Clear()
                            mLastError = "Noe galt skjedde ved lagring av ordren"
                            Return False
                        Catch
                            mLastError = "Noe galt skjedde ved lagring av ordren"
                            mOrder.SetOrderType(PCKBO.OrderType.CashSale)
                            Return False
                        End Try
                    End If
                    ' Receipt and label printing errors are ignored because the sale is already
                    ' saved and signed at this point.
                    Try
                        Dim cash As New PCKBO.PrintCashOrder
                        cash.Order = mOrder
                        cash.Print(mSetup.CashPrinter, False)
                        cash.PrintArticleLabels(mSetup.LabelPrinter)
                        If printVerificationMethodAsSignature Then
                            Touch.MessageBox.ShowBox("Banktransaksjonen krever underskrift." & vbCrLf & vbCrLf &
                                                       "Skriv under og lever den i kassa", "Krever underskrift", False)
                        End If
                    Catch ex As Exception

                    End Try
                    Try
                        Dim ord As New PCKBO.PrintOrderDocument(mOrder, mSetup, Nothing)
                    Catch ex As Exception

                    End Try
                    ' Picking list failures are ignored here, whereas CompleteSale tells the
                    ' customer about them.
                    PrintPickingList()
                    mOrder.Clear()
                Else
                    mLastError = mOrder.Error
                    mOrder.SetOrderType(PCKBO.OrderType.CashSale)
                    Return False
                End If

            Catch ex As Exception
                mLastError = ex.Message
                mOrder.SetOrderType(PCKBO.OrderType.CashSale)
                Return False
            End Try
            Return True
        End Function

        ''' <summary>
        ''' Runs the delegate given at construction, which closes the host form; with no delegate it
        ''' does nothing. It is declared without a return type, so the script receives Nothing.
        ''' </summary>
        Public Function Close()
            If Not mCloseDelegate Is Nothing Then
                mCloseDelegate.Invoke()
            End If
        End Function

        ''' <summary>
        ''' Prints the picking list only when the setup asks for one; errors are ignored.
        ''' </summary>
        Private Sub PrintPickingList()
            Try
                If mSetup.PickingListWhenParked Then
                    Dim pl As New PCKBO.PrintPickingList(mOrder, True)
                End If
            Catch ex As Exception

            End Try

        End Sub

        ''' <summary>
        ''' Runs after every clear of the order. It checks that this computer and user still have a
        ''' valid login in the current database and, if not, repeats Login until it succeeds, asking
        ''' each time whether to retry; Cancel closes the whole application. Only then are the
        ''' defaults re-applied for the next sale.
        ''' </summary>
        Private Sub mOrder_Cleared(sender As Object, e As PELLANOR.ClearedEventArgs) Handles mOrder.Cleared
            If Not PCKBO.Licence.VerifyLogin(PELLANOR.Database.CurrentDatabase, My.Computer.Name, My.User.Name) Then
                Dim lic As New PCKBO.Licence
                Do Until lic.Login(mSetup)
                    If MessageBox.Show("Noen har resatt databasen, og fjernet brukeren din." & vbCrLf & vbCrLf &
                                        "Prøve på nytt?" & vbCrLf & vbCrLf &
                                        "Dersom du avbryter avsluttes GaldeRel umiddelbart", "Ugyldig bruker", MessageBoxButtons.RetryCancel, MessageBoxIcon.Error) = DialogResult.Cancel Then
                        Application.Exit()
                        ' Exit Sub keeps InitOrder from running after Application.Exit has been
                        ' requested.
                        Exit Sub
                    End If
                Loop
            End If

            InitOrder()
        End Sub

        ''' <summary>
        ''' Finishes a sale whose payments are already on the order; PayByMobile and PayByGiftcard
        ''' call it with ItuSignature False. A failing save returns False without a message, so
        ''' callers set mLastError themselves. Once the signature exists the result is always True:
        ''' printing errors are ignored, and a failed picking list only shows a message asking the
        ''' customer to tell the till so the kitchen is informed. The order is cleared at the end.
        ''' </summary>
        Private Function CompleteSale(ItuSignature As Boolean) As Boolean
            Try
                mOrder.SetOrderType(PCKBO.OrderType.CashSaleWithoutStockRemoval)
                mOrder.InvoiceDate = Date.Now
                mOrder.DueDate = Date.Now
                mOrder.Save()
            Catch
                mOrder.SetOrderType(PCKBO.OrderType.CashSale)
                Return False
            End Try
            ' When signing fails, the saved order is deleted and cleared so no unsigned sale
            ' remains; if deletion throws, the order type is reset instead.
            If Not PCKBO.SignatureLog.GenerateSignature(mOrder) Then
                Try
                    mOrder.DeleteFromDb()
                    mOrder.Clear()
                    mLastError = "Noe galt skjedde ved lagring av ordren"
                    Return False
                Catch
                    mLastError = "Noe galt skjedde ved lagring av ordren"
                    mOrder.SetOrderType(PCKBO.OrderType.CashSale)
                    Return False
                End Try
            End If

            Try
                Dim cash As New PCKBO.PrintCashOrder
                cash.Order = mOrder
                cash.Print(mSetup.CashPrinter, False)
                cash.PrintArticleLabels(mSetup.LabelPrinter)
                If ItuSignature Then
                    Touch.MessageBox.ShowBox("Banktransaksjonen krever underskrift." & vbCrLf & vbCrLf &
                                                       "Skriv under og lever den i kassa", "Krever underskrift", False)
                End If
            Catch ex As Exception

            End Try
            Try
                Dim ord As New PCKBO.PrintOrderDocument(mOrder, mSetup, Nothing)
            Catch ex As Exception

            End Try


            Try
                If mSetup.PickingListWhenParked Then
                    Dim pl As New PCKBO.PrintPickingList(mOrder, True)
                End If
            Catch ex As Exception
                Touch.MessageBox.ShowBox("Kunne ikke skrive ut kjøkkenbong." & vbCrLf &
                    "Si ifra i kassa, så kjøkkenet får beskjed om å lage maten", "Skriverfeil", False)
            End Try
            mOrder.Clear()

            Return True
        End Function

        ''' <summary>
        ''' A new customer can bring its own department, project and object, so they are worked out
        ''' again.
        ''' </summary>
        Private Sub mOrder_CustomerIsChanged(sender As Object) Handles mOrder.CustomerIsChanged
            UpdateDepProObj()
        End Sub

        ''' <summary>
        ''' A new employee can change the department fallback used when the customer has none.
        ''' </summary>
        Private Sub mOrder_EmployeeIsChanged(sender As Object) Handles mOrder.EmployeeIsChanged
            UpdateDepProObj()
        End Sub

        ''' <summary>
        ''' Before each save, when the machine's days-taking group has a machine type from 1 to 3,
        ''' the order is tied to the employee's current group. That happens for orders of type
        ''' CashSaleWithoutStockRemoval or OrderTemplate, and for CashSale orders whose group's
        ''' MachineId differs from the employee's ID. For the machine type tested in the inner
        ''' block, the group's status is also set to SalesAfterZReport and saved; the status check
        ''' keeps that from repeating on later saves.
        ''' </summary>
        Private Sub mOrder_Saving(sender As Object, e As PELLANOR.SavingEventArgs) Handles mOrder.Saving
            If PCKBO.DaysTakingGroup.MachineDtg.MachineType > 0 AndAlso PCKBO.DaysTakingGroup.MachineDtg.MachineType < 4 Then
                'Vi har en maskin type -> vi tar daystaking
                If mOrder.OrderType = PCKBO.OrderType.CashSaleWithoutStockRemoval OrElse
                    mOrder.OrderType = PCKBO.OrderType.OrderTemplate OrElse
                    (mOrder.OrderType = PCKBO.OrderType.CashSale AndAlso mOrder.DaysTakingGroup.MachineId <> mOrder.Employee.ID.ToString) Then
                    mOrder.DaysTakingGroup.ID = PCKBO.DaysTakingGroup.GetCurrentDtg(mOrder.Employee).ID
                End If

                If PCKBO.DaysTakingGroup.MachineDtg.MachineType = PCKBO.MachineType.FinnmatPoint Then
                    If PCKBO.DaysTakingGroup.MachineDtg.Status <> PCKBO.DaysTakingGroupStatus.SalesAfterZReport Then
                        PCKBO.DaysTakingGroup.MachineDtg.SetStatus(PCKBO.DaysTakingGroupStatus.SalesAfterZReport)
                        PCKBO.DaysTakingGroup.MachineDtg.AcceptChanges()
                    End If
                End If

            End If

        End Sub

        ''' <summary>
        ''' Runs before every clear. A terminal receipt still on a changed order is printed through
        ''' the terminal form, with errors ignored; then remote gift-card uses of an unfinished
        ''' order are cancelled; finally the lines of a changed order are written to the cash log
        ''' with the order amount and the employee's current days-taking group.
        ''' </summary>
        Private Sub mOrder_Clearing(sender As Object, e As PELLANOR.ClearingEventArgs) Handles mOrder.Clearing
            Try
                If Not String.IsNullOrWhiteSpace(mOrder.RecieptText) AndAlso mOrder.IsChanged AndAlso Navigation.SharedItuForm IsNot Nothing Then
                    Navigation.SharedItuForm.PrintReceipt(mOrder.RecieptText)
                End If
            Catch ex As Exception
            End Try

            cancelCentralizedGiftCardUse()

            If mOrder.IsChanged AndAlso mOrder.OrderLines.Count > 0 Then
                Dim sl As New List(Of String)
                For Each o As PCKBO.OrderLine In mOrder.OrderLines
                    ' Each line is logged as article number, description, count, price, discount
                    ' and amount separated by tabs, one entry per order line.
                    sl.Add("Orderline: " & o.ArticleNo & vbTab & o.Description & vbTab & o.Count & vbTab & o.Price & vbTab & o.Discount & vbTab & o.Amount)
                Next
                PCKBO.Log.WriteLog(PCKBO.LogTypeEnum.LogTypeCash, My.Computer.Name, My.User.Name, mOrder.ID, mOrder.Employee.ID, mOrder.Employee.Name, mOrder.Customer.ID, mOrder.Customer.CustomerNo, Join(sl.ToArray, vbCrLf), mOrder.Amount, PCKBO.DaysTakingGroup.GetCurrentDtg(mOrder.Employee).ID, True, Nothing)
            End If

        End Sub

        ''' <summary>
        ''' Cancels remote gift-card uses when an order is cleared without being completed. The
        ''' payment flows keep the order type at CashSaleWithoutStockRemoval through a completed
        ''' sale's clear, so those payments are skipped. After a failure they reset it to CashSale,
        ''' and a later clear then cancels every type -10 payment using its IntRef and amount. The
        ''' result of CancelUse is not checked.
        ''' </summary>
        Private Sub cancelCentralizedGiftCardUse()
            If mOrder.IsChanged AndAlso mOrder.OrderType <> PCKBO.OrderType.CashSaleWithoutStockRemoval AndAlso mOrder.CashPayments.Count > 0 Then
                Dim gc As New PCKBO.no.galderel.GaldeRelGiftCard.GaldeRelGiftCard
                For Each p As PCKBO.CashPayment In mOrder.CashPayments
                    If p.CashPaymentType = -10 Then
                        gc.CancelUse(mSetup.LicenceNo, p.IntRef, p.Amount, My.Computer.Name & "\" & My.User.Name, PELLANOR.Encrypting.Encrypt(My.Computer.Name & "\" & My.User.Name, "ENCRYPTION_KEY_PLACEHOLDER"))
                    End If
                Next
            End If
        End Sub

        ''' <summary>
        ''' Logs a deleted line unless the event asks not to. sender is read late-bound, so it must
        ''' expose ArticleNo, Description, Count, Price, Discount, Amount and ID; the flag passed
        ''' near the end is True when the line already had a database ID.
        ''' </summary>
        Private Sub mOrder_LineDeleted(sender As Object, e As PELLANOR.ItemDeletedEventArgs) Handles mOrder.LineDeleted
            If Not e.DoNotLog Then
                PCKBO.Log.WriteLog(PCKBO.LogTypeEnum.LogTypeDelete, My.Computer.Name, My.User.Name, mOrder.ID, mOrder.Employee.ID, mOrder.Employee.Name, mOrder.Customer.ID, mOrder.Customer.CustomerNo, "Orderline: " & sender.ArticleNo & vbTab & sender.Description & vbTab & sender.Count & vbTab & sender.Price & vbTab & sender.Discount & vbTab & sender.Amount, sender.amount, PCKBO.DaysTakingGroup.GetCurrentDtg(mOrder.Employee).ID, sender.id > 0, Nothing)
            End If
        End Sub

        ''' <summary>
        ''' Shows the order's questions and warnings in the touch message box and writes the chosen
        ''' button back to the event, so the order continues with the user's answer.
        ''' </summary>
        Private Sub mOrder_GuiNotification(sender As Object, e As PCKBO.GuiNotification) Handles mOrder.GuiNotification
            e.Result = Touch.MessageBox.ShowBox(e.Message, e.Heading, e.Buttons, e.Icon, MessageBoxDefaultButton.Button1, False)
        End Sub
    End Class

    ''' <summary>
    ''' Read-only list for the script: generic lists are not usable through COM, so the page gets
    ''' Length and an indexed Item. An index out of range returns Nothing instead of throwing, and
    ''' Add is Friend so only this assembly fills the list.
    ''' </summary>
    <ComVisible(True)>
    Public Class FavouritePages
        Private mList As List(Of FavouritePage)

        Sub New()
            mList = New List(Of FavouritePage)
        End Sub

        Friend Sub Add(value As FavouritePage)
            mList.Add(value)
        End Sub

        Public ReadOnly Property Length As Integer
            Get
                Return mList.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(index As Integer) As FavouritePage
            Get
                If index >= 0 AndAlso index < mList.Count Then
                    Return mList(index)
                Else
                    Return Nothing
                End If
            End Get
        End Property
    End Class

    ''' <summary>
    ''' One favourite page; GetFavouriteArticleInfos gives it a default name and replaces it with
    ''' the text of the page's position 0 row when there is one.
    ''' </summary>
    <ComVisible(True)>
    Public Class FavouritePage
        Public Property Name As String
        Public Property Articles As ArticleInfos

        Public Sub New()
            Articles = New ArticleInfos
        End Sub
    End Class

    ''' <summary>
    ''' Flattened article data for the page, built from a PCKBO.Article so the script needs no
    ''' further lookups.
    ''' </summary>
    <ComVisible(True)>
    Public Class ArticleInfo
        Public Property ArticleNo As String
        Public Property Name As String
        Public Property Price As Decimal
        Public Property AlternativeVatPrice As Decimal
        Public Property CountFromScale As Boolean
        Public Property Base64Image As String
        ''' <summary>
        ''' Ready-made image source for an img element; with no image it is only the prefix.
        ''' </summary>
        Public ReadOnly Property Base64ImageSrc As String
            Get
                Return "data:image/jpeg;base64," & Base64Image
            End Get
        End Property

        Public Property Alternatives As Alternatives
        Public Property DoNotAskForPrice As Boolean
        Public Property Status As PCKBO.ArticleStatusEnum
        Public Property FirstEanNo As String
        Public Property UnitName As String
        Public Property PriceUnit As String
        Public Property PriceUnitPrice As Decimal
        Public Property PriceUnitAmount As Decimal
        Public Property StockControl As Boolean

        ''' <summary>
        ''' Leaves all values at their defaults but creates an empty Alternatives list, so
        ''' Alternatives is never Nothing.
        ''' </summary>
        Public Sub New()
            Alternatives = New Alternatives
        End Sub

        Public Sub New(value As PCKBO.Article)
            Alternatives = New Alternatives
            Me.ArticleNo = value.ArticleNo
            Me.Name = value.Name
            Me.Price = value.SalesPrice
            ' The alternative VAT price is taken from AlternativePrice2WithVat when the article
            ' has an alternative price 2 and its posting group defines alternative VAT.
            If value.AlternativePrice2 <> 0 AndAlso value.PostingGroup.AlternativeVatDefined Then
                Me.AlternativeVatPrice = value.AlternativePrice2WithVat
            End If
            ' Otherwise, or when that price is 0, it is computed from the net price through the
            ' posting group and rounded to 2 decimals away from zero, e.g. 12.345 becomes 12.35.
            If Me.AlternativeVatPrice = 0 Then
                Me.AlternativeVatPrice = Decimal.Round(value.PostingGroup.ToVatPrice(value.NetPrice, True, True, value.VatBase, value.PurchasePrice), 2, MidpointRounding.AwayFromZero)
            End If
            Me.CountFromScale = value.CountFromScale
            Me.DoNotAskForPrice = value.DoNotAskForPrice
            Me.Status = value.Status
            Me.FirstEanNo = value.FirstEanNo
            Me.UnitName = value.Unit.Name
            Me.PriceUnit = value.PriceUnit
            Me.PriceUnitPrice = value.PriceUnitPrice
            Me.PriceUnitAmount = value.PriceUnitAmount
            Me.StockControl = value.StockControl
            If Not value.Image Is Nothing Then
                ' The image is resized to fit 250 by 250 before encoding, which limits the size of
                ' the base64 text sent to the page.
                Dim ret() As Byte = PELLANOR.Tools.ResizeImageAndReturnByteArray(value.Image, 250, 250, True, True)
                Me.Base64Image = Convert.ToBase64String(ret)
            End If
            ' The article's own alternatives keep positive IDs and the main group's alternatives
            ' get negated IDs through the Alternative constructors, which is the sign convention
            ' SetOrderLineAlternative reads back.
            For Each aa As PCKBO.ArticleAlternative In value.Alternatives
                Me.Alternatives.Add(New Alternative(aa))
            Next
            For Each ag As PCKBO.ArticleGroupAlternative In value.MainGroup.Alternatives
                Me.Alternatives.Add(New Alternative(ag))
            Next
        End Sub
    End Class

    ''' <summary>
    ''' Read-only snapshot of the order for the script, built by GetOrder; the ReadOnly
    ''' auto-properties are filled through their backing fields in the constructor.
    ''' </summary>
    <ComVisible(True)>
    Public Class Order
        Public ReadOnly Property Customer As String
        Public ReadOnly Property Employee As String
        Public ReadOnly Property Reference As String
        Public ReadOnly Property AlternativeTax As Boolean
        Public ReadOnly Property Orderlines As OrderLines

        Public Sub New(customer As String, employee As String, reference As String, alternativeTax As Boolean, orderLines As OrderLine())
            _Customer = customer
            _Employee = employee
            _Reference = reference
            _AlternativeTax = alternativeTax
            _Orderlines = New OrderLines(orderLines)
        End Sub
    End Class

    ''' <summary>
    ''' Array wrapper with the same Length and out-of-range Nothing rule as the other list types;
    ''' indexes match mOrder.OrderLines at the time of the snapshot.
    ''' </summary>
    <ComVisible(True)>
    Public Class OrderLines
        Private mList As OrderLine()

        Public Sub New(orderlines As OrderLine())
            mList = orderlines
        End Sub

        Public ReadOnly Property Length As Integer
            Get
                Return mList.Length
            End Get
        End Property

        Default Public ReadOnly Property Item(index As Integer) As OrderLine
            Get
                If index >= 0 AndAlso index < mList.Length Then
                    Return mList(index)
                Else
                    Return Nothing
                End If
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Read-only copy of one order line's values as shown to the page; the numeric values are held
    ''' as Double.
    ''' </summary>
    <ComVisible(True)>
    Public Class OrderLine
        Public ReadOnly Property ArticleNo As String
        Public ReadOnly Property Description As String
        Public ReadOnly Property Count As Double
        Public ReadOnly Property Price As Double
        Public ReadOnly Property Discount As Double
        Public ReadOnly Property Amount As Double
        Public ReadOnly Property Info As String

        Public Sub New(articleNo As String, description As String, count As Double, price As Double, discount As Double, amount As Double, info As String)
            _ArticleNo = articleNo
            _Description = description
            _Count = count
            _Price = price
            _Discount = discount
            _Amount = amount
            _Info = info
        End Sub
    End Class

    ''' <summary>
    ''' Same list pattern as FavouritePages, for article data.
    ''' </summary>
    <ComVisible(True)>
    Public Class ArticleInfos
        Private mList As List(Of ArticleInfo)

        Sub New()
            mList = New List(Of ArticleInfo)
        End Sub

        Friend Sub Add(value As ArticleInfo)
            mList.Add(value)
        End Sub

        Public ReadOnly Property Length As Integer
            Get
                Return mList.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(index As Integer) As ArticleInfo
            Get
                If index >= 0 AndAlso index < mList.Count Then
                    Return mList(index)
                Else
                    Return Nothing
                End If
            End Get
        End Property
    End Class

    ''' <summary>
    ''' An alternative as offered to the page; the sign of Id tells SetOrderLineAlternative where to
    ''' look it up.
    ''' </summary>
    <ComVisible(True)>
    Public Class Alternative
        Public Property Id As Integer
        Public Property Alternative As String
        Public Property PriceChange As Decimal

        Public Sub New()

        End Sub

        Public Sub New(value As PCKBO.ArticleAlternative)
            Me.Alternative = value.Alternative
            Me.PriceChange = value.PriceChange
            Me.Id = value.ID
        End Sub

        ''' <summary>
        ''' Group alternatives get negated IDs, e.g. group alternative 7 becomes -7, which keeps
        ''' them apart from article alternatives with positive IDs.
        ''' </summary>
        Public Sub New(value As PCKBO.ArticleGroupAlternative)
            Me.Alternative = value.Alternative
            Me.PriceChange = value.PriceChange
            Me.Id = value.ID * -1
        End Sub
    End Class

    ''' <summary>
    ''' Same list pattern as the other wrappers, for alternatives.
    ''' </summary>
    <ComVisible(True)>
    Public Class Alternatives
        Private mList As List(Of Alternative)

        Sub New()
            mList = New List(Of Alternative)
        End Sub

        Friend Sub Add(value As Alternative)
            mList.Add(value)
        End Sub

        Public ReadOnly Property Length As Integer
            Get
                Return mList.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(index As Integer) As Alternative
            Get
                If index >= 0 AndAlso index < mList.Count Then
                    Return mList(index)
                Else
                    Return Nothing
                End If
            End Get
        End Property
    End Class
End Class
