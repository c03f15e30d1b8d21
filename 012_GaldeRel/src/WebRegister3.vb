Imports PCKBO
Imports Microsoft.Web.WebView2.Core
Imports Microsoft.Web.WebView2.WinForms
Imports System.Runtime.InteropServices
Imports GARSATOR
Imports PELLANOR
Imports System.Data.SqlClient
Imports System.ComponentModel

''' <summary>
''' Shows a web page full screen in a WebView2 control and exposes an OrderWrapper object to the
''' page's script under the name "galderel", so the page can run a sale. Script builds one working
''' order through the wrapper: it adds lines from article numbers or weight-label barcodes, sets
''' fields and alternatives, and reads data back. It then pays by card terminal, mobile payment or
''' gift card; a successful payment saves, signs, prints and clears the order. Data going back to
''' script is copied into read-only COM-visible snapshot classes that expose Length and Item.
''' Failures usually return False and leave a message for LastError. Clearing the order resets it to
''' the setup defaults.
''' </summary>
Public Class WebRegister3
    ''' <summary>
    ''' Setting Source after InitializeComponent starts CoreWebView2 initialisation. That raises the
    ''' InitializationCompleted handler below, which registers the host object the page needs.
    ''' </summary>
    Public Sub New(ByVal Url As String)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        WebView21.Source = New Uri(Url)

    End Sub

    ''' <summary>
    ''' The wrapper is created here, after the core exists, because AddHostObjectToScript is only
    ''' available on CoreWebView2. Script reaches it through the WebView2 host-object bridge as
    ''' "galderel". It receives CloseMe so script can close this form.
    ''' </summary>
    Private Sub WebView21_CoreWebView2InitializationCompleted(sender As Object, e As CoreWebView2InitializationCompletedEventArgs) Handles WebView21.CoreWebView2InitializationCompleted
        WebView21.CoreWebView2.AddHostObjectToScript("galderel", New OrderWrapper(AddressOf CloseMe))
        ' With both zoom settings off, neither touch pinching nor keyboard/mouse zoom can rescale
        ' the page.
        WebView21.CoreWebView2.Settings.IsPinchZoomEnabled = False
        WebView21.CoreWebView2.Settings.IsZoomControlEnabled = False
    End Sub

    ''' <summary>
    ''' Passed to OrderWrapper as a MethodInvoker and called from its Close method.
    ''' </summary>
    Private Sub CloseMe()
        Me.Close()
    End Sub

    ''' <summary>
    ''' Uses the primary screen's full Bounds rather than its working area, so the form also covers
    ''' the taskbar region.
    ''' </summary>
    Private Sub WebRegister_Load(sender As Object, e As EventArgs) Handles Me.Load
        Me.Left = 0
        Me.Top = 0
        Me.Width = Screen.PrimaryScreen.Bounds.Width
        Me.Height = Screen.PrimaryScreen.Bounds.Height
    End Sub

    ''' <summary>
    ''' COM visibility is required for WebView2 to hand this object to script. It owns the single
    ''' working order mOrder, which is reused from sale to sale. Most public methods catch
    ''' exceptions, store the message in mLastError and return False instead of throwing.
    ''' </summary>
    <ComVisible(True)>
    Public Class OrderWrapper
        ''' <summary>
        ''' Declared WithEvents so the handlers below can answer the order's count prompts, GUI
        ''' notifications, saving, clearing, line deletion and customer/employee changes.
        ''' </summary>
        Private WithEvents mOrder As PCKBO.Order
        ''' <summary>
        ''' Never reset on success, so LastError is only meaningful right after a method has
        ''' returned False.
        ''' </summary>
        Private mLastError As String
        ''' <summary>
        ''' Supplies the defaults used by InitOrder and the printers, scale parameters, licence
        ''' number and gift-card settings used by the payment methods.
        ''' </summary>
        Private mSetup As New Setup
        Private mLastReceiptPdf As C1.C1Pdf.C1PdfDocument

        ''' <summary>
        ''' Invoked by Close; it is Nothing only if the constructor was given Nothing.
        ''' </summary>
        Private mCloseDelegate As MethodInvoker
        ''' <summary>
        ''' Only PayByGiftcard reads this. When True, a gift card may cover less than the amount
        ''' due. It keeps its value across sales because clearing the order does not touch it.
        ''' </summary>
        Private mAllowPartPayment As Boolean

        ''' <summary>
        ''' The order must exist before InitOrder runs, because InitOrder writes into its employee,
        ''' customer, location and shipping sub-objects.
        ''' </summary>
        Sub New(ByVal closeDelegate As MethodInvoker)
            mSetup = New Setup
            Me.mOrder = New PCKBO.Order()
            mOrder.Customer.SetDenyCreate(True)
            mOrder.SetUseGrossPrice(True)
            mCloseDelegate = closeDelegate
            InitOrder()
        End Sub
        ''' <summary>
        ''' Also called from mOrder_Cleared, so every new sale starts with the same employee,
        ''' customer, location, tax mode and shipping method. A UserCashCustomer of 0 means "not
        ''' set" and falls back to the general cash customer.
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
            mOrder.ShippingMethod.Id = mSetup.ShippingMethodId
        End Sub

        ''' <summary>
        ''' Department is taken from the first source with a positive ID, in this order: the
        ''' customer, then the employee, then the setup department, then the standard department. If
        ''' none is positive, the current department is left as it is. Project and AcObject are
        ''' copied only when the customer has a positive value. UpdateDepProAcObj then applies the
        ''' result to the order.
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
            If mOrder.Customer.AcObject.Id > 0 Then
                mOrder.AcObject.Id = mOrder.Customer.AcObject.Id
            End If
            mOrder.UpdateDepProAcObj()
        End Sub

        ''' <summary>
        ''' Returns the message from the most recent failure, or Nothing if none has occurred yet.
        ''' </summary>
        Public Function LastError() As String
            Return mLastError
        End Function

        ''' <summary>
        ''' Any exception from the customer-number setter is reported through LastError instead of
        ''' reaching script.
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

        Public Function SetDoNotMergeLines(ByVal value As Boolean) As Boolean
            Try
                mOrder.SetDoNotMergeLines(value)
            Catch ex As Exception
                mLastError = ex.Message
                Return False
            End Try
            Return True
        End Function

        ''' <summary>
        ''' Always succeeds. The Boolean return only keeps the same calling pattern as the other
        ''' setters.
        ''' </summary>
        Public Function SetAllowPartPayment(ByVal value As Boolean) As Boolean
            mAllowPartPayment = value
            Return True
        End Function

        ''' <summary>
        ''' Reports the host application's assembly version, not a version of the page.
        ''' </summary>
        Public Function GetGalderelVersion() As String
            Return My.Application.Info.Version.ToString()
        End Function


        ''' <summary>
        ''' Builds one SQL statement piece by piece. The joins must be appended before the WHERE
        ''' clause and the GROUP BY last, so the order of the appends matters. For the general cash
        ''' customer no customer filter is added, so order lines from every customer count. Rows are
        ''' grouped by article and ranked by total quantity sold, with the most recent sale breaking
        ''' ties.
        ''' </summary>
        Public Function GetTopXArticles(ByVal weekdayValue As Weekday, ByVal noToReturn As Integer, ByVal weeksBack As Integer) As ArticleInfos
            Dim ais As New ArticleInfos()
            Using conn As New SqlConnection(Database.CurrentDatabase)
                ' noToReturn is an Integer, so concatenating it into TOP cannot inject text. A
                ' value of 0 returns an empty collection.
                Using command As New SqlCommand("select top " & noToReturn & " articleid from orderlines", conn)
                    If mOrder.Customer.CustomerNo <> mSetup.CashCustomer Then
                        command.CommandText &= " inner join orders on orderlines.orderid=orders.orderid inner join customers on orders.customerid=customers.customerid"
                    End If
                    command.CommandText &= " where (linetype=0 or linetype=3)"
                    If mOrder.Customer.CustomerNo <> mSetup.CashCustomer Then
                        command.CommandText &= " and customers.customerno=@customerno"
                        command.Parameters.AddWithValue("customerno", mOrder.Customer.CustomerNo)
                    End If
                    ' Only values 1 to 7 filter by weekday; any other value means all days.
                    If weekdayValue > 0 AndAlso weekdayValue <= 7 Then
                        ' Prepended to the batch so it is in effect when DATEPART runs. With
                        ' DATEFIRST 1, Monday is 1 and Sunday is 7, so a weekdayValue of 1 selects
                        ' Monday sales.
                        command.CommandText = "Set DateFirst 1;" & command.CommandText
                        command.CommandText &= " and datepart(dw, OrderLineDate)=@old"
                        command.Parameters.AddWithValue("old", weekdayValue)
                    End If
                    ' A positive weeksBack keeps lines newer than that many weeks before now. For
                    ' example, 4 keeps lines after the moment 28 days ago.
                    If weeksBack > 0 Then
                        command.CommandText &= " and OrderLineDate>@fromDate"
                        command.Parameters.AddWithValue("fromDate", Now.AddDays(weeksBack * -7))
                    End If
                    command.CommandText &= " group by articleid order by sum(orderlines.count) desc, max(orderlines.orderlinedate) desc"
                    conn.Open()
                    Using reader As SqlDataReader = command.ExecuteReader
                        While reader.Read
                            ' A NULL article id, for example from non-article lines grouped
                            ' together, is skipped rather than turned into an article.
                            If Not reader.IsDBNull(0) Then
                                ais.Add(New ArticleInfo(New Article(reader.GetInt32(0))))
                            End If
                        End While
                    End Using
                End Using
            End Using
            Return ais
        End Function

        ''' <summary>
        ''' Returns a detached copy. Later changes to mOrder are not reflected in an Order already
        ''' handed to script, so script must call this again to refresh.
        ''' </summary>
        Public Function GetOrder() As Order
            Dim lines As New List(Of OrderLine)()
            For Each ol In mOrder.OrderLines
                lines.Add(New OrderLine(ol.ArticleNo, ol.Description, ol.Count, ol.Price, ol.Discount, ol.Amount, ol.Info))
            Next
            Return New Order(mOrder.Customer.Name, mOrder.Employee.Name, mOrder.Reference, mOrder.AlternativeTax, lines.ToArray())
        End Function
        ''' <summary>
        ''' The index is zero-based into the live OrderLines, the same numbering GetOrder returns.
        ''' An out-of-range index is caught and reported through LastError.
        ''' </summary>
        Public Function RemoveOrderLine(ByVal index As Integer) As Boolean
            Try
                mOrder.OrderLines.RemoveAt(index)
            Catch ex As Exception
                mLastError = ex.Message
                Return False
            End Try
            Return True
        End Function

        ''' <summary>
        ''' Each Favourites row with Position 0 carries a page heading in Text. Every other row
        ''' carries an article number in Command. Pages are emitted in page order, each holding its
        ''' articles in line and position order.
        ''' </summary>
        Public Function GetFavouriteArticleInfos(ByVal groupNo As Integer) As FavouritePages
            Dim lastPage As Integer
            Dim fp As FavouritePage
            Dim fps As New FavouritePages

            Using cn As New SqlConnection(Database.CurrentDatabase)
                Using cm As New SqlCommand("Select Page, Line, Position, Command, Text from Favourites where GroupID=@GroupId and page>0 order by page, line, position", cn)
                    cm.Parameters.AddWithValue("GroupId", groupNo)
                    cn.Open()
                    Using rd As SqlDataReader = cm.ExecuteReader
                        If rd.HasRows Then

                            While rd.Read
                                ' AndAlso binds tighter than OrElse. A row is therefore kept if it
                                ' is a heading row, or if its Command is non-null and contains
                                ' neither ";;" nor "%".
                                If rd.GetInt32(2) = 0 OrElse Not rd.IsDBNull(3) AndAlso Not rd.GetString(3).Contains(";;") AndAlso Not rd.GetString(3).Contains("%") Then

                                    ' lastPage starts at 0 and the query only returns pages above
                                    ' 0, so the first kept row always opens a new page. This also
                                    ' makes sure fp is assigned before it is used.
                                    If lastPage <> rd.GetInt32(0) Then
                                        lastPage = rd.GetInt32(0)
                                        fp = New FavouritePage()
                                        ' In VB, + binds tighter than &, so page 3 gets the
                                        ' default name "Page 4". A heading row on that page later
                                        ' replaces it.
                                        fp.Name = "Page " & lastPage + 1
                                        fps.Add(fp)
                                    End If
                                    If rd.GetInt32(2) = 0 Then
                                        fp.Name = rd.GetString(4)
                                    Else
                                        Dim art As New Article(rd.GetString(3))
                                        ' Articles whose number does not resolve (ID 0) are
                                        ' dropped silently.
                                        If art.ID > 0 Then
                                            fp.Articles.Add(New ArticleInfo(art))
                                        End If
                                    End If
                                End If
                            End While

                        End If
                    End Using
                End Using
            End Using

            Return fps

        End Function

        ''' <summary>
        ''' Lines that have no employee (Id 0) also receive the new one. Lines that already have an
        ''' employee keep theirs.
        ''' </summary>
        Public Function SetEmployeeId(ByVal value As Integer) As Boolean
            Try
                mOrder.Employee.Id = value
                For Each ol In mOrder.OrderLines
                    If ol.Employee.Id = 0 Then
                        ol.Employee.Id = mOrder.Employee.Id
                    End If
                Next
            Catch ex As Exception
                mLastError = ex.Message
                Return False
            End Try
            Return True
        End Function


        ''' <summary>
        ''' Only templates that do not print invoices are accepted. The order is switched to the
        ''' OrderTemplate type, validated, saved under a status window and then cleared. Every
        ''' failure resets the type to None, so the same order can still be edited or paid.
        ''' </summary>
        Public Function SaveToOrderTemplate(ByVal value As Integer) As Boolean
            Try
                mOrder.OrderTemplate.Id = value
                If mOrder.OrderTemplate.PrintInvoice Then
                    mLastError = "Kan ikke lagre til denne ordremalen da man ikke kan direktefakturere med webkasse"
                    Return False
                End If
                mOrder.SetOrderType(OrderType.OrderTemplate)
                If mOrder.IsValid Then
                    Dim statusWindow As New Status(String.Format(My.Resources.OrdersLocalizedStrings.SaveOrderTemplateStatus, mOrder.OrderTemplate.Name))
                    ' The exception is rethrown to the outer handler; Finally makes sure the
                    ' status window is unloaded whether or not Save succeeds.
                    Try
                        mOrder.Save()
                    Catch ex As Exception
                        Throw
                    Finally
                        statusWindow.Unload()
                    End Try

                    ' These document objects are only constructed. Any exception from them is
                    ' ignored, so a printing problem never turns an already saved template into a
                    ' failure.
                    Try
                        Dim por As New PrintOrderDocument(mOrder, Nothing, Nothing)
                        If mOrder.OrderTemplate.PrintPickingList Then
                            Dim ppl As New PCKBO.PrintPickingList(mOrder, True)
                        End If
                    Catch ex As Exception
                    End Try

                    mOrder.Clear()
                Else
                    mLastError = mOrder.Error
                    mOrder.SetOrderType(OrderType.None)
                    Return False
                End If
            Catch ex As Exception
                mLastError = ex.Message
                mOrder.SetOrderType(OrderType.None)
                Return False
            End Try
            Return True
        End Function

        ''' <summary>
        ''' Treats a barcode as a weight label only when all of these hold: it is a valid GTIN-13,
        ''' its two-digit prefix is between "20" and "25", no article has it as a number, and no EAN
        ''' record holds it. String comparison works here because both sides are two digits. Any
        ''' other barcode goes to the order's normal AddOrderLine.
        ''' </summary>
        Private Sub AddBarCode(ByVal Barcode As String)
            If Ean.IsGTIN13(Barcode) AndAlso
                            Barcode.Substring(0, 2) >= "20" AndAlso
                            Barcode.Substring(0, 2) <= "25" AndAlso
                            (New Article(Barcode)).ID = 0 AndAlso
                            Not EanNo.Exists(Barcode) Then
                'Ean13 som ikke svarer til en artikkel, men som har Vektetikett-format
                Dim articleNo As String = Barcode.Substring(2, 6)
                Dim value As Integer
                ' Digits 2 to 7 are the article number and digits 8 to 11 the encoded value; digit
                ' 12 is not read. For example, prefix 20, article "123450" and value 1250 gives
                ' 12.50. With a sales price of 25, the line gets Count 0.5 and Amount 12.50.
                If Integer.TryParse(Barcode.Substring(8, 4), value) Then
                    Select Case Barcode.Substring(0, 2)
                        ' Prefixes 20, 21 and 22 encode a price in hundredths, tenths and whole
                        ' units. VB's / returns a Double, so 1250 / 100 is 12.5, not 12. When the
                        ' sales price is 0, the label price becomes the line price with a count of
                        ' 1.
                        Case "20"
                            Dim line As New PCKBO.OrderLine(mOrder)
                            ' The handler is attached before ArticleNo is set, so any count
                            ' request raised while the article loads is already answered without
                            ' showing a dialog.
                            AddHandler line.CountWanted, AddressOf WeightLabelCountWanted
                            line.ArticleNo = articleNo
                            If line.Article.SalesPrice <> 0 Then
                                line.Count = value / 100 / line.Article.SalesPrice
                                line.Amount = value / 100
                            Else
                                line.Price = value / 100
                                line.Count = 1
                            End If
                            mOrder.OrderLines.Add(line)
                        Case "21"
                            Dim line As New PCKBO.OrderLine(mOrder)
                            AddHandler line.CountWanted, AddressOf WeightLabelCountWanted
                            line.ArticleNo = articleNo
                            If line.Article.SalesPrice <> 0 Then
                                line.Count = value / 10 / line.Article.SalesPrice
                                line.Amount = value / 10
                            Else
                                line.Price = value / 10
                                line.Count = 1
                            End If
                            mOrder.OrderLines.Add(line)
                        Case "22"
                            Dim line As New PCKBO.OrderLine(mOrder)
                            AddHandler line.CountWanted, AddressOf WeightLabelCountWanted
                            line.ArticleNo = articleNo
                            If line.Article.SalesPrice <> 0 Then
                                line.Count = value / line.Article.SalesPrice
                                line.Amount = value
                            Else
                                line.Price = value
                                line.Count = 1
                            End If
                            mOrder.OrderLines.Add(line)
                        ' Prefixes 23, 24 and 25 encode a quantity in thousandths, hundredths and
                        ' tenths, and the article's own price applies. For example, prefix 23 with
                        ' value 1250 gives Count 1.25.
                        Case "23"
                            Dim line As New PCKBO.OrderLine(mOrder)
                            AddHandler line.CountWanted, AddressOf WeightLabelCountWanted
                            line.ArticleNo = articleNo
                            line.Count = value / 1000
                            mOrder.OrderLines.Add(line)
                        Case "24"
                            Dim line As New PCKBO.OrderLine(mOrder)
                            AddHandler line.CountWanted, AddressOf WeightLabelCountWanted
                            line.ArticleNo = articleNo
                            line.Count = value / 100
                            mOrder.OrderLines.Add(line)
                        Case "25"
                            Dim line As New PCKBO.OrderLine(mOrder)
                            AddHandler line.CountWanted, AddressOf WeightLabelCountWanted
                            line.ArticleNo = articleNo
                            line.Count = value / 10
                            mOrder.OrderLines.Add(line)
                    End Select
                Else
                    ' The WarningException's message reaches script through AddOrderLine's catch
                    ' and LastError.
                    Throw New WarningException("Pris eller antall i strekkoden er ugyldig")
                End If
            Else
                mOrder.AddOrderLine(Barcode)
            End If
        End Sub
        ''' <summary>
        ''' Answers a weight-label line's count request with the minimum count and marks it as
        ''' specified, so no scale or input dialog appears for that line.
        ''' </summary>
        Private Sub WeightLabelCountWanted(ByVal sender As Object, ByVal e As CountWantedEventArgs)
            e.Count = e.MinCount
            e.CountSpecified = True
        End Sub

        ''' <summary>
        ''' The argument may be a normal article number, an EAN or a weight label; AddBarCode
        ''' decides which.
        ''' </summary>
        Public Function AddOrderLine(ByVal ArticleNo As String) As Boolean
            Try
                AddBarCode(ArticleNo)
            Catch ex As Exception
                mLastError = ex.Message
                Return False
            End Try
            Return True
        End Function

        ''' <summary>
        ''' Builds the line by hand and routes its requests for serial numbers, article choice,
        ''' cost, price, size/colour, count and article creation to the order's handlers. The line
        ''' is added only if it validates.
        ''' </summary>
        Public Function AddOrderLineWithSerialNumber(ByVal ArticleNo As String, ByVal SerialNumber As String) As Boolean
            Try
                Dim line As New PCKBO.OrderLine(mOrder)
                AddHandler line.SerialNumbersWanted, AddressOf mOrder.OnSerialNumbersWanted
                AddHandler line.ChooseArticle, AddressOf mOrder.onChooseArticle
                AddHandler line.CostWanted, AddressOf mOrder.OnCostWanted
                AddHandler line.PriceWanted, AddressOf mOrder.onPriceWanted
                AddHandler line.ChooseSizeColor, AddressOf mOrder.OnChooseSizeColor
                AddHandler line.CountWanted, AddressOf mOrder.onCountWanted
                AddHandler line.CreateArticleNotFound, AddressOf mOrder.onCreateArticleNotFound
                line.ArticleNo = ArticleNo
                line.Count = 1
                ' The given serial number fills only the first slot, and only if the line created
                ' one after its article was set. Otherwise the number is ignored.
                If line.SerialNumbers.Count > 0 Then
                    line.SerialNumbers(0).SerialNumber = SerialNumber
                End If
                If line.IsValid Then
                    mOrder.OrderLines.Add(line)
                Else
                    mLastError = line.Error
                    Return False
                End If
            Catch ex As Exception
                mLastError = ex.Message
                Return False
            End Try
            Return True
        End Function

        ''' <summary>
        ''' The order was switched to gross prices in the constructor, so this value is read as
        ''' including VAT.
        ''' </summary>
        Public Function SetOrderLineGrossPrice(ByVal index As Integer, ByVal value As Decimal) As Boolean
            Try
                mOrder.OrderLines(index).Price = value
            Catch ex As Exception
                mLastError = ex.Message
                Return False
            End Try
            Return True
        End Function

        ''' <summary>
        ''' Replaces the whole Info text. That also removes any alternative names
        ''' SetOrderLineAlternative appended there, while the price changes those alternatives made
        ''' remain.
        ''' </summary>
        Public Function SetOrderLineInfo(ByVal index As Integer, ByVal value As String) As Boolean
            Try
                mOrder.OrderLines(index).Info = value
            Catch ex As Exception
                mLastError = ex.Message
                Return False
            End Try
            Return True
        End Function

        ''' <summary>
        ''' Negative ids refer to main-group alternatives and positive ids to the article's own
        ''' alternatives, matching the sign the Alternative class gives them. Selecting an
        ''' alternative appends its display name and a line break to Info and adds its price change.
        ''' Deselecting removes exactly that text and subtracts the change.
        ''' </summary>
        Public Function SetOrderLineAlternative(ByVal index As Integer, ByVal alternativeId As Integer, ByVal value As Boolean) As Boolean
            If index >= 0 AndAlso index < mOrder.OrderLines.Count Then
                Dim ol As PCKBO.OrderLine = mOrder.OrderLines(index)
                Dim alternativeName As String = Nothing
                Dim alternativePriceChange As Decimal
                If alternativeId < 0 Then
                    For Each aga In ol.Article.MainGroup.Alternatives
                        If aga.ID = -alternativeId Then
                            alternativeName = aga.Alternative
                            alternativePriceChange = aga.PriceChange
                            Exit For
                        End If
                    Next
                ElseIf alternativeId > 0 Then
                    For Each aa In ol.Article.Alternatives
                        If aa.ID = alternativeId Then
                            alternativeName = aa.Alternative
                            alternativePriceChange = aa.PriceChange
                            Exit For
                        End If
                    Next
                Else
                    mLastError = "Alternativid kan ikke være 0"
                    Return False
                End If
                If alternativeName Is Nothing Then
                    mLastError = "Finner ikke alternativet med id " & alternativeId
                    Return False
                Else
                    ' For example, "Extra" with a price change of 10 becomes "Extra (10kr)".
                    ' Selecting it on a line priced 89 gives 99; deselecting it gives 89 again.
                    Dim fullname As String = alternativeName & If(alternativePriceChange <> 0, " (" & alternativePriceChange & "kr)", String.Empty)
                    If value Then
                        ' Contains matches substrings. If a selected alternative's display text
                        ' already includes this one's full text, this one counts as set and cannot
                        ' be added.
                        If ol.Info.Contains(fullname) Then
                            mLastError = "Kan ikke sette alternativ som allerede er satt"
                            Return False
                        Else
                            ol.Info &= fullname & vbCrLf
                            If alternativePriceChange <> 0 Then
                                ol.SetPrice(ol.Price + alternativePriceChange)
                            End If
                            Return True
                        End If
                    Else
                        If ol.Info.Contains(fullname) Then
                            ol.Info = ol.Info.Replace(fullname & vbCrLf, String.Empty)
                            If alternativePriceChange <> 0 Then
                                ol.SetPrice(ol.Price - alternativePriceChange)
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
        ''' Handles count prompts raised by the order itself. When a scale is configured, its serial
        ''' port is opened on the first prompt using all the scale settings from setup. Weight
        ''' prompts show the scale dialog with the minimum weight. Tara prompts show a numeric pad,
        ''' and the count counts only if the entry parses. Other count types leave e unchanged.
        ''' </summary>
        Private Sub CountWanted(ByVal sender As Object, ByVal e As CountWantedEventArgs) Handles mOrder.CountWanted
            If mSetup.WeightInUse Then
                If Not Weight.IsOpen Then
                    Weight.Init(mSetup.WeightPort, mSetup.WeightBaudRate, mSetup.WeightParity, mSetup.WeightBits, mSetup.WeightStopBits, mSetup.WeightHandShake, mSetup.WeightMinValue, mSetup.WeightStartPos, mSetup.WeightLength, mSetup.WeightDecimalSeparator, mSetup.WeightCommand, mSetup.WeightFactor, mSetup.WeightSendSuffix, mSetup.WeightReceiveTerminator, mSetup.WeightReadTimeout, mSetup.WeightReadRetries)
                End If
            End If
            Select Case e.CountType
                Case CountWantedEventArgs.CountTypeEnum.Weight
                    Using ReadWeight As New ReadWeightForm
                        ReadWeight.MinWeight = e.MinCount
                        If ReadWeight.ShowDialog() = DialogResult.OK Then
                            Decimal.TryParse(ReadWeight.TextBox1.Text, e.Count)
                            e.CountSpecified = True
                        Else
                            e.CountSpecified = False
                        End If
                    End Using
                Case CountWantedEventArgs.CountTypeEnum.Tara
                    Using NumInput As New Touch.NumInput
                        NumInput.Controls("Heading").Text = "Angi tara for varen"
                        NumInput.Text = "Tara"
                        If NumInput.ShowDialog() = DialogResult.OK Then
                            If Decimal.TryParse(NumInput.Controls("Answer").Text, e.Count) Then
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
        ''' Lets script read any order property by name. Find is called with ignoreCase True, so
        ''' "customerno" matches "CustomerNo". Unlike the setters, this throws to the caller instead
        ''' of using LastError.
        ''' </summary>
        Public Function GetOrderField(ByVal fieldName As String) As Object
            Dim pd As PropertyDescriptor = ObjectBase.GetItemProperties(GetType(PCKBO.Order)).Find(fieldName, True)
            If Not pd Is Nothing Then
                Return pd.GetValue(mOrder)
            Else
                Throw New System.Collections.Generic.KeyNotFoundException("FieldName not found")
            End If
        End Function

        ''' <summary>
        ''' The field name is checked before the index, so an unknown name is reported even when the
        ''' index is also out of range.
        ''' </summary>
        Public Function GetOrderLineField(ByVal index As Integer, ByVal fieldName As String) As Object
            Dim pd As PropertyDescriptor = ObjectBase.GetItemProperties(GetType(PCKBO.OrderLine)).Find(fieldName, True)
            If Not pd Is Nothing Then
                If index >= 0 AndAlso index < mOrder.OrderLines.Count Then
                    Return pd.GetValue(mOrder.OrderLines(index))
                Else
                    Throw New IndexOutOfRangeException
                End If
            Else
                Throw New System.Collections.Generic.KeyNotFoundException("FieldName not found")
            End If
        End Function

        ''' <summary>
        ''' Loads the article on every call. An article number that does not resolve (ID 0) is
        ''' reported with its own KeyNotFoundException message.
        ''' </summary>
        Public Function GetArticleField(ByVal articleNo As String, ByVal fieldName As String) As Object
            Dim pd As PropertyDescriptor = ObjectBase.GetItemProperties(GetType(Article)).Find(fieldName, True)
            If Not pd Is Nothing Then
                Dim art As New Article(articleNo)
                If art.ID > 0 Then
                    Return pd.GetValue(art)
                Else
                    Throw New System.Collections.Generic.KeyNotFoundException("ArticleNo not found")
                End If
            Else
                Throw New System.Collections.Generic.KeyNotFoundException("FieldName not found")
            End If
        End Function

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
        ''' Discards the working order. Payments already recorded on it are dropped with it.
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
        ''' The mobile amount is the order total minus what existing payments cover without their
        ''' tips. For example, a 300 order with an earlier payment of 120 that includes a 20 tip
        ''' leaves 200. An approved payment is recorded and the sale is completed. If completion
        ''' fails, the payment is removed and a second payment form is opened for the same amount
        ''' and transaction id to refund it.
        ''' </summary>
        Public Function PayByMobile() As Boolean
            Try
                mOrder.SetOrderType(OrderType.Invoice)
                If mOrder.IsValid Then

                    ' Checked after validation but before any money moves. Failing here only
                    ' resets the order type.
                    If Not SetupMobilePayment.IsActive() Then
                        mLastError = "Oppsett for mobilbetaling er ikke fylt ut." & vbNewLine & "Kontakt systemansvarlig."
                        mOrder.SetOrderType(OrderType.None)
                        Return False
                    End If

                    Dim AmountToPayByMobile As Decimal = mOrder.Amount
                    Dim tipGiven As Decimal = 0
                    For Each cp In mOrder.CashPayments
                        AmountToPayByMobile = AmountToPayByMobile - (cp.Amount - cp.Tip)
                        tipGiven += cp.Tip
                    Next

                    Using mph As New MobilePaymentForm(AmountToPayByMobile, "", True, Nothing, Nothing)
                        mph.ShowDialog()
                        If mph.PaymentApproved Then
                            Dim cp As New CashPayment(CashPayment.CashPaymentTypeEnum.MobilePay, mOrder, mph.PayedAmount, mph.TransactionId, 0, 0, Nothing)
                            mOrder.CashPayments.Add(cp)
                            If Not CompleteSale(False) Then
                                mOrder.CashPayments.Remove(cp)
                                ' The refund form receives False in the argument where the
                                ' purchase form received True, together with the original
                                ' transaction id.
                                Using mphRevers As New MobilePaymentForm(mph.PayedAmount, mph.TransactionId, False, Nothing, Nothing)
                                    mphRevers.ShowDialog()
                                    If mph.PaymentApproved Then
                                        mLastError = "Kunne ikke gjennomføre salget!" & vbNewLine & "Mobilbetalingen er refundert."
                                    Else
                                        mLastError = "Kunne ikke gjennomføre salget og vi klarte ikke å refundere mobilbetalingen!" & vbNewLine & "Si ifra i kassa"
                                    End If
                                    mOrder.SetOrderType(OrderType.None)
                                    Return False
                                End Using
                            End If
                        Else
                            mOrder.SetOrderType(OrderType.None)
                            mLastError = "Betaling ikke gjennomført."
                            Return False
                        End If
                    End Using
                Else
                    mLastError = mOrder.Error
                    mOrder.SetOrderType(OrderType.None)
                    Return False
                End If
            Catch ex As Exception
                mLastError = ex.Message
                mOrder.SetOrderType(OrderType.None)
                Return False
            End Try
            Return True
        End Function


        ''' <summary>
        ''' Two gift-card modes exist. When the shared centralised id is set, balance checks and
        ''' draws go through the central gift-card web service. Otherwise a local gift-card article
        ''' with serial numbers is used. In both modes a card that covers only part of the amount
        ''' leaves its payment on the order and returns False with the remaining sum, so script can
        ''' collect the rest with another payment method.
        ''' </summary>
        Public Function PayByGiftcard(ByVal GiftCardNo As String) As Boolean
            If String.IsNullOrEmpty(GiftCardNo) Then
                mLastError = "Du må angi gavekortnummer"
                Return False
            End If

            ' Nothing for a Decimal is 0. This keeps the full amount due, because amountBeforeTip
            ' may later be reduced to the card balance.
            Dim OriginalAmountBeforeTip As Decimal = Nothing
            Try
                mOrder.SetOrderType(OrderType.Invoice)
                If mOrder.IsValid Then
                    Dim amountBeforeTip As Decimal = mOrder.Amount
                    Dim currentTip As Decimal = 0
                    For Each cp In mOrder.CashPayments
                        amountBeforeTip = amountBeforeTip - (cp.Amount - cp.Tip)
                        currentTip = currentTip + cp.Tip
                    Next
                    OriginalAmountBeforeTip = amountBeforeTip

                    If Setup.SharedCentralizedGiftCardId > 0 Then
                        Dim cardNo = GiftCardNo.Trim()
                        Dim pck = New PCKBO.no.galderel.GaldeRelGiftCard.GaldeRelGiftCard()
                        Dim result As PCKBO.no.galderel.GaldeRelGiftCard.GiftCardDetails = pck.CheckBalance(mSetup.LicenceNo, cardNo, My.Computer.Name & "\" & My.User.Name, Encrypting.Encrypt(My.Computer.Name & "\" & My.User.Name, "GIFTCARD_KEY_PLACEHOLDER"))
                        If result.Result = 0 Then
                            If result.CurrentAmount >= amountBeforeTip Or mAllowPartPayment Then
                                ' The full amount is requested. resultUse.Amount is what was
                                ' actually drawn, and that is what gets recorded and compared with
                                ' the amount due.
                                Dim resultUse As PCKBO.no.galderel.GaldeRelGiftCard.GiftCardUse = pck.Use(mSetup.LicenceNo, cardNo, amountBeforeTip, My.Computer.Name & "\" & My.User.Name, Encrypting.Encrypt(My.Computer.Name & "\" & My.User.Name, "GIFTCARD_KEY_PLACEHOLDER"))
                                If resultUse.Result = 0 Then
                                    ' resultUse.Id is stored as the payment's internal reference.
                                    ' cancelCentralizedGiftCardUse later uses it to reverse the
                                    ' draw if the sale is abandoned.
                                    Dim cp As New CashPayment(CashPayment.CashPaymentTypeEnum.CentralizedGiftCard, mOrder, resultUse.Amount, resultUse.GiftCardNo, resultUse.Id, 0, Nothing)
                                    mOrder.CashPayments.Add(cp)

                                    If Not SetupUI.GetDoNotShowGiftCardSummary() Then
                                        Using giftCardSummary As New PCKGiftCardSummaryForm(resultUse.GiftCardNo, resultUse.InitialAmount, resultUse.PreviousAmount, resultUse.Amount, resultUse.CurrentAmount, 0)
                                            giftCardSummary.ShowDialog()
                                        End Using
                                    End If

                                    ' For example, with 500 due and 300 drawn, this reports 200
                                    ' still to pay. A following PayByMobile or Pay subtracts the
                                    ' recorded 300 and charges 200.
                                    If OriginalAmountBeforeTip - resultUse.Amount > 0 Then
                                        mLastError = String.Format("Restbeløp å betale: {0}", (OriginalAmountBeforeTip - resultUse.Amount).ToString("n"))
                                        mOrder.SetOrderType(OrderType.None)
                                        Return False
                                    End If

                                    ' If completion fails, the draw is cancelled at the service.
                                    ' The payment leaves the order only when the cancellation
                                    ' succeeds, so a draw that could not be reversed stays
                                    ' recorded.
                                    If Not CompleteSale(False) Then
                                        'Revers forbruk av gavekort
                                        Dim resultCancelUse As PCKBO.no.galderel.GaldeRelGiftCard.GiftCardCancelUse = pck.CancelUse(mSetup.LicenceNo, resultUse.Id, resultUse.Amount, My.Computer.Name & "\" & My.User.Name, Encrypting.Encrypt(My.Computer.Name & "\" & My.User.Name, "GIFTCARD_KEY_PLACEHOLDER"))
                                        If resultCancelUse.Result <> 0 Then
                                            mLastError = "Kunne ikke gjennomføre salget og vi klarte ikke reversere gavekort transaksjonen! " & vbNewLine & "Si ifra i kassa"
                                        Else
                                            mOrder.CashPayments.Remove(cp)
                                            mLastError = "Kunne ikke gjennomføre salget!" & vbNewLine & "Gavekortet bruken er reversert"
                                        End If
                                        mOrder.SetOrderType(OrderType.None)
                                        Return False
                                    End If
                                    Return True
                                Else
                                    mLastError = resultUse.ErrorMessage
                                    mOrder.SetOrderType(OrderType.None)
                                    Return False
                                End If
                            Else
                                mLastError = "Ikke nok penger på gavekortet" & vbNewLine & "(Rest: " & result.CurrentAmount.ToString("n") & ")"
                                mOrder.SetOrderType(OrderType.None)
                                Return False
                            End If
                        Else
                            mLastError = result.ErrorMessage
                            mOrder.SetOrderType(OrderType.None)
                            Return False
                        End If
                    Else
                        If mSetup.GiftCardArticleID > 0 Then
                            'Gavekort = Varenummer på selvbetjent kasse. Ved bruk av giftcard reduseres saldoen + Huk av for partial payment
                            Dim art As New Article(mSetup.GiftCardArticleID)
                            ' Local cards require the configured gift-card article to use serial
                            ' numbers, because the card number is stored as a serial number of
                            ' that article.
                            If art.SerialNumbers > 0 Then
                                Dim cardNo As String = GiftCardNo.Trim()
                                ' One card can appear only once per order. A repeated card must
                                ' have its earlier payment removed first.
                                For Each cp In mOrder.CashPayments
                                    If cp.CashPaymentType = CashPayment.CashPaymentTypeEnum.GiftCard AndAlso cp.SerialNumber.SerialNumber = cardNo Then
                                        mLastError = "Dette gavekortet er allerede brukt på ordren. Fjern den forrige og legg inn nytt beløp..."
                                        mOrder.SetOrderType(OrderType.None)
                                        Return False
                                    End If
                                Next
                                Dim balance As Decimal = GiftCard.GetBalance(cardNo)
                                If balance > 0 Then
                                    ' The amount is capped at the balance when part payment is
                                    ' allowed. For example, a balance of 150 against 400 due
                                    ' records 150 and reports 250 still to pay.
                                    If balance >= amountBeforeTip Or mAllowPartPayment Then
                                        If amountBeforeTip > balance Then
                                            amountBeforeTip = balance
                                        End If
                                        If Not SetupUI.GetDoNotShowGiftCardSummary() Then
                                            Dim originalAmount As Decimal = GiftCard.GetSale(cardNo)
                                            ' The summary shows the card's original sale value,
                                            ' the amount used before now (original minus balance),
                                            ' this draw and the balance left after it.
                                            Using giftCardSummary As New PCKGiftCardSummaryForm(cardNo, originalAmount, originalAmount - balance, amountBeforeTip, balance - amountBeforeTip, 0)
                                                giftCardSummary.ShowDialog()
                                            End Using
                                        End If
                                        Dim sn As New SerialNumber
                                        ' Single quotes in the card number are doubled so it stays
                                        ' inside the quoted literal of the filter. A serial number
                                        ' record is created and saved when none exists yet for
                                        ' this card.
                                        If Not sn.Fetch("ArticleID=" & art.ID & " and SerialNumber='" & cardNo.Replace("'", "''") & "'") Then
                                            sn.SerialNumber = cardNo
                                            sn.Article.ID = mSetup.GiftCardArticleID
                                            sn.InType = SerialNumberInType.GiftCard
                                            sn.AcceptChanges()
                                        End If
                                        Dim cp As New CashPayment(CashPayment.CashPaymentTypeEnum.GiftCard, amountBeforeTip, mOrder, sn)
                                        mOrder.CashPayments.Add(cp)
                                        If OriginalAmountBeforeTip - amountBeforeTip > 0 Then
                                            mLastError = String.Format("Restbeløp å betale: {0}", (OriginalAmountBeforeTip - amountBeforeTip).ToString("n"))
                                            mOrder.SetOrderType(OrderType.None)
                                            Return False
                                        End If

                                        ' Only the payment line is removed here. No external call
                                        ' is made for local cards.
                                        If Not CompleteSale(False) Then
                                            'Revers forbruk av gavekort, da salget ikke ble fullført
                                            mOrder.CashPayments.Remove(cp)
                                            mLastError = "Kunne ikke gjennomføre salget!" & vbNewLine & "Gavekortet bruken er reversert"
                                            mOrder.SetOrderType(OrderType.None)
                                            Return False
                                        End If
                                        Return True
                                    Else
                                        mLastError = "Ikke nok penger på gavekortet" & vbNewLine & "(Rest: " & balance.ToString("n") & ")"
                                        mOrder.SetOrderType(OrderType.None)
                                        Return False
                                    End If
                                Else
                                    mLastError = "Dette gavekortet er brukt opp."
                                    mOrder.SetOrderType(OrderType.None)
                                    Return False
                                End If
                            Else
                                mLastError = "Kan ikke bruke gavekort uten serienummer på selvbetjent kasse."
                                mOrder.SetOrderType(OrderType.None)
                                Return False
                            End If
                        Else
                            mLastError = "Gavekort er ikke satt opp på denne kassen."
                            mOrder.SetOrderType(OrderType.None)
                            Return False
                        End If
                    End If
                Else
                    mLastError = mOrder.Error
                    mOrder.SetOrderType(OrderType.None)
                    Return False
                End If
            Catch ex As Exception
                mLastError = ex.Message
                mOrder.SetOrderType(OrderType.None)
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Card payment through the integrated bank terminal. The amount is computed as in
        ''' PayByMobile and the shared terminal form is shown modally. A completed transaction adds
        ''' a card payment and the terminal's receipt text; after that, the order is saved, signed,
        ''' printed and cleared as in CompleteSale.
        ''' </summary>
        Public Function Pay() As Boolean
            Try
                mOrder.SetOrderType(OrderType.Invoice)
                If mOrder.IsValid Then
                    Dim signatureRequired As Boolean = False
                    If mSetup.ITUInUse Then
                        'Betaling skjer via bankterminalen
                        If Not Navigation.SharedItuForm Is Nothing Then
                            Dim AmountToPayByCard As Decimal = mOrder.Amount
                            Dim tipGiven As Decimal = 0
                            For Each cp In mOrder.CashPayments
                                AmountToPayByCard = AmountToPayByCard - (cp.Amount - cp.Tip)
                                tipGiven += cp.Tip
                            Next
                            Navigation.SharedItuForm.Amount = AmountToPayByCard
                            Navigation.SharedItuForm.PurchaseAmount = AmountToPayByCard
                            Navigation.SharedItuForm.Operation = ItuFormOperationEnum.Purchase
                            Navigation.SharedItuForm.ShowDialog()
                            Select Case Navigation.SharedItuForm.Result
                                Case ItuFormResultEnum.NoContact
                                    mLastError = "Bankterminal: Ikke kontakt med terminal: " & Navigation.SharedItuForm.LastStatus
                                    mOrder.SetOrderType(OrderType.None)
                                    Return False
                                Case ItuFormResultEnum.NotApproved
                                    mLastError = "Bankterminal: Ikke godkjent. Siste statusmelding: " & Navigation.SharedItuForm.LastStatus
                                    mOrder.SetOrderType(OrderType.None)
                                    Return False
                                Case ItuFormResultEnum.Done
                                    ' A card payment line is added only when the accumulator
                                    ' update result is ordered below TvAccessFailed in its enum.
                                    ' The receipt text is added in every Done case.
                                    If Navigation.SharedItuForm.AccumulatorUpdate < ItuAccumulatorUpdateEnum.TvAccessFailed Then
                                        mOrder.CashPayments.Add(New CashPayment(Navigation.SharedItuForm.CardIssuer,
                                        mOrder,
                                        Navigation.SharedItuForm.Amount,
                                        If(Navigation.SharedItuForm.InternalReference, String.Empty),
                                        0,
                                        Navigation.SharedItuForm.Extra,
                                        Navigation.SharedItuForm.OptionalData))
                                    End If
                                    mOrder.AddRecieptText(Navigation.SharedItuForm.PrintText)
                                    If Navigation.SharedItuForm.VerificationMethod = ItuFormVerificationMethodEnum.SignatureRequired Then
                                        signatureRequired = True
                                    End If
                            End Select
                        Else
                            mLastError = "Noe er galt med bankterminalen. Kontakt systemansvarlig."
                            mOrder.SetOrderType(OrderType.None)
                            Return False
                        End If
                    Else
                        mLastError = "Kan ikke betale siden bankterminalen ikke er integrert med kassa. Kontakt systemansvarlig."
                        mOrder.SetOrderType(OrderType.None)
                        Return False
                    End If

                    mOrder.InvoiceDate = Date.Now
                    mOrder.DueDate = Date.Now
                    mOrder.Save()

                    ' An order that cannot be signed is deleted from the database again and
                    ' cleared. If the delete itself throws, the order is kept and only its type is
                    ' reset.
                    If Not SignatureLog.GenerateSignature(mOrder) Then
                        'Kan ikke generere signatur på ordren. Sletter ordren igjen og viser feilmelding.
                        Try
                            mOrder.DeleteFromDb()
                            mOrder.Clear()
                            mLastError = "Noe galt skjedde ved lagring av ordren"
                            Return False
                        Catch ex As Exception
                            mLastError = "Noe galt skjedde ved lagring av ordren"
                            mOrder.SetOrderType(OrderType.None)
                            Return False
                        End Try

                    End If

                    ' Printing errors are swallowed so that a saved and signed sale still returns
                    ' True. The signature prompt lives inside this block because it shares the
                    ' print path.
                    Try
                        Dim pco As New PrintCashOrder With {.Order = mOrder}
                        pco.Print(mSetup.CashPrinter, False)
                        pco.PrintArticleLabels(mSetup.LabelPrinter)
                        If signatureRequired Then
                            Touch.MessageBox.ShowBox("Banktransaksjonen krever underskrift." & vbNewLine &
                                               vbNewLine &
                                               "Skriv under og lever den i kassa",
                                               "Krever underskrift", False)
                        End If
                    Catch ex As Exception
                    End Try

                    Try
                        Dim pod As New PrintOrderDocument(mOrder, mSetup, Nothing)
                    Catch ex As Exception
                    End Try

                    ' Unlike CompleteSale, a picking-list failure here is ignored without a
                    ' message.
                    PrintPickingList()

                    mOrder.Clear()
                Else
                    mLastError = mOrder.Error
                    mOrder.SetOrderType(OrderType.None)
                    Return False
                End If
            Catch ex As Exception
                mLastError = ex.Message
                mOrder.SetOrderType(OrderType.None)
                Return False
            End Try
            Return True
        End Function


        ''' <summary>
        ''' Declared without a return type, so it returns Nothing (Object) to script. Calling the
        ''' delegate closes the host form.
        ''' </summary>
        Public Function Close()
            If Not mCloseDelegate Is Nothing Then
                mCloseDelegate()
            End If
        End Function
        ''' <summary>
        ''' Prints only when the setup asks for picking lists; every exception is ignored.
        ''' </summary>
        Private Sub PrintPickingList()
            Try
                If mSetup.PickingListWhenParked Then
                    Dim ppl As New PCKBO.PrintPickingList(mOrder, True)
                End If
            Catch
            End Try
        End Sub
        ''' <summary>
        ''' Before the next sale begins, checks that this machine and user still have a valid login.
        ''' If not, login is retried until it succeeds or the user cancels, which exits the
        ''' application and skips InitOrder. Otherwise InitOrder restores the sale defaults.
        ''' </summary>
        Private Sub mOrder_Cleared(sender As Object, e As ClearedEventArgs) Handles mOrder.Cleared
            'Sjekk om en annen bruker eller en administrator har slettet brukeren din. Logg deg i såfall av
            If Not Licence.VerifyLogin(Database.CurrentDatabase, My.Computer.Name, My.User.Name) Then
                Dim lic As New Licence()
                While Not lic.Login(mSetup)
                    If System.Windows.Forms.MessageBox.Show("Noen har resatt databasen, og fjernet brukeren din." & vbNewLine & vbNewLine & "Prøve på nytt?" & vbNewLine & vbNewLine & "Dersom du avbryter avsluttes GaldeRel umiddelbart", "Ugyldig bruker", MessageBoxButtons.RetryCancel, MessageBoxIcon.Hand) = DialogResult.Cancel Then
                        Application.Exit()
                        Exit Sub
                    End If
                End While
            End If
            InitOrder()
        End Sub

        ''' <summary>
        ''' Shared final step for mobile and gift-card payments: invoice type, today's invoice and
        ''' due dates, save, sign, print, then clear. A failed save only resets the type and leaves
        ''' mLastError for the caller to set. Each print step has its own Try, so one failing
        ''' printer does not stop the others. Every call shown passes False for ItuSignature.
        ''' </summary>
        Private Function CompleteSale(ByVal ItuSignature As Boolean) As Boolean
            Try
                mOrder.SetOrderType(OrderType.Invoice)
                mOrder.InvoiceDate = Date.Now
                mOrder.DueDate = Date.Now
                mOrder.Save()
            Catch ex As Exception
                mOrder.SetOrderType(OrderType.None)
                Return False
            End Try

            ' As in Pay, an unsigned order is deleted again. When that succeeds the order is
            ' cleared while still typed as Invoice.
            If Not SignatureLog.GenerateSignature(mOrder) Then
                'Kan ikke generere signatur på ordren. Sletter ordren igjen og viser feilmelding.
                Try
                    mOrder.DeleteFromDb()
                    mOrder.Clear()
                    mLastError = "Noe galt skjedde ved lagring av ordren"
                    Return False
                Catch ex As Exception
                    mLastError = "Noe galt skjedde ved lagring av ordren"
                    mOrder.SetOrderType(OrderType.None)
                    Return False
                End Try

            End If

            Try
                Dim pco As New PrintCashOrder With {.Order = mOrder}
                pco.Print(mSetup.CashPrinter, False)
                pco.PrintArticleLabels(mSetup.LabelPrinter)
                If ItuSignature Then
                    Touch.MessageBox.ShowBox("Banktransaksjonen krever underskrift." & vbNewLine &
                                           vbNewLine &
                                           "Skriv under og lever den i kassa",
                                           "Krever underskrift", False)
                End If
            Catch ex As Exception
            End Try

            Try
                Dim pod As New PrintOrderDocument(mOrder, mSetup, Nothing)
            Catch ex As Exception
            End Try

            Try
                If mSetup.PickingListWhenParked Then
                    Dim ppl As New PCKBO.PrintPickingList(mOrder, True)
                End If
            Catch ex As Exception
                ' Unlike the other print steps, a picking-list failure is shown to the customer,
                ' because the kitchen would otherwise not learn about the order.
                Touch.MessageBox.ShowBox("Kunne ikke skrive ut kjøkkenbong." & vbNewLine & "Si ifra i kassa, så kjøkkenet får beskjed om å lage maten", "Skriverfeil", False)
            End Try
            ' Clearing here happens while the type is still Invoice, which keeps
            ' cancelCentralizedGiftCardUse from reversing the gift-card draws of a completed sale.
            mOrder.Clear()
            Return True
        End Function

        ''' <summary>
        ''' Keeps department, project and object in line with the new customer.
        ''' </summary>
        Private Sub mOrder_CustomerIsChanged(sender As Object) Handles mOrder.CustomerIsChanged
            UpdateDepProObj()
        End Sub

        ''' <summary>
        ''' An employee change can change the department only when the customer has none.
        ''' </summary>
        Private Sub mOrder_EmployeeIsChanged(sender As Object) Handles mOrder.EmployeeIsChanged
            UpdateDepProObj()
        End Sub

        ''' <summary>
        ''' Applies only to machine types 1 to 3. Invoices and templates always get the employee's
        ''' current DaysTakingGroup. Orders of type None get it only when their group's MachineId
        ''' differs from the employee id as text. On a SecondaryAfterMain machine, saving also
        ''' reopens the machine's group if it is not open.
        ''' </summary>
        Private Sub mOrder_Saving(sender As Object, e As SavingEventArgs) Handles mOrder.Saving
            If DaysTakingGroup.MachineDtg.MachineType > 0 AndAlso DaysTakingGroup.MachineDtg.MachineType < 4 Then
                If mOrder.OrderType = OrderType.Invoice OrElse
                    mOrder.OrderType = OrderType.OrderTemplate OrElse
                    (mOrder.OrderType = OrderType.None AndAlso mOrder.DaysTakingGroup.MachineId <> mOrder.Employee.Id.ToString()) Then
                    mOrder.DaysTakingGroup.Id = DaysTakingGroup.GetCurrentDtg(mOrder.Employee).Id
                End If
                If DaysTakingGroup.MachineDtg.MachineType = MachineType.SecondaryAfterMain Then
                    If DaysTakingGroup.MachineDtg.Status <> DaysTakingGroupStatus.Open Then
                        DaysTakingGroup.MachineDtg.SetStatus(DaysTakingGroupStatus.Open)
                        DaysTakingGroup.MachineDtg.AcceptChanges()
                    End If
                End If
            End If
        End Sub

        ''' <summary>
        ''' Runs while the order is being cleared, in three steps. First it prints pending terminal
        ''' receipt text, but only for a changed order when a terminal form exists, ignoring errors.
        ''' Then it reverses unfinished centralised gift-card draws. Finally it logs every line of a
        ''' changed, non-empty order as one tab-separated row per line.
        ''' </summary>
        Private Sub mOrder_Clearing(sender As Object, e As ClearingEventArgs) Handles mOrder.Clearing
            Try
                If Not String.IsNullOrWhiteSpace(mOrder.RecieptText) AndAlso mOrder.IsChanged AndAlso Not Navigation.SharedItuForm Is Nothing Then
                    'Skriv ut kvittering
                    Navigation.SharedItuForm.PrintReceipt(mOrder.RecieptText)
                End If
            Catch ex As Exception
            End Try

            'Dersom giftcard-transaksjonen ikke er fullført, revers giftcard bruken
            cancelCentralizedGiftCardUse()

            'Logg
            If mOrder.IsChanged AndAlso mOrder.OrderLines.Count > 0 Then
                Dim logChanges As New List(Of String)
                For Each ol As PCKBO.OrderLine In mOrder.OrderLines
                    With ol
                        logChanges.Add("Orderline: " & .ArticleNo & vbTab & .Description & vbTab & .Count & vbTab & .Price & vbTab & .Discount & vbTab & .Amount)
                    End With
                Next
                Log.WriteLog(LogTypeEnum.CashOrderChanged, My.Computer.Name, My.User.Name, mOrder.Id, mOrder.Employee.Id, mOrder.Employee.Name, mOrder.Customer.Id, mOrder.Customer.CustomerNo, Join(logChanges.ToArray, vbNewLine), mOrder.Amount, DaysTakingGroup.GetCurrentDtg(mOrder.Employee).Id, True, Nothing)
            End If
        End Sub
        ''' <summary>
        ''' Runs only for a changed order that has payments and is not typed Invoice, which is the
        ''' state every failure path leaves behind. Each CentralizedGiftCard payment is cancelled
        ''' with its stored use id and amount; the service results are not checked.
        ''' </summary>
        Private Sub cancelCentralizedGiftCardUse()
            If mOrder.IsChanged AndAlso mOrder.OrderType <> OrderType.Invoice AndAlso mOrder.CashPayments.Count > 0 Then
                Dim pck = New PCKBO.no.galderel.GaldeRelGiftCard.GaldeRelGiftCard()
                For Each cp In mOrder.CashPayments
                    If cp.CashPaymentType = PCKBO.CashPayment.CashPaymentTypeEnum.CentralizedGiftCard Then
                        pck.CancelUse(mSetup.LicenceNo, cp.IntRef, cp.Amount, My.Computer.Name & "\" & My.User.Name, Encrypting.Encrypt(My.Computer.Name & "\" & My.User.Name, "GIFTCARD_KEY_PLACEHOLDER"))
                    End If
                Next
            End If
        End Sub


        ''' <summary>
        ''' sender is typed Object, so its members are resolved at run time. The final log argument
        ''' passes whether the deleted line had a positive id. Deletions flagged DoNotLog are
        ''' skipped.
        ''' </summary>
        Private Sub mOrder_LineDeleted(sender As Object, e As ItemDeletedEventArgs) Handles mOrder.LineDeleted
            'Logg
            If Not e.DoNotLog Then
                Log.WriteLog(LogTypeEnum.CashOrderLineDeleted,
                             My.Computer.Name,
                             My.User.Name,
                             mOrder.Id,
                             mOrder.Employee.Id,
                             mOrder.Employee.Name,
                             mOrder.Customer.Id,
                             mOrder.Customer.CustomerNo,
                             "Orderline: " & sender.ArticleNo & vbTab & sender.Description & vbTab & sender.Count & vbTab & sender.Price & vbTab & sender.Discount & vbTab & sender.Amount,
                             sender.amount,
                             PCKBO.DaysTakingGroup.GetCurrentDtg(mOrder.Employee).Id,
                             sender.id > 0,
                             Nothing)
            End If
        End Sub

        ''' <summary>
        ''' Shows the order's message as a touch message box and hands the chosen button back
        ''' through e.Result.
        ''' </summary>
        Private Sub mOrder_GuiNotification(sender As Object, e As GuiNotification) Handles mOrder.GuiNotification
            e.Result = Touch.MessageBox.ShowBox(e.Message, e.Heading, e.Buttons, e.Icon, MessageBoxDefaultButton.Button1, False)
        End Sub
    End Class


    ''' <summary>
    ''' Script sees collections only through Length and Item. Item returns Nothing for an
    ''' out-of-range index instead of throwing. Add is Friend, so only this assembly can fill the
    ''' collection.
    ''' </summary>
    <ComVisible(True)>
    Public Class FavouritePages
        Private mList As New List(Of FavouritePage)
        Friend Sub Add(ByVal value As FavouritePage)
            mList.Add(value)
        End Sub
        Public ReadOnly Property Length As Integer
            Get
                Return mList.Count
            End Get
        End Property
        Public Function Item(ByVal index As Integer) As FavouritePage
            If index >= 0 AndAlso index < mList.Count Then
                Return mList.Item(index)
            Else
                Return Nothing
            End If
        End Function
    End Class
    ''' <summary>
    ''' Name defaults to "Page N" in GetFavouriteArticleInfos until a heading row replaces it.
    ''' </summary>
    <ComVisible(True)>
    Public Class FavouritePage
        Public Property Name As String
        Public Property Articles As New ArticleInfos()
    End Class

    ''' <summary>
    ''' Flat snapshot of an article for script, copied once at construction. The parameterless
    ''' constructor leaves every property at its default.
    ''' </summary>
    <ComVisible(True)>
    Public Class ArticleInfo
        Public Sub New()

        End Sub

        ''' <summary>
        ''' AlternativeVatPrice uses the stored alternative price with VAT when one exists and its
        ''' posting group defines alternative VAT. Otherwise, or if that yields 0, it is computed
        ''' from the net price and rounded to two decimals away from zero, so 12.345 becomes 12.35.
        ''' </summary>
        Sub New(ByVal value As PCKBO.Article)
            ArticleNo = value.ArticleNo
            Name = value.Name
            Price = value.SalesPrice
            If value.AlternativePrice2 <> 0 AndAlso value.PostingGroup.AlternativeVatDefined Then
                AlternativeVatPrice = value.AlternativePrice2WithVat
            End If
            If AlternativeVatPrice = 0 Then
                AlternativeVatPrice = Decimal.Round(value.PostingGroup.ToVatPrice(value.NetPrice, True, True, value.VatBase, value.PurchasePrice), 2, MidpointRounding.AwayFromZero)
            End If
            CountFromScale = value.CountFromScale
            DoNotAskForPrice = value.DoNotAskForPrice
            Status = value.Status
            FirstEanNo = value.FirstEanNo
            UnitName = value.Unit.Name
            PriceUnit = value.PriceUnit
            PriceUnitPrice = value.PriceUnitPrice
            PriceUnitAmount = value.PriceUnitAmount
            StockControl = value.StockControl
            ' The image is resized to fit 250 by 250 before encoding, which keeps the string
            ' passed to script small.
            If Not value.Image Is Nothing Then
                Base64Image = Convert.ToBase64String(PELLANOR.Tools.ResizeImageAndReturnByteArray(value.Image, 250, 250, True, True))
            End If
            ' Article alternatives keep positive ids and main-group alternatives get negative ids.
            ' Script can pass these ids straight to SetOrderLineAlternative.
            For Each aa In value.Alternatives
                Alternatives.Add(New Alternative(aa))
            Next
            For Each aga In value.MainGroup.Alternatives
                Alternatives.Add(New Alternative(aga))
            Next
        End Sub
        Public Property ArticleNo As String
        Public Property Name As String
        Public Property Price As Double
        Public Property AlternativeVatPrice As Double
        Public Property CountFromScale As Boolean
        Public Property Base64Image As String
        ''' <summary>
        ''' Ready to use as an img src. Without an image, Base64Image is Nothing and the result is
        ''' the prefix with an empty payload.
        ''' </summary>
        Public ReadOnly Property Base64ImageSrc As String
            Get
                Return "data:image/jpeg;base64," & Base64Image
            End Get
        End Property
        Public Property Alternatives As New Alternatives
        Public Property DoNotAskForPrice As Boolean
        Public Property Status As PCKBO.ArticleStatusEnum
        Public Property FirstEanNo As String
        Public Property UnitName As String
        Public Property PriceUnit As String
        Public Property PriceUnitPrice As Double
        Public Property PriceUnitAmount As Double
        Public Property StockControl As Boolean
    End Class

    ''' <summary>
    ''' Read-only auto-properties are filled through their backing fields, so script cannot change
    ''' this snapshot.
    ''' </summary>
    <ComVisible(True)>
    Public Class Order
        Sub New(ByVal customerName As String, ByVal employeeName As String, ByVal referenceText As String, ByVal useAlternativeTax As Boolean, ByVal lines() As OrderLine)
            _Customer = customerName
            _Employee = employeeName
            _Reference = referenceText
            _AlternativeTax = useAlternativeTax
            _Orderlines = New OrderLines(lines)
        End Sub
        Public ReadOnly Property Customer As String
        Public ReadOnly Property Employee As String
        Public ReadOnly Property Reference As String
        Public ReadOnly Property AlternativeTax As Boolean
        Public ReadOnly Property Orderlines As OrderLines
    End Class

    ''' <summary>
    ''' Wraps the array built by GetOrder; Length is the array's length and Item is bounds-checked
    ''' as in the other collections.
    ''' </summary>
    <ComVisible(True)>
    Public Class OrderLines
        Private mList() As OrderLine
        Sub New(ByVal lines As OrderLine())
            mList = lines
        End Sub
        Public ReadOnly Property Length As Integer
            Get
                Return mList.Length
            End Get
        End Property
        Public Function Item(ByVal index As Integer) As OrderLine
            If index >= 0 AndAlso index < mList.Length Then
                Return mList(index)
            Else
                Return Nothing
            End If
        End Function
    End Class

    ''' <summary>
    ''' Values are passed in as Double, so the Decimal amounts from GetOrder are converted to the
    ''' numeric type script receives.
    ''' </summary>
    <ComVisible(True)>
    Public Class OrderLine
        Sub New(ByVal articleNumber As String, ByVal lineDescription As String, ByVal lineCount As Double, ByVal linePrice As Double, ByVal lineDiscount As Double,
                ByVal lineAmount As Double, ByVal lineInfo As String)
            _ArticleNo = articleNumber
            _Description = lineDescription
            _Count = lineCount
            _Price = linePrice
            _Discount = lineDiscount
            _Amount = lineAmount
            _Info = lineInfo
        End Sub
        Public ReadOnly Property ArticleNo As String
        Public ReadOnly Property Description As String
        Public ReadOnly Property Count As Double
        Public ReadOnly Property Price As Double
        Public ReadOnly Property Discount As Double
        Public ReadOnly Property Amount As Double
        Public ReadOnly Property Info As String

    End Class
    ''' <summary>
    ''' Holds the articles returned by GetTopXArticles and the pages of GetFavouriteArticleInfos, in
    ''' the order they were added.
    ''' </summary>
    <ComVisible(True)>
    Public Class ArticleInfos
        Private mList As New List(Of ArticleInfo)
        Friend Sub Add(ByVal value As ArticleInfo)
            mList.Add(value)
        End Sub
        Public ReadOnly Property Length As Integer
            Get
                Return mList.Count
            End Get
        End Property
        Public Function Item(ByVal index As Integer) As ArticleInfo
            If index >= 0 AndAlso index < mList.Count Then
                Return mList.Item(index)
            Else
                Return Nothing
            End If
        End Function
    End Class

    <ComVisible(True)>
    Public Class Alternative
        Public Sub New()

        End Sub

        ''' <summary>
        ''' Article-level alternative: its id stays positive.
        ''' </summary>
        Sub New(ByVal value As ArticleAlternative)
            Alternative = value.Alternative
            PriceChange = value.PriceChange
            Id = value.Id
        End Sub

        ''' <summary>
        ''' Group-level alternatives are negated, so group id 5 becomes -5. This keeps them distinct
        ''' from article ids and matches the negative-id lookup in SetOrderLineAlternative.
        ''' </summary>
        Sub New(ByVal value As ArticleGroupAlternative)
            Alternative = value.Alternative
            PriceChange = value.PriceChange
            Id = value.Id * -1
        End Sub
        Public Property Id As Integer
        Public Property Alternative As String
        Public Property PriceChange As Double
    End Class
    ''' <summary>
    ''' Article alternatives come before main-group ones, in the order ArticleInfo adds them.
    ''' </summary>
    <ComVisible(True)>
    Public Class Alternatives
        Private mList As New List(Of Alternative)
        Friend Sub Add(ByVal value As Alternative)
            mList.Add(value)
        End Sub
        Public ReadOnly Property Length As Integer
            Get
                Return mList.Count
            End Get
        End Property
        Public Function Item(ByVal index As Integer) As Alternative
            If index >= 0 AndAlso index < mList.Count Then
                Return mList.Item(index)
            Else
                Return Nothing
            End If
        End Function
    End Class

End Class
