' Shows a web page in a WebView2 control and fills in an existing order from JSON commands that
' the page posts back. Every outgoing request carries a licence header, a per-form hash and any
' headers the caller supplied. Messages are accepted only from the origin of the starting URL.
' Each message is read as a Command whose Order section resolves or creates the customer, sets
' employee, department, project, dates, delivery data and invoice fee, and appends order lines.
' Problems are reported either back to the page or in a message box, and the form closes after a
' handled message unless the command sets DoNotClose.
Imports Microsoft.Web.WebView2.Core
Imports Newtonsoft.Json
Imports PCKBO.ExternalObjects
Imports PCKBO
Imports PELLANOR

Public Class WebForm2

    ''' <summary>
    ''' The order that incoming commands edit in place; the caller's instance is changed directly.
    ''' </summary>
    Private mOrder As PCKBO.Order
    ''' <summary>
    ''' Computed once per form in the constructor and sent unchanged on every request this form
    ''' makes.
    ''' </summary>
    Private mHash As String
    ''' <summary>
    ''' Extra request headers from the caller; may be Nothing, in which case only the two fixed
    ''' headers are sent.
    ''' </summary>
    Private mHeaders As Dictionary(Of String, String)
    ''' <summary>
    ''' Scheme, host and port of the starting URL, the only origin whose messages IsFromOrigin
    ''' accepts.
    ''' </summary>
    Private mOrigin As String

    ''' <summary>
    ''' A width or height of zero or less keeps the designer size. Setting Source starts navigation,
    ''' and the control's core initialization then raises CoreWebView2InitializationCompleted, which
    ''' installs the header hook.
    ''' </summary>
    Public Sub New(width As Integer, height As Integer, url As Uri, order As PCKBO.Order, Optional headers As Dictionary(Of String, String) = Nothing)
        ' This call is required by the designer.
        InitializeComponent()

        If height > 0 Then Me.Height = height
        If width > 0 Then Me.Width = width

        mOrder = order
        mHash = MobilePayment.CryptoTools.GetHash()
        mHeaders = headers
        mOrigin = url.GetLeftPart(UriPartial.Authority)

        ' Add any initialization after the InitializeComponent() call. 
        WebView21.Source = url
    End Sub

    Private Sub WebView21_WebMessageReceived(sender As Object, e As CoreWebView2WebMessageReceivedEventArgs) Handles WebView21.WebMessageReceived
        ' Messages from any other origin, or with a source that does not parse as an absolute URI,
        ' are dropped without an alert and without closing the form.
        If Not IsFromOrigin(e.Source) Then Return
        Dim cmd As PCKBO.ExternalObjects.Command = JsonConvert.DeserializeObject(Of PCKBO.ExternalObjects.Command)(e.WebMessageAsJson)
        If cmd Is Nothing Then Return

        If cmd.Order IsNot Nothing Then

            If cmd.Order.Customer IsNot Nothing Then
                If cmd.Order.Customer.No > 0 Then
                    Try
                        ' Any exception from assigning the number is swallowed, and the lookups
                        ' below still run as long as ID is 0.
                        mOrder.Customer.CustomerNo = cmd.Order.Customer.No
                    Catch ex As Exception

                    End Try
                End If
                ' The lookups run in a fixed order (company number, phone, email), and each runs
                ' only while ID is still 0, so the first match wins. The SQL takes CompanyNo from
                ' its first digit, removes spaces and compares the first 9 characters with the
                ' digits of the incoming value.
                If mOrder.Customer.ID = 0 AndAlso Not String.IsNullOrWhiteSpace(cmd.Order.Customer.CompanyNo) Then
                    Dim searchValue = UBL.GetOnlyDigits(cmd.Order.Customer.CompanyNo)
                    Dim col = New SmartList(Of PCKBO.Customer)($"substring(replace(substring(CompanyNo, PATINDEX('%[0-9]%',CompanyNo), 20),' ', ''),1,9)='{searchValue}' and status=status")
                    If col.Count > 0 Then
                        mOrder.Customer.ID = col(0).ID
                    End If
                End If
                If mOrder.Customer.ID = 0 AndAlso Not String.IsNullOrWhiteSpace(cmd.Order.Customer.Phone) Then
                    Dim searchValue = SMS.MakeE164Number(cmd.Order.Customer.Phone, RegionalInfo.MobileNumberLength, RegionalInfo.CountryCallingCode)
                    ' We do not perform an expensive exact match in select statement because MeCard.Phone = 1   +1(234) 567-8910 AndAlso OUTLook.Phone = 2345678910
                    Dim col = New SmartList(Of PCKBO.Customer)($"Replace(Phone, ' ', '') like '%{searchValue.Substring(3).Replace("'", "''")}%' or Replace(Telephone, ' ', '') like '%{searchValue.Substring(3).Replace("'", "''")}%'")
                    ' The LIKE query only narrows the candidates; a row counts as a match only
                    ' when its Phone or Telephone normalizes to the same value as the incoming
                    ' number.
                    For Each existing In col
                        If SMS.MakeE164Number(existing.Phone, RegionalInfo.MobileNumberLength, RegionalInfo.CountryCallingCode) = searchValue OrElse SMS.MakeE164Number(existing.Telephone, RegionalInfo.MobileNumberLength, RegionalInfo.CountryCallingCode) = searchValue Then
                            mOrder.Customer.ID = existing.ID
                            Exit For
                        End If
                    Next
                End If
                If mOrder.Customer.ID = 0 AndAlso Not String.IsNullOrWhiteSpace(cmd.Order.Customer.Email) Then
                    ' The LIKE filter on four email columns is broad. The loop below accepts a row
                    ' only on an exact trimmed match against one of them, taking the first such
                    ' row in the query's order.
                    Dim col = New SmartList(Of PCKBO.Customer)($"Email like '%{cmd.Order.Customer.Email.Trim().Replace("'", "''")}%' or Email2 like '%{cmd.Order.Customer.Email.Trim().Replace("'", "''")}%' or InvoiceEmail like '%{cmd.Order.Customer.Email.Trim().Replace("'", "''")}%' or ReminderEmail like '%{cmd.Order.Customer.Email.Trim().Replace("'", "''")}%' order by Email desc, Email2 desc, InvoiceEmail desc, ReminderEmail Desc")
                    For Each existing In col
                        If existing.Email.Trim() = cmd.Order.Customer.Email.Trim() OrElse existing.Email2.Trim() = cmd.Order.Customer.Email.Trim() OrElse existing.InvoiceEmail.Trim() = cmd.Order.Customer.Email.Trim() OrElse existing.ReminderEmail.Trim() = cmd.Order.Customer.Email.Trim() Then
                            mOrder.Customer.ID = existing.ID
                            Exit For
                        End If
                    Next
                End If

                ' With no match, a customer is created only if the command asks for it; otherwise
                ' the page is told the customer was not found.
                If mOrder.Customer.ID = 0 Then
                    If cmd.CreateCustomer Then
                        ' A supplied number is kept only inside the configured range. For example,
                        ' with a range of 10000 to 19999, No 15000 is used, while No 5 or 25000
                        ' falls back to AutoNewNo.
                        If cmd.Order.Customer.No > 0 AndAlso cmd.Order.Customer.No >= SetupUI.GetCustomerNoStart() AndAlso cmd.Order.Customer.No <= SetupUI.GetCustomerNoEnd() Then
                            mOrder.Customer.CustomerNo = cmd.Order.Customer.No
                        Else
                            mOrder.Customer.AutoNewNo = True
                        End If
                        ' Blank incoming fields are skipped, so they never overwrite a value with
                        ' an empty one, and values are trimmed.
                        If Not String.IsNullOrWhiteSpace(cmd.Order.Customer.Name) Then mOrder.Customer.Name = cmd.Order.Customer.Name.Trim
                        If Not String.IsNullOrWhiteSpace(cmd.Order.Customer.Address) Then mOrder.Customer.MailingAddress = cmd.Order.Customer.Address.Trim
                        If Not String.IsNullOrWhiteSpace(cmd.Order.Customer.Address2) Then mOrder.Customer.MailingAddress2 = cmd.Order.Customer.Address2.Trim
                        If Not String.IsNullOrWhiteSpace(cmd.Order.Customer.Zip) Then mOrder.Customer.MailingZip = cmd.Order.Customer.Zip.Trim
                        If Not String.IsNullOrWhiteSpace(cmd.Order.Customer.City) Then mOrder.Customer.MailingCity = cmd.Order.Customer.City.Trim
                        If Not String.IsNullOrWhiteSpace(cmd.Order.Customer.Email) Then mOrder.Customer.Email = cmd.Order.Customer.Email.Trim
                        If Not String.IsNullOrWhiteSpace(cmd.Order.Customer.Phone) Then mOrder.Customer.Telephone = cmd.Order.Customer.Phone.Trim
                        If Not String.IsNullOrWhiteSpace(cmd.Order.Customer.CompanyNo) Then mOrder.Customer.CompanyNo = cmd.Order.Customer.CompanyNo.Trim
                        ' Changes are committed only if the customer validates. A failed creation
                        ' is cleared, and a failed update is reloaded with Refresh(False), so
                        ' invalid edits do not stay on the order's customer.
                        If mOrder.Customer.IsValid Then
                            mOrder.Customer.AcceptChanges()
                        Else
                            alert(cmd.DoNotClose, $"Validation failed when creating new customer: {mOrder.Customer.Error}")
                            mOrder.Customer.Clear()
                        End If
                    Else
                        alert(cmd.DoNotClose, "Customer not found")
                    End If
                ElseIf cmd.UpdateCustomer Then
                    If Not String.IsNullOrWhiteSpace(cmd.Order.Customer.Name) Then mOrder.Customer.Name = cmd.Order.Customer.Name.Trim
                    If Not String.IsNullOrWhiteSpace(cmd.Order.Customer.Address) Then mOrder.Customer.MailingAddress = cmd.Order.Customer.Address.Trim
                    If Not String.IsNullOrWhiteSpace(cmd.Order.Customer.Address2) Then mOrder.Customer.MailingAddress2 = cmd.Order.Customer.Address2.Trim
                    If Not String.IsNullOrWhiteSpace(cmd.Order.Customer.Zip) Then mOrder.Customer.MailingZip = cmd.Order.Customer.Zip.Trim
                    If Not String.IsNullOrWhiteSpace(cmd.Order.Customer.City) Then mOrder.Customer.MailingCity = cmd.Order.Customer.City.Trim
                    If Not String.IsNullOrWhiteSpace(cmd.Order.Customer.Email) Then mOrder.Customer.Email = cmd.Order.Customer.Email.Trim
                    If Not String.IsNullOrWhiteSpace(cmd.Order.Customer.Phone) Then mOrder.Customer.Telephone = cmd.Order.Customer.Phone.Trim
                    If Not String.IsNullOrWhiteSpace(cmd.Order.Customer.CompanyNo) Then mOrder.Customer.CompanyNo = cmd.Order.Customer.CompanyNo.Trim
                    If mOrder.Customer.IsValid Then
                        mOrder.Customer.AcceptChanges()
                    Else
                        alert(cmd.DoNotClose, $"Validation failed when updating existing customer: {mOrder.Customer.Error}")
                        mOrder.Customer.Refresh(False)
                    End If
                End If
            End If

            If cmd.Order.Employee IsNot Nothing Then
                ' A positive number is set as the ID without a lookup. Otherwise an exact name
                ' match is fetched, and a False result from Fetch means no match.
                If cmd.Order.Employee.No > 0 Then
                    mOrder.Employee.ID = cmd.Order.Employee.No
                ElseIf Not String.IsNullOrWhiteSpace(cmd.Order.Employee.Name) Then
                    If Not mOrder.Employee.Fetch($"Name='{cmd.Order.Employee.Name.Replace("'", "''")}'") Then
                        alert(cmd.DoNotClose, $"Could not find employee")
                    End If
                End If
            End If

            If cmd.Order.Department IsNot Nothing Then
                ' Department and project use a nullable No: any non-null value, including zero, is
                ' used as the ID, and only a missing No falls back to the name lookup.
                If cmd.Order.Department.No IsNot Nothing Then
                    mOrder.Department.ID = cmd.Order.Department.No
                Else
                    If Not mOrder.Department.Fetch($"Name='{cmd.Order.Department.Name.Replace("'", "''")}'") Then
                        alert(cmd.DoNotClose, $"Could not find department")
                    End If
                End If
            End If

            If cmd.Order.Project IsNot Nothing Then
                If cmd.Order.Project.No IsNot Nothing Then
                    mOrder.Project.ID = cmd.Order.Project.No
                Else
                    If Not mOrder.Project.Fetch($"Name='{cmd.Order.Project.Name.Replace("'", "''")}'") Then
                        alert(cmd.DoNotClose, $"Could not find project")
                    End If
                End If
            End If

            ' CDate converts whatever value was deserialized, so the date text must be in a form
            ' CDate accepts.
            If cmd.Order.OrderDate IsNot Nothing Then
                mOrder.OrderDate = CDate(cmd.Order.OrderDate)
            End If
            If cmd.Order.DeliveryDate IsNot Nothing Then
                mOrder.DeliveryDate = CDate(cmd.Order.DeliveryDate)
            End If
            If cmd.Order.InvoiceDate IsNot Nothing Then
                mOrder.InvoiceDate = CDate(cmd.Order.InvoiceDate)
            End If
            If cmd.Order.Info IsNot Nothing Then
                mOrder.Info = cmd.Order.Info
            End If
            If cmd.Order.Reference IsNot Nothing Then
                mOrder.Reference = cmd.Order.Reference
            End If
            If cmd.Order.YourRef IsNot Nothing Then
                mOrder.YourRef = cmd.Order.YourRef
            End If
            ' Unlike the customer fields, delivery fields are copied untrimmed, and an empty but
            ' non-null string does overwrite the current value.
            If cmd.Order.DeliveryInfo IsNot Nothing Then
                If cmd.Order.DeliveryInfo.Name IsNot Nothing Then
                    mOrder.DeliveryName = cmd.Order.DeliveryInfo.Name
                End If
                If cmd.Order.DeliveryInfo.Address IsNot Nothing Then
                    mOrder.DeliveryAddress1 = cmd.Order.DeliveryInfo.Address
                End If
                If cmd.Order.DeliveryInfo.Address2 IsNot Nothing Then
                    mOrder.DeliveryAddress2 = cmd.Order.DeliveryInfo.Address2
                End If
                If cmd.Order.DeliveryInfo.Zip IsNot Nothing Then
                    mOrder.DeliveryZip = cmd.Order.DeliveryInfo.Zip
                End If
                If cmd.Order.DeliveryInfo.City IsNot Nothing Then
                    mOrder.DeliveryCity = cmd.Order.DeliveryInfo.City
                End If
                If cmd.Order.DeliveryInfo.Phone IsNot Nothing Then
                    mOrder.DeliveryPhone = cmd.Order.DeliveryInfo.Phone
                End If
            End If
            If cmd.Order.NetInvoiceFee IsNot Nothing Then
                mOrder.InvoiceFeeAmount = CDec(cmd.Order.NetInvoiceFee)
            End If
            If cmd.Order.ExternalRef IsNot Nothing Then
                mOrder.ExternalRef = cmd.Order.ExternalRef
            End If
            ' Each incoming line needs an Article with a non-blank No. A line without one is
            ' reported and skipped, and processing continues with the next line.
            If cmd.Order.OrderLines IsNot Nothing Then
                For Each OL In cmd.Order.OrderLines
                    If OL.Article IsNot Nothing Then
                        If Not String.IsNullOrWhiteSpace(OL.Article.No) Then
                            Dim newOrderLine = mOrder.OrderLines.AddNew()
                            newOrderLine.ArticleNo = OL.Article.No
                            If Not String.IsNullOrWhiteSpace(OL.Description) Then newOrderLine.SetDescription(OL.Description)
                            ' A missing quantity defaults to 1.
                            If OL.Quantity IsNot Nothing Then
                                newOrderLine.SetCount(CDec(OL.Quantity), True)
                            Else
                                newOrderLine.SetCount(1, True)
                            End If
                            ' Prices, discount and amounts are applied in this fixed order, so
                            ' when several are given, each setter works on the line as the earlier
                            ' calls left it. The discount is always treated as a percentage.
                            If OL.Cost IsNot Nothing Then newOrderLine.CostPrice = CDec(OL.Cost)
                            If OL.NetPrice IsNot Nothing Then newOrderLine.SetNetPrice(CDec(OL.NetPrice), OLPriceType.PerLine)
                            If OL.GrossPrice IsNot Nothing Then newOrderLine.SetPrice(CDec(OL.GrossPrice), OLPriceType.PerLine)
                            If OL.Discount.HasValue Then newOrderLine.SetDiscount(CDec(OL.Discount), OLDiscountType.Percent)
                            If OL.NetAmount IsNot Nothing Then newOrderLine.SetNetAmount(CDec(OL.NetAmount), True)
                            If OL.GrossAmount IsNot Nothing Then newOrderLine.SetAmount(CDec(OL.GrossAmount), True)
                            If OL.Info IsNot Nothing Then newOrderLine.Info = OL.Info
                            ' Line-level employee, department and project follow the same rules as
                            ' the order-level ones above, but apply only to this line.
                            If OL.Employee IsNot Nothing Then
                                If OL.Employee.No > 0 Then
                                    newOrderLine.Employee.ID = OL.Employee.No
                                ElseIf Not String.IsNullOrWhiteSpace(OL.Employee.Name) Then
                                    If Not newOrderLine.Employee.Fetch($"Name='{OL.Employee.Name.Replace("'", "''")}'") Then
                                        alert(cmd.DoNotClose, $"Could not find employee")
                                    End If
                                End If
                            End If
                            If OL.Department IsNot Nothing Then
                                If OL.Department.No IsNot Nothing Then
                                    newOrderLine.Department.ID = OL.Department.No
                                Else
                                    If Not newOrderLine.Department.Fetch($"Name='{OL.Department.Name.Replace("'", "''")}'") Then
                                        alert(cmd.DoNotClose, $"Could not find department")
                                    End If
                                End If
                            End If
                            If OL.Project IsNot Nothing Then
                                If OL.Project.No IsNot Nothing Then
                                    newOrderLine.Project.ID = OL.Project.No
                                Else
                                    If Not newOrderLine.Project.Fetch($"Name='{OL.Project.Name.Replace("'", "''")}'") Then
                                        alert(cmd.DoNotClose, $"Could not find project")
                                    End If
                                End If
                            End If
                            If OL.ExternalRef IsNot Nothing Then
                                newOrderLine.ExternalRef = OL.ExternalRef
                            End If
                        Else
                            alert(cmd.DoNotClose, "Could not add orderline. Article.No is required")
                        End If
                    Else
                        'Alert Main Form
                        alert(cmd.DoNotClose, "Could not add orderline. Article is required")
                    End If
                Next
            End If
        End If

        ' The form also closes when nothing in the order could be applied; only an early return
        ' above leaves it open without DoNotClose.
        If Not cmd.DoNotClose Then
            Me.Close()
        End If


    End Sub

    ''' <summary>
    ''' Compares only the scheme, host and port of the message source with mOrigin,
    ''' case-insensitively. Any path under the starting origin is accepted, and a page on another
    ''' host or port is not.
    ''' </summary>
    Private Function IsFromOrigin(source As String) As Boolean
        Dim sourceUri As Uri = Nothing
        If String.IsNullOrEmpty(source) OrElse Not Uri.TryCreate(source, UriKind.Absolute, sourceUri) Then Return False
        Return String.Equals(sourceUri.GetLeftPart(UriPartial.Authority), mOrigin, StringComparison.OrdinalIgnoreCase)
    End Function

    ''' <summary>
    ''' With toWeb set, the message is posted to the page as a JSON object with a single Message
    ''' property; otherwise it is shown in a modal box. JsonConvert.ToString quotes and escapes the
    ''' text, so quotes in it keep the JSON valid.
    ''' </summary>
    Private Sub alert(toWeb As Boolean, value As String)
        If toWeb Then
            WebView21.CoreWebView2.PostWebMessageAsJson("{""Message"":" & JsonConvert.ToString(value) & "}")
        Else
            MessageBox.Show(value)
        End If
    End Sub

    Private Sub WebView21_CoreWebView2InitializationCompleted(sender As Object, e As CoreWebView2InitializationCompletedEventArgs) Handles WebView21.CoreWebView2InitializationCompleted
        ' CoreWebView2 exists only after a successful initialization, so the handler and the
        ' filter are added only then. The "*" filter with context All routes every request through
        ' WebResourceRequest.
        If e.IsSuccess Then
            AddHandler WebView21.CoreWebView2.WebResourceRequested, AddressOf WebResourceRequest
            WebView21.CoreWebView2.AddWebResourceRequestedFilter("*", CoreWebView2WebResourceContext.All)
        End If
    End Sub

    Private Sub WebResourceRequest(sender As Object, e As CoreWebView2WebResourceRequestedEventArgs)
        ' SetHeader replaces an existing value, so a caller header with the same name, applied
        ' afterwards, overrides the licence or hash header.
        e.Request.Headers.SetHeader("x-pck-licence", PCKBO.Setup.SharedLicenceNo)
        e.Request.Headers.SetHeader("x-pck-hash", mHash)
        If mHeaders IsNot Nothing Then
            For Each kvp In mHeaders
                e.Request.Headers.SetHeader(kvp.Key, kvp.Value)
            Next
        End If
    End Sub

End Class
