Imports System.Runtime.InteropServices
Imports PELLANOR
Imports PCKBO
Imports System.IO.Ports
Imports GARSATOR
Imports System.ComponentModel
Imports C1.C1Pdf


''' <summary>
''' Full-screen form that hosts a web page in WebBrowser1 and lets the page's script run the sale
''' through an OrderWrapper instance; all order state lives in that one wrapper for the life of the
''' form.
''' </summary>
Public Class WebRegister
    Public Sub New(ByVal Url As String)
        Me.InitializeComponent()
        ' The scripting object is attached before Navigate, so the page can reach the OrderWrapper
        ' methods through window.external as soon as its script runs.
        WebBrowser1.ObjectForScripting = New OrderWrapper()
        WebBrowser1.Navigate(Url)
    End Sub

    Private Sub WebRegister_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Places the form at the origin and sizes it to the whole primary screen, so the web
        ' register covers the display.
        Me.Left = 0
        Me.Top = 0
        Me.Width = Screen.PrimaryScreen.Bounds.Width
        Me.Height = Screen.PrimaryScreen.Bounds.Height
    End Sub

    ''' <summary>
    ''' Bridge between the page's script and one Order: each public method returns a Boolean, value
    ''' or Nothing, and on failure stores a message that the script reads afterwards through
    ''' LastError.
    ''' </summary>
    <ComVisible(True)> _
    Public Class OrderWrapper
        ''' <summary>
        ''' The single order being built. WithEvents lets Cleared, CustomerIsChanged,
        ''' EmployeeIsChanged, Saving and GuiNotification be handled below; Clear after every
        ''' completed sale raises Cleared, which resets defaults for the next sale.
        ''' </summary>
        Private WithEvents mOrder As Order
        ''' <summary>
        ''' Holds the message of the most recent failure. No method resets it, so it is only
        ''' meaningful right after a call returned False, 0 or Nothing.
        ''' </summary>
        Private mLastError As String
        Private mSetup As New Setup()
        ''' <summary>
        ''' Employee chosen most recently, either from setup at construction or through
        ''' SetEmployeeId; InitOrder restores it after each Clear when RememberCashEmployee is on.
        ''' </summary>
        Private mLastEmployeeID As Integer
        ''' <summary>
        ''' PDF of the latest receipt, filled only by GenerateLastReceiptPdf and read by
        ''' LastReceiptPdf, LastReceiptPdfBase64 and EmailLastReceipt.
        ''' </summary>
        Private mLastReceiptPdf As C1PdfDocument

        ' This class must be public and decorated with the 
        ' ComVisibleAttribute set to True. 
        Public Sub New()
            mSetup = New Setup()
            mOrder = New Order
            ' The customer is set to deny creation and the order to use gross prices before any
            ' defaults are applied.
            mOrder.Customer.SetDenyCreate(True)
            mOrder.SetUseGrossPrice(True)
            ' A setup employee ID of 0 or less leaves the order's employee untouched and
            ' mLastEmployeeID at 0.
            If mSetup.EmployeeID > 0 Then
                mOrder.Employee.ID = mSetup.EmployeeID
                mLastEmployeeID = mOrder.Employee.ID
            End If
            ' Same default setup that mOrder_Cleared reapplies after every Clear, so the first
            ' sale and later sales start alike.
            InitOrder()
        End Sub

        ''' <summary>
        ''' Applies the register's defaults to a fresh or just-cleared order: employee (only when
        ''' remembered), cash customer, location, alternative tax and shipping method.
        ''' </summary>
        Private Sub InitOrder()
            If mSetup.RememberCashEmployee Then
                mOrder.Employee.ID = mLastEmployeeID
            End If
            ' A per-user cash customer takes precedence; 0 means none is set, so the general cash
            ' customer number is used instead.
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
        ''' Chooses the order's department by precedence: customer, then employee, then setup
        ''' department, then standard department, taking the first ID above 0. If none is above 0
        ''' the department stays as it was. Project and accounting object come only from the
        ''' customer, then the order applies all three.
        ''' </summary>
        Private Sub UpdateDepProObj()
            If mOrder.Customer.Department.ID > 0 Then
                mOrder.Department.ID = mOrder.Customer.Department.ID
            ElseIf Me.mOrder.Employee.Department.ID > 0 Then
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
        ''' Returns the stored message of the last failure. Script calls this after a method reports
        ''' failure.
        ''' </summary>
        Public Function LastError() As String
            Return mLastError
        End Function

        ''' <summary>
        ''' Setting CustomerNo may throw, for example when the customer is unknown and creation is
        ''' denied in the constructor; the message is kept and False returned. A successful change
        ''' reaches UpdateDepProObj through mOrder_CustomerIsChanged.
        ''' </summary>
        Public Function SetCustomerNo(ByVal value As Integer) As Boolean
            Try
                mOrder.Customer.CustomerNo = value
            Catch ex As Exception
                mLastError = ex.Message
                Return False
            End Try
            Return True
        End Function


        ''' <summary>
        ''' Returns the article numbers sold most, ranked by summed line count, as an indexable list
        ''' for the script. The joins to orders and customers are added only when a customer filter
        ''' is wanted. Only line types 0 and 3 count. A weekday from 1 to 7 filters by day of week
        ''' and weeksBack above 0 limits the date range; 0 or less disables either filter.
        ''' </summary>
        Public Function GetTopXArticles(ByVal customerNo As Integer, ByVal weekday As Weekday, ByVal noToReturn As Integer, ByVal weeksBack As Integer) As ArticleNoList
            Dim retVal As New List(Of String)
            Using c As New Data.SqlClient.SqlConnection(Database.CurrentDatabase)
                ' noToReturn is joined into the text of the TOP clause, so it must be a
                ' non-negative whole number for the statement to run.
                Using cmd As New Data.SqlClient.SqlCommand("select top " & noToReturn & " articles.articleno from orderlines inner join articles on orderlines.articleid=articles.articleid", c)
                    If customerNo > 0 Then
                        cmd.CommandText &= " inner join orders on orderlines.orderid=orders.orderid inner join customers on orders.customerid=customers.customerid"
                    End If
                    cmd.CommandText &= " where (orderlines.linetype=0 or orderlines.linetype=3)"
                    If customerNo > 0 Then
                        cmd.CommandText &= " and customers.customerno=@customerno"
                        cmd.Parameters.AddWithValue("customerno", customerNo)
                    End If
                    If weekday > 0 AndAlso weekday <= 7 Then
                        ' SET DATEFIRST 1 is placed in front of the query so that datepart(dw)
                        ' counts Monday as 1 through Sunday as 7, making the weekday filter
                        ' independent of the server's language setting.
                        cmd.CommandText = "Set DateFirst 1;" & cmd.CommandText
                        cmd.CommandText &= " and datepart(dw, orderlines.OrderLineDate)=@old"
                        cmd.Parameters.AddWithValue("old", weekday)
                    End If
                    If weeksBack > 0 Then
                        cmd.CommandText &= " and orderlines.OrderLineDate>@fromDate"
                        ' Cut-off is counted back in whole weeks from now: weeksBack 4 gives now
                        ' minus 28 days, and only lines dated after that moment are included.
                        cmd.Parameters.AddWithValue("fromDate", Now.AddDays(weeksBack * -7))
                    End If
                    cmd.CommandText &= " group by articles.articleno order by sum(orderlines.count) desc"
                    c.Open()
                    Using sdr As Data.SqlClient.SqlDataReader = cmd.ExecuteReader()
                        While sdr.Read
                            ' Rows with a null article number are skipped, so the list can hold
                            ' fewer entries than noToReturn.
                            If Not sdr.IsDBNull(0) Then
                                retVal.Add(sdr.GetString(0))
                            End If
                        End While
                    End Using
                End Using
            End Using
            Return New ArticleNoList(retVal)
        End Function


        ''' <summary>
        ''' Looks the article up by number; an ID of 0 means it was not found, and the script then
        ''' receives Nothing.
        ''' </summary>
        Public Function GetArticleInfo(ByVal articleNo As String) As ArticleInfo
            Dim article As New Article(articleNo)
            If article.ID > 0 Then
                Return New ArticleInfo(article)
            End If
            Return Nothing
        End Function

        ''' <summary>
        ''' Loads every article whose MainGroupId equals the given ID. An empty group gives an empty
        ''' collection, never Nothing.
        ''' </summary>
        Public Function GetArticleInfos(ByVal articleGroupId As Integer) As ArticleInfos
            Dim retVal As New ArticleInfos
            Dim sl As SmartList(Of Article) = New SmartList(Of Article)("MainGroupId=" & articleGroupId)
            If sl.Count > 0 Then
                For Each i As Article In sl
                    retVal.Add(New ArticleInfo(i))
                Next
            End If
            Return retVal
        End Function

        ''' <summary>
        ''' Builds the favourite pages for one favourites group, in page, line and position order.
        ''' The page number is used as read (a row on page 2 gets the default name Page 3); a row at
        ''' position 0 carries the page's name, and every other row names an article in its Command
        ''' column.
        ''' </summary>
        Public Function GetFavouriteArticleInfos(ByVal groupNo As Integer) As FavouritePages
            Dim retVal As New FavouritePages
            Using cn As New Data.SqlClient.SqlConnection(Database.CurrentDatabase)
                ' Only rows with page above 0 are read, which guarantees the first accepted row
                ' differs from oldPage's starting value 0, so currentPage is always created before
                ' it is used.
                Using cmd As New Data.SqlClient.SqlCommand("Select Page, Line, Position, Command, Text from Favourites where GroupID=@GroupId and page>0 order by page, line, position", cn)
                    cmd.Parameters.AddWithValue("GroupId", groupNo)
                    cn.Open()
                    Using sdr As Data.SqlClient.SqlDataReader = cmd.ExecuteReader()
                        If sdr.HasRows Then
                            Dim oldPage As Integer
                            Dim currentPage As FavouritePage
                            While sdr.Read
                                ' A row is used when it is a page-name row at position 0, or when
                                ' its Command is not null and contains neither ";;" nor "%"; other
                                ' commands are not article numbers and are dropped.
                                If sdr.GetInt32(2) = 0 _
                                    OrElse Not (sdr.IsDBNull(3) OrElse sdr.GetString(3).Contains(";;") OrElse sdr.GetString(3).Contains("%")) Then
                                    ' Rows arrive sorted by page, so a change of page number means
                                    ' a new page starts; a page whose rows were all dropped is
                                    ' never created.
                                    If oldPage <> sdr.GetInt32(0) Then
                                        oldPage = sdr.GetInt32(0)
                                        currentPage = New FavouritePage
                                        currentPage.Name = "Page " & (oldPage + 1)
                                        retVal.Add(currentPage)
                                    End If
                                    If sdr.GetInt32(2) = 0 Then
                                        currentPage.Name = sdr.GetString(4)
                                    Else
                                        Dim article As New Article(sdr.GetString(3))
                                        ' Command values that do not resolve to an article (ID 0)
                                        ' are left out of the page without an error.
                                        If article.ID > 0 Then
                                            currentPage.Articles.Add(New ArticleInfo(article))
                                        End If
                                    End If
                                End If
                            End While
                        End If
                    End Using
                End Using
            End Using
            Return retVal
        End Function


        ''' <summary>
        ''' Sets the order's employee and remembers it for later sales. Lines already on the order
        ''' whose employee ID is still 0 receive this employee; lines with an employee keep it.
        ''' </summary>
        Public Function SetEmployeeId(ByVal value As Integer) As Boolean
            Try
                mOrder.Employee.ID = value
                mLastEmployeeID = mOrder.Employee.ID
                For Each ol As OrderLine In mOrder.OrderLines
                    If ol.Employee.ID = Nothing Then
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
        ''' Saves the current order as an order template with the given ID, prints its order
        ''' document and, if the template asks for it, a picking list, then clears the order for the
        ''' next sale.
        ''' </summary>
        Public Function SaveToOrderTemplate(ByVal value As Integer) As Boolean
            Try
                mOrder.OrderTemplate.ID = value
                ' Templates marked to print an invoice are refused, since the web register cannot
                ' invoice directly, as the message says; the order type is left unchanged in that
                ' case.
                If mOrder.OrderTemplate.PrintInvoice Then
                    mLastError = "Kan ikke lagre til denne ordremalen da man ikke kan direktefakturere med webkasse"
                    Return False
                End If

                mOrder.SetOrderType(OrderType.OrderTemplate)

                If mOrder.IsValid Then
                    ' The status display is unloaded in the Finally block, so it disappears even
                    ' when saving or printing throws. Clear is reached only if nothing threw;
                    ' otherwise the outer Catch reports the error and the order is kept.
                    Dim stat As New Status(String.Format(My.Resources.OrdersLocalizedStrings.SaveOrderTemplateStatus, mOrder.OrderTemplate.Name))
                    Try
                        mOrder.Save()
                        Dim pod As New PrintOrderDocument(mOrder, Nothing, Nothing)
                        If mOrder.OrderTemplate.PrintPickingList Then
                            Dim ppl As New PrintPickingList(mOrder, True)
                        End If
                    Finally
                        stat.Unload()
                    End Try
                    mOrder.Clear()
                Else
                    mLastError = mOrder.Error
                    Return False
                End If
            Catch ex As Exception
                mLastError = ex.Message
                Return False
            End Try
            Return True
        End Function

        ''' <summary>
        ''' Adds one unit of the article; returns True when a line was added. The numbered variants
        ''' below differ only in which of count, price and discount they pass.
        ''' </summary>
        Public Function AddOrderLine(ByVal ArticleNo As String) As Boolean
            Return AddOrderLineInternal(ArticleNo, 1, Nothing, Nothing) <> 0
        End Function

        Public Function AddOrderLine2(ByVal ArticleNo As String, ByVal Count As Double) As Boolean
            Return AddOrderLineInternal(ArticleNo, Count, Nothing, Nothing) <> 0
        End Function

        ''' <summary>
        ''' Unlike the other overloads, returns the count actually put on the line, such as a weight
        ''' read from the scale, or 0 on failure.
        ''' </summary>
        Public Function AddOrderLine2b(ByVal ArticleNo As String, ByVal Count As Double) As Double
            Return AddOrderLineInternal(ArticleNo, Count, Nothing, Nothing)
        End Function

        Public Function AddOrderLine3(ByVal ArticleNo As String, ByVal Count As Double, ByVal Price As Double) As Boolean
            Return AddOrderLineInternal(ArticleNo, Count, Price, Nothing) <> 0
        End Function
        ''' <summary>
        ''' Takes discount before price but passes them to AddOrderLineInternal in its price,
        ''' discount order, so the result matches AddOrderLine5.
        ''' </summary>
        Public Function AddOrderLine4(ByVal ArticleNo As String, ByVal Count As Double, ByVal Discount As Double, ByVal Price As Double) As Boolean
            Return AddOrderLineInternal(ArticleNo, Count, Price, Discount) <> 0
        End Function

        Public Function AddOrderLine5(ByVal ArticleNo As String, ByVal Count As Double, ByVal Price As Double, ByVal Discount As Double) As Boolean
            Return AddOrderLineInternal(ArticleNo, Count, Price, Discount) <> 0
        End Function

        ''' <summary>
        ''' Creates a line on mOrder, fills it, and adds it only when it validates. Returns the
        ''' line's count, which is above 0 on success, and 0 with mLastError set on failure.
        ''' </summary>
        Private Function AddOrderLineInternal(ByVal ArticleNo As String, ByVal count As Decimal, ByVal Price As Nullable(Of Decimal), ByVal Discount As Nullable(Of Decimal)) As Double
            Dim ol As New OrderLine(mOrder)

            Try
                ' The handler is attached before ArticleNo is assigned, so a CountWanted raised
                ' while the article is set (a weight or tare prompt) reaches CountWanted below.
                AddHandler ol.CountWanted, AddressOf CountWanted
                ol.ArticleNo = ArticleNo
                ' The passed count is used only when setting the article left the count at its
                ' default; a count already set, for example by the scale dialog, wins.
                If ol.Count = Nothing Then
                    ol.Count = count
                End If
                ' Price and discount overwrite the article's own values only when the caller
                ' supplied them; Nothing keeps the article's values.
                If Price.HasValue Then
                    ol.Price = Price.Value
                End If
                If Discount.HasValue Then
                    ol.Discount = Discount.Value
                End If
                If ol.IsValid Then
                    mOrder.OrderLines.Add(ol)
                    Return ol.Count
                Else
                    mLastError = ol.Error
                    Return 0
                End If
            Catch ex As Exception
                mLastError = ex.Message
                Return 0
            End Try
        End Function


        ''' <summary>
        ''' Answers an order line's request for a count. Setting e.Count and e.CountSpecified hands
        ''' the value back to the line, and CountSpecified False reports that the user cancelled.
        ''' </summary>
        Private Sub CountWanted(ByVal sender As Object, ByVal e As CountWantedEventArgs)
            ' The scale's serial connection is opened on first need, with every port and parsing
            ' setting from setup; once open it is reused.
            If mSetup.WeightInUse AndAlso Not Weight.IsOpen Then
                Weight.Init(mSetup.WeightPort, _
                            mSetup.WeightBaudRate, _
                            mSetup.WeightParity, _
                            mSetup.WeightBits, _
                            mSetup.WeightStopBits, _
                            mSetup.WeightHandShake, _
                            mSetup.WeightMinValue, _
                            mSetup.WeightStartPos, _
                            mSetup.WeightLength, _
                            mSetup.WeightDecimalSeparator, _
                            mSetup.WeightCommand, _
                            mSetup.WeightFactor, _
                            mSetup.WeightSendSuffix, _
                            mSetup.WeightReceiveTerminator, _
                            mSetup.WeightReadTimeout, _
                            mSetup.WeightReadRetries)
            End If
            Select Case e.CountType
                Case CountWantedEventArgs.CountTypeEnum.Weight
                    Using d As New ReadWeightForm()
                        d.MinWeight = e.MinCount
                        If d.ShowDialog = DialogResult.OK Then
                            ' The result of TryParse is ignored, so text that does not parse still
                            ' marks the count as given, with e.Count at 0.
                            Decimal.TryParse(d.TextBox1.Text, e.Count)
                            e.CountSpecified = True
                        Else
                            e.CountSpecified = False
                        End If
                    End Using
                Case CountWantedEventArgs.CountTypeEnum.Tare
                    Using d As New Touch.NumInput()
                        ' The dialog's heading is set to a Norwegian prompt asking for the tare of
                        ' the item, and its title to Tara.
                        d.Controls("Heading").Text = "Angi tara for varen"
                        d.Text = "Tara"
                        If d.ShowDialog = DialogResult.OK Then
                            ' For tare, unparsable input counts as cancelled rather than as 0.
                            If Decimal.TryParse(d.Controls("Answer").Text, e.Count) Then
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
        ''' Stores the order reference. Park uses it to find an existing parked order when
        ''' references are asked for.
        ''' </summary>
        Public Function SetReference(ByVal value As String) As Boolean
            Try
                mOrder.Reference = value
            Catch ex As Exception
                mLastError = ex.Message
                Return False
            End Try
            Return True
        End Function

        Public Function SetAlternativeTax(ByVal value As Boolean) As Boolean
            Try
                mOrder.AlternativeTax = value
            Catch ex As Exception
                mLastError = ex.Message
                Return False
            End Try
            Return True
        End Function

        ''' <summary>
        ''' Clearing raises Cleared, so the order is also reinitialised with the register's
        ''' defaults.
        ''' </summary>
        Public Function Clear() As Boolean
            Try
                Me.mOrder.Clear()
            Catch ex As Exception
                mLastError = ex.Message
                Return False
            End Try
            Return True
        End Function


        ''' <summary>
        ''' Parks the order. When references are asked for and another order of type 0 for the same
        ''' customer already has this reference, the lines either move onto that order
        ''' (JoinExisting) or the call fails. Otherwise the order is saved as parked, a picking list
        ''' may print, and the order is cleared.
        ''' </summary>
        Public Function Park(ByVal JoinExisting As Boolean) As Boolean
            Try
                mOrder.SetOrderType(OrderType.Parked)
                If mOrder.IsValid Then
                    Dim a As New Order
                    ' hvis vi har inntasting av referanse så vi må slå opp etter at denne referansen allerede finnes eller ikke 
                    If msetup.AskReference AndAlso a.Fetch("OrderType=0 and OrderID <> " & mOrder.ID & " and CustomerID=" & mOrder.Customer.ID & " and Reference='" & mOrder.Reference.Replace("'", "''") & "'") Then
                        If JoinExisting Then
                            ' Each line is reparented before being added, so it is saved with the
                            ' existing order.
                            For Each ol As OrderLine In mOrder.OrderLines
                                ol.SetParent(a)
                                a.OrderLines.Add(ol)
                            Next
                            a.Save()
                            Me.PrintPickingList()
                            a = Nothing
                            ' The lines are removed from mOrder before it is deleted, so only the
                            ' moved lines remain on the existing order.
                            mOrder.OrderLines.Clear()
                            mOrder.Delete()
                        Else
                            mLastError = "Det finnes allerede en ordre merket " & mOrder.Reference
                            Return False
                        End If
                    Else
                        mOrder.Save()
                        Me.PrintPickingList()
                        mOrder.Clear()
                    End If
                Else
                    mLastError = mOrder.Error
                    Return False
                End If
            Catch ex As Exception
                mLastError = ex.Message
                Return False
            End Try
            Return True
        End Function

        ''' <summary>
        ''' Pays the whole order with one gift card. A card that cannot cover the full amount is
        ''' refused, because no partial payment path exists. A centrally hosted card service is used
        ''' when configured; otherwise a local gift card article with serial numbers.
        ''' </summary>
        Public Function PayByGiftcard(ByVal GiftCardNo As String) As Boolean
            If String.IsNullOrEmpty(GiftCardNo) Then
                mLastError = "Du må angi gavekortnummer"
                Return False
            End If

            Try
                mOrder.SetOrderType(OrderType.Invoice)
                If mOrder.IsValid Then
                    Dim AmountLeft As Decimal = mOrder.Amount
                    If Setup.SharedCentralizedGiftCardId > 0 Then
                        Dim GiftCardNumber As String = GiftCardNo.Trim
                        Dim s As New PCKBO.no.galderel.GaldeRelGiftCard.GaldeRelGiftCard
                        Dim res As PCKBO.no.galderel.GaldeRelGiftCard.GiftCardDetails = s.CheckBalance(mSetup.LicenceNo, GiftCardNumber, My.Computer.Name & "\" & My.User.Name, Encrypting.Encrypt(My.Computer.Name & "\" & My.User.Name, "ENCRYPTION_KEY_PLACEHOLDER"))
                        If res.Result = 0 Then
                            ' Example: amount 250 and balance 300 passes; amount 350 and balance
                            ' 300 fails, and the message shows the remaining 300.
                            If res.CurrentAmount >= AmountLeft Then
                                Dim r As PCKBO.no.galderel.GaldeRelGiftCard.GiftCardUse = s.Use(mSetup.LicenceNo, GiftCardNumber, AmountLeft, My.Computer.Name & "\" & My.User.Name, Encrypting.Encrypt(My.Computer.Name & "\" & My.User.Name, "ENCRYPTION_KEY_PLACEHOLDER"))
                                If r.Result = 0 Then
                                    mOrder.CashPayments.Add(New CashPayment(-10, mOrder, r.Amount, r.GiftCardNo, r.ID, 0, Nothing))
                                    If Not SetupUI.GetDoNotShowGiftCardSummary Then
                                        Using dlg As New PCKGiftCardSummaryForm(r.GiftCardNo, r.InitialAmount, r.PreviousAmount, r.Amount, r.CurrentAmount, 0)
                                            dlg.ShowDialog()
                                        End Using
                                    End If
                                    ' CompleteSale has saved nothing usable when it returns False,
                                    ' so the payment is removed from the order and the draw is
                                    ' cancelled. The message then says whether reversing the card
                                    ' use succeeded.
                                    If Not Me.CompleteSale(False) Then
                                        mOrder.CashPayments.Clear()
                                        If s.CancelUse(mSetup.LicenceNo, r.ID, r.Amount, My.Computer.Name & "\" & My.User.Name, Encrypting.Encrypt(My.Computer.Name & "\" & _
                                                                                                                                         My.User.Name, "ENCRYPTION_KEY_PLACEHOLDER")).Result = 0 Then
                                            mLastError = "Kunne ikke gjennomføre salget!" & vbCrLf & "Gavekortet bruken er reversert"
                                        Else
                                            mLastError = "Kunne ikke gjennomføre salget og vi klarte ikke reversere gavekort transaksjonen! " & vbCrLf & _
                                            "Si ifra i kassa"
                                        End If
                                        Return False
                                    Else
                                        Return True
                                    End If
                                Else
                                    mLastError = r.ErrorMessage
                                    Return False
                                End If
                            Else
                                mLastError = "Ikke nok penger på gavekortet" & vbCrLf & "(Rest: " & res.CurrentAmount.ToString("n") & ")"
                                Return False
                            End If
                        Else
                            mLastError = res.ErrorMessage
                            Return False
                        End If
                    ElseIf mSetup.GiftCardArticleID > 0 Then
                        Dim a As New Article(mSetup.GiftCardArticleID)
                        If a.SerialNumbers > Article.SerialNumbersEnum.NoSerialNumbers Then
                            Dim GiftCardNumber As String = GiftCardNo.Trim
                            ' A card already used as a payment of type -3 on this order is
                            ' refused, so one card cannot be applied twice.
                            For Each cp2 As CashPayment In mOrder.CashPayments
                                If cp2.CashPaymentType = -3 AndAlso cp2.SerialNumber.SerialNumber = GiftCardNumber Then
                                    mLastError = "Dette gavekortet er allerede brukt på ordren. Fjern den forrige og legg inn nytt beløp..."
                                    Return False
                                End If
                            Next
                            Dim rest As Decimal = GiftCard.GetBalance(GiftCardNumber)
                            If rest > 0 Then
                                If rest >= AmountLeft Then
                                    If AmountLeft > rest Then
                                        AmountLeft = rest
                                    End If
                                    If Not SetupUI.GetDoNotShowGiftCardSummary Then
                                        Dim initialAmount As Decimal = GiftCard.GetSale(GiftCardNumber)
                                        ' The summary shows initial value, amount used before,
                                        ' this amount and what remains. Example: initial 500,
                                        ' balance 300 and amount 120 gives used before 200 and
                                        ' remaining 180.
                                        Using dlg As New PCKGiftCardSummaryForm(GiftCardNumber, initialAmount, initialAmount - rest, AmountLeft, rest - AmountLeft, 0)
                                            dlg.ShowDialog()
                                        End Using
                                    End If
                                    Dim sn As New SerialNumber()
                                    ' The card's serial number record is fetched, or created and
                                    ' saved with the gift card type when it does not exist, so the
                                    ' payment always refers to a stored serial number.
                                    If Not sn.Fetch("ArticleID=" & a.ID & " and SerialNumber='" & GiftCardNumber.Replace("'", "''") & "'") Then
                                        sn.SerialNumber = GiftCardNumber
                                        sn.Article.ID = mSetup.GiftCardArticleID
                                        sn.InType = SerialNumberInType.GiftCard
                                        sn.AcceptChanges()
                                    End If
                                    mOrder.CashPayments.Add(New CashPayment(-3, AmountLeft, mOrder, sn))
                                    If Not Me.CompleteSale(False) Then
                                        mOrder.CashPayments.Clear()
                                        mLastError = "Kunne ikke gjennomføre salget!" & vbCrLf & "Gavekortet bruken er reversert"
                                        Return False
                                    Else
                                        Return True
                                    End If
                                Else
                                    mLastError = "Ikke nok penger på gavekortet" & vbCrLf & "(Rest: " & rest.ToString("n") & ")"
                                    Return False
                                End If
                            Else
                                mLastError = "Dette gavekortet er brukt opp."
                                Return False
                            End If
                        Else
                            mLastError = "Kan ikke bruke gavekort uten serienummer på selvbetjent kasse."
                            Return False
                        End If
                    Else
                        mLastError = "Gavekort er ikke satt opp på denne kassen."
                        Return False
                    End If
                Else
                    mLastError = mOrder.Error
                    Return False
                End If
            Catch ex As Exception
                mLastError = ex.Message
                Return False
            End Try
            Return True
        End Function

        ''' <summary>
        ''' Pays the whole order by card through the integrated bank terminal and completes the
        ''' sale: save, signature, receipt, labels, order document and picking list. Without an
        ''' integrated terminal it fails before anything is saved.
        ''' </summary>
        Public Function Pay() As Boolean
            Try
                mOrder.SetOrderType(OrderType.Invoice)
                If mOrder.IsValid Then
                    Dim itu As Boolean = False
                    If msetup.ITUInUse Then
                        If Not Navigation.SharedItuForm Is Nothing Then
                            Navigation.SharedItuForm.Amount = mOrder.Amount
                            Navigation.SharedItuForm.PurchaseAmount = mOrder.Amount
                            Navigation.SharedItuForm.Operation = ItuFormOperationEnum.Purchase
                            Navigation.SharedItuForm.ShowDialog()
                            ' HostReady here means the terminal could not be reached, and
                            ' TransactionNotApproved means a declined card; both stop before the
                            ' order is saved.
                            Select Case Navigation.SharedItuForm.Result
                                Case ItuFormResultEnum.HostReady
                                    mLastError = "Bankterminal: Ikke kontakt med terminal: " & Navigation.SharedItuForm.LastStatus
                                    Return False
                                Case ItuFormResultEnum.TransactionNotApproved
                                    mLastError = "Bankterminal: Ikke godkjent. Siste statusmelding: " & Navigation.SharedItuForm.LastStatus
                                    Return False
                                Case ItuFormResultEnum.CreditApproved
                                    ' A card payment is recorded only when AccumulatorUpdate is
                                    ' below the character code of "0"; the terminal's receipt text
                                    ' is added either way.
                                    If Navigation.SharedItuForm.AccumulatorUpdate < Asc("0"c) Then
                                        mOrder.CashPayments.Add(New CashPayment(Navigation.SharedItuForm.CardIssuer, mOrder, Navigation.SharedItuForm.Amount, If(Navigation.SharedItuForm.InternalReference, String.Empty), 0, Navigation.SharedItuForm.Extra, Navigation.SharedItuForm.OptionalData))
                                    End If
                                    mOrder.AddRecieptText(Navigation.SharedItuForm.PrintText)
                                    ' Signature verification means the customer must sign the
                                    ' terminal receipt; the flag triggers a prompt after printing.
                                    If Navigation.SharedItuForm.VerificationMethod = ItuFormVerificationMethodEnum.SignatureLine Then
                                        itu = True
                                    End If
                            End Select
                        Else
                            mLastError = "Noe er galt med bankterminalen. Kontakt systemansvarlig."
                            Return False
                        End If
                    Else
                        mLastError = "Kan ikke betale siden bankterminalen ikke er integrert med kassa. Kontakt systemansvarlig."
                        Return False
                    End If

                    mOrder.InvoiceDate = Date.Now()
                    mOrder.DueDate = Date.Now()
                    mOrder.Save()
                    ' A saved sale without a signature entry is removed from the database again
                    ' and the order cleared; if even that throws, the same message is returned.
                    If Not SignatureLog.GenerateSignature(mOrder) Then
                        Try
                            mOrder.DeleteFromDb()
                            mOrder.Clear()
                            mLastError = "Noe galt skjedde ved lagring av ordren"
                            Return False
                        Catch
                            mLastError = "Noe galt skjedde ved lagring av ordren"
                            Return False
                        End Try
                    End If
                    ' Failures while printing the receipt, labels or order document are swallowed,
                    ' because the sale is already saved and signed at this point.
                    Try
                        Dim pco As New PrintCashOrder() With {.Order = mOrder}
                        pco.Print(mSetup.CashPrinter, False)
                        pco.PrintArticleLabels(mSetup.LabelPrinter)
                        If itu Then
                            Touch.MessageBox.ShowBox("Banktransaksjonen krever underskrift." & vbCrLf & vbCrLf & "Skriv under og lever den i kassa", "Krever underskrift", False)
                        End If
                    Catch ex As Exception
                    End Try
                    Try
                        Dim d As New PrintOrderDocument(mOrder, mSetup, Nothing)
                    Catch
                        ' ignorer hvis noe galt skjer 
                    End Try
                    Me.PrintPickingList()
                    mOrder.Clear()
                Else
                    mLastError = mOrder.Error
                    Return False
                End If
            Catch ex As Exception
                mLastError = ex.Message
                Return False
            End Try
            Return True
        End Function

        ''' <summary>
        ''' Reprints the current employee's latest receipt on the cash printer; see
        ''' PrintLastCashOrder.
        ''' </summary>
        Public Function PrintLastReceipt() As Boolean
            Try
                Return PrintLastCashOrder(mSetup.CashPrinter)
            Catch ex As Exception
                mLastError = ex.Message
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Gives the PDF from the last GenerateLastReceiptPdf call as bytes. Nothing means none was
        ''' generated or saving it failed.
        ''' </summary>
        Public Function LastReceiptPdf() As Byte()
            If Not mLastReceiptPdf Is Nothing Then
                Try
                    Dim ms As New IO.MemoryStream()
                    mLastReceiptPdf.Save(ms)
                    Return ms.ToArray
                Catch ex As Exception
                    Return Nothing
                End Try
            Else
                Return Nothing
            End If
        End Function

        ''' <summary>
        ''' Same PDF as LastReceiptPdf, as Base64 text; Nothing in the same cases.
        ''' </summary>
        Public Function LastReceiptPdfBase64() As String
            If Not mLastReceiptPdf Is Nothing Then
                Try
                    Dim ms As New IO.MemoryStream()
                    mLastReceiptPdf.Save(ms)
                    Return Convert.ToBase64String(ms.ToArray)
                Catch ex As Exception
                    Return Nothing
                End Try
            Else
                Return Nothing
            End If
        End Function

        ''' <summary>
        ''' Finds the newest order of type 1 for the current employee in this machine's days-taking
        ''' group and renders its receipt to mLastReceiptPdf. On failure the previous PDF is kept.
        ''' </summary>
        Public Function GenerateLastReceiptPdf() As Boolean
            Try
                Dim eor As New Order
                ' isnull maps orders without a group to 0, so they match only when the machine's
                ' group ID is 0. Sorting by invoice date and then OrderID makes the newest receipt
                ' come first, and Fetch loads that one.
                Dim qs As String = "ordertype=1 and employeeid=" & mOrder.Employee.ID & " and isnull(daystakinggroupid,0)=" & DaysTakingGroup.MachineDtg.ID & " order by invoicedate desc, OrderID desc"
                If eor.Fetch(qs) Then
                    Dim pco As New PrintCashOrder()
                    pco.Order = eor
                    Try
                        mLastReceiptPdf = pco.GetCashOrderPdf(mSetup.CashPrinter)
                    Catch ex As Exception
                        mLastError = ex.Message
                        Return False
                    End Try
                    Return True
                Else
                    mLastError = mOrder.Employee.Name & " har ikke skrevet ut noen kvittering i denne dagsoppgjørsgruppa"
                    Return False
                End If
            Catch ex As Exception
                mLastError = ex.Message
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Regenerates the latest receipt PDF and emails it as CashReceipt.pdf from the register's
        ''' default address. Empty subject or body fall back to Norwegian defaults meaning cash
        ''' receipt and receipt attached.
        ''' </summary>
        Public Function EmailLastReceipt(ByVal [to] As String, ByVal subject As String, ByVal body As String, ByVal bodyIsHtml As Boolean) As Boolean
            If Not GenerateLastReceiptPdf() Then
                Return False
            End If
            Dim attachment As PELLANOR.no.galderel.webservices.EmailAttachment
            Dim ms As New System.IO.MemoryStream()
            Try
                mLastReceiptPdf.Save(ms)
                attachment = PELLANOR.Email.MakeAttachment(ms.ToArray, "CashReceipt.pdf", PELLANOR.no.galderel.webservices.AttachmentTypeEnum.PDF, 0)
            Catch ex As Exception
                mLastError = ex.Message
                Return False
            End Try
            Dim result As String = PELLANOR.Email.SendEmail(False, mSetup.LicenceNo, mSetup.DefaultEmail, mSetup.Name, [to], String.Empty, String.Empty, ObjectBase.IsNullOrEmpty(subject, "Kontantkvittering"), ObjectBase.IsNullOrEmpty(body, "Kvittering er vedlagt"), New PELLANOR.no.galderel.webservices.EmailAttachment() {attachment})
            ' SendEmail reports success with an empty or blank string; any other text is the error
            ' message.
            If String.IsNullOrWhiteSpace(result) Then
                Return True
            Else
                mLastError = result
                Return False
            End If
        End Function


        ''' <summary>
        ''' Prints a picking list for mOrder when setup asks for one on parking; any error is
        ''' ignored so parking or paying is not undone by a printer fault.
        ''' </summary>
        Private Sub PrintPickingList()
            Try
                If mSetup.PickingListWhenParked Then
                    Dim ppl As New PrintPickingList(mOrder, True)
                End If
            Catch
                'ignorer alle feil her.
            End Try
        End Sub

        ''' <summary>
        ''' Prints a copy of the current employee's latest receipt in this machine's days-taking
        ''' group, using the same search as GenerateLastReceiptPdf. Then it prints the order
        ''' template's documents unless setup turns them off; errors there do not change the True
        ''' result.
        ''' </summary>
        Private Function PrintLastCashOrder(ByVal printer As String) As Boolean
            Dim eor As New Order
            Dim qs As String = "ordertype=1 and employeeid=" & mOrder.Employee.ID & " and isnull(daystakinggroupid,0)=" & PCKBO.DaysTakingGroup.MachineDtg.ID & " order by invoicedate desc, OrderID desc"
            If eor.Fetch(qs) Then
                Dim pco As New PrintCashOrder()
                pco.Order = eor
                Try
                    pco.PrintCopy(printer, 0, "*Webregister*", PCKBO.DaysTakingGroup.MachineDtg.ID)
                Catch ex As Exception
                    mLastError = ex.Message
                    Return False
                End Try

                If Not msetup.NoOrderdocumentsCashOrder Then
                    If eor.OrderTemplate.ID > 0 Then
                        If eor.OrderTemplate.OrderDocuments.Count > 0 Then
                            Try
                                Dim pod As New PrintOrderDocument(eor, mSetup, Nothing)
                            Catch
                                ' skal ikke ha problem med kvittering pga ordredokument
                            End Try
                        End If
                    End If
                End If
                Return True
            Else
                mLastError = mOrder.Employee.Name & " har ikke skrevet ut noen kvittering i denne dagsoppgjørsgruppa"
                Return False
            End If
        End Function

        ''' <summary>
        ''' Runs after every Clear. It first checks that this computer and user still have a valid
        ''' login in the database. If not, it retries logging in until it succeeds or the user
        ''' cancels, which exits the application. Then it reapplies the defaults for the next sale.
        ''' </summary>
        Private Sub mOrder_Cleared(ByVal sender As Object, ByVal e As ClearedEventArgs) Handles mOrder.Cleared
            If Not Licence.VerifyLogin(Database.CurrentDatabase, My.Computer.Name, My.User.Name) Then
                Dim lic As New Licence()
                Dim logInOk As Boolean = lic.Login(mSetup)
                Do While Not logInOk
                    ' The message says the database was reset and the user removed, asks whether
                    ' to retry, and warns that cancelling closes the program at once.
                    Dim ShouldITryAgain As DialogResult = MessageBox.Show("Noen har resatt databasen, og fjernet brukeren din." & vbCrLf & vbCrLf & "Prøve på nytt?" & vbCrLf & vbCrLf & "Dersom du avbryter avsluttes GaldeRel umiddelbart", "Ugyldig bruker", MessageBoxButtons.RetryCancel, MessageBoxIcon.Error)
                    If ShouldITryAgain = Windows.Forms.DialogResult.Cancel Then
                        Application.Exit()
                        Exit Sub
                    End If
                    logInOk = lic.Login(mSetup)
                Loop
            End If

            InitOrder()
        End Sub

        ''' <summary>
        ''' Saves the order as an invoice dated now, creates its signature, prints the receipt,
        ''' labels, order document and picking list, then clears the order. Returns False only when
        ''' saving or signing failed; printing errors never fail the sale.
        ''' </summary>
        Private Function CompleteSale(ByVal ItuSignature As Boolean) As Boolean
            Try
                mOrder.SetOrderType(OrderType.Invoice)
                mOrder.InvoiceDate = Date.Now()
                mOrder.DueDate = Date.Now()
                mOrder.Save()
            Catch
                Return False
            End Try
            If Not SignatureLog.GenerateSignature(mOrder) Then
                Try
                    mOrder.DeleteFromDb()
                    mOrder.Clear()
                    mLastError = "Noe galt skjedde ved lagring av ordren"
                    Return False
                Catch
                    mLastError = "Noe galt skjedde ved lagring av ordren"
                    Return False
                End Try
            End If
            Try
                Dim pco As New PrintCashOrder() With {.Order = mOrder}
                pco.Print(mSetup.CashPrinter, False)
                pco.PrintArticleLabels(mSetup.LabelPrinter)
                If ItuSignature Then
                    Touch.MessageBox.ShowBox("Banktransaksjonen krever underskrift." & vbCrLf & vbCrLf & "Skriv under og lever den i kassa", "Krever underskrift", False)
                End If
            Catch
                ' ignorer denne feilen
            End Try
            Try
                Dim d As New PrintOrderDocument(mOrder, mSetup, Nothing)
            Catch
                ' ignorer hvis noe galt skjer 
            End Try
            ' Unlike PrintPickingList, a failure here is shown to the customer, telling them to
            ' report it at the till so the kitchen learns about the order.
            Try
                If mSetup.PickingListWhenParked Then
                    Dim ppl As New PrintPickingList(mOrder, True)
                End If
            Catch X As Exception
                Touch.MessageBox.ShowBox("Kunne ikke skrive ut kjøkkenbong." & vbCrLf & "Si ifra i kassa, så kjøkkenet får beskjed om å lage maten", "Skriverfeil", False)
            End Try
            mOrder.Clear()
            Return True
        End Function

        ''' <summary>
        ''' Changing customer or employee recomputes department, project and accounting object.
        ''' </summary>
        Private Sub mOrder_CustomerIsChanged(ByVal sender As Object) Handles mOrder.CustomerIsChanged
            UpdateDepProObj()
        End Sub

        Private Sub mOrder_EmployeeIsChanged(ByVal sender As Object) Handles mOrder.EmployeeIsChanged
            UpdateDepProObj()
        End Sub

        ''' <summary>
        ''' Before each save on a stand-alone machine type (between Unknown and ClientServer),
        ''' invoices, templates and parked orders not already tied to this employee's group get the
        ''' employee's current days-taking group. A self-service box also reopens its own group if
        ''' it is not open.
        ''' </summary>
        Private Sub mOrder_Saving(ByVal sender As Object, ByVal e As PELLANOR.SavingEventArgs) Handles mOrder.Saving
            If DaysTakingGroup.MachineDtg.MachineType > MachineType.Unknown AndAlso DaysTakingGroup.MachineDtg.MachineType < MachineType.ClientServer Then
                If mOrder.OrderType = OrderType.Invoice OrElse mOrder.OrderType = OrderType.OrderTemplate OrElse (mOrder.OrderType = OrderType.Parked AndAlso mOrder.DaysTakingGroup.MachineId <> mOrder.Employee.ID.ToString) Then
                    mOrder.DaysTakingGroup.ID = DaysTakingGroup.GetCurrentDtg(mOrder.Employee).ID
                End If
                If DaysTakingGroup.MachineDtg.MachineType = MachineType.SelfServiceBox AndAlso DaysTakingGroup.MachineDtg.Status <> DaysTakingGroupStatus.Open Then
                    DaysTakingGroup.MachineDtg.SetStatus(DaysTakingGroupStatus.Open)
                    DaysTakingGroup.MachineDtg.AcceptChanges()
                End If
            End If
        End Sub

        ''' <summary>
        ''' Prompts raised by the order are shown on the touch message box, and the button chosen is
        ''' passed back in e.Result.
        ''' </summary>
        Private Sub mOrder_GuiNotification(ByVal sender As Object, ByVal e As GuiNotification) Handles mOrder.GuiNotification
            e.Result = Touch.MessageBox.ShowBox(e.Message, e.Heading, e.Buttons, e.Icon, MessageBoxDefaultButton.Button1, False)
        End Sub


    End Class

    ''' <summary>
    ''' Indexable collection of favourite pages for script use. Adding is limited to this assembly,
    ''' and an index out of range returns Nothing instead of throwing.
    ''' </summary>
    <ComVisible(True)> _
    Public Class FavouritePages
        Private mList As New List(Of FavouritePage)

        Friend Sub Add(ByVal value As FavouritePage)
            mList.Add(value)
        End Sub

        Public ReadOnly Property Length() As Integer
            Get
                Return mList.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As FavouritePage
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
    ''' One favourites page: its display name and the articles found for it.
    ''' </summary>
    <ComVisible(True)> _
    Public Class FavouritePage
        Public Property Name As String
        Public Property Articles As New ArticleInfos
    End Class

    ''' <summary>
    ''' Plain data about one article for the page: number, name, sales price, whether the count
    ''' comes from the scale, and the image as Base64 JPEG. A parameterless constructor is also
    ''' provided.
    ''' </summary>
    <ComVisible(True)> _
    Public Class ArticleInfo
        Public Sub New()

        End Sub

        Public Sub New(ByVal value As Article)
            ArticleNo = value.ArticleNo
            Name = value.Name
            Price = value.SalesPrice
            CountFromScale = value.CountFromScale
            ' Articles without an image leave Base64Image as Nothing.
            If Not value.Image Is Nothing Then
                Dim ms As New IO.MemoryStream()
                value.Image.Save(ms, System.Drawing.Imaging.ImageFormat.Jpeg)
                Base64Image = Convert.ToBase64String(ms.ToArray)
                ms.Dispose()
            End If

        End Sub

        Public Property ArticleNo As String
        Public Property Name As String
        Public Property Price As Decimal
        Public Property CountFromScale As Boolean
        Public Property Base64Image As String
        ''' <summary>
        ''' Ready to use as an image source in the page; without an image it is only the data URI
        ''' prefix.
        ''' </summary>
        Public ReadOnly Property Base64ImageSrc As String
            Get
                Return "data:image/jpeg;base64," & Base64Image
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Indexable collection of ArticleInfo for script use, filled only inside this assembly. An
    ''' index out of range returns Nothing.
    ''' </summary>
    <ComVisible(True)> _
    Public Class ArticleInfos

        Private mList As New List(Of ArticleInfo)

        Friend Sub Add(ByVal value As ArticleInfo)
            mList.Add(value)
        End Sub

        Public ReadOnly Property Length() As Integer
            Get
                Return mList.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As ArticleInfo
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
    ''' Wraps the list passed in by reference, without copying. Length and the indexer give script
    ''' access, and an index out of range returns Nothing.
    ''' </summary>
    <ComVisible(True)> _
    Public Class ArticleNoList
        Private mList As List(Of String)

        Public Sub New(ByVal value As List(Of String))
            mList = value
        End Sub

        Public ReadOnly Property Length() As Integer
            Get
                Return mList.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As String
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
