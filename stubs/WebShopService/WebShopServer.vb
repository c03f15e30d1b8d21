' Stand-in for the web-shop service that GaldeRel (WebshopCreateForm, WebshopOrdersForm and its dialogs,
' WebShopCreditApplicantsForm, WebshopDeliveredOrdersForm, ArticleForm2, WebshopQueueForm, CustomerForm) reaches through the
' PCKBO proxy no.galderel.WebShop (SOAP 1.1, namespace https://GaldeRel.no/WebServices/WebShop).
' Kept in memory: the shops made by CreateWebShop, the web orders (placed with PlaceOrder, as a shop
' customer would), their shipment info and returns, the stock sent per article, the customers sent and the
' credit applicants. CheckLicence always refuses (Warning with a message): the licence check stays in force.
' The proxy's URL is the PCKBO setting WebShopServiceUrl (a created shop keeps the WsUrl it was given).
' Usage: mono WebShopService.exe [port]   (default 8101, prefix /webshop/)
Imports System.Globalization
Imports System.Net

Public Class WebOrderLine
    Public Property ArticleNo As String
    Public Property Description As String
    Public Property Count As Decimal
    Public Property Price As Decimal
    Public Property Returned As Decimal
End Class

Public Class WebOrder
    Public Property OrderNo As Integer
    Public Property Name As String
    Public Property Address1 As String
    Public Property Address2 As String
    Public Property Zip As String
    Public Property City As String
    Public Property Phone As String
    Public Property Freight As Decimal
    Public Property Lines As New List(Of WebOrderLine)
    Public Property Fetched As Boolean
    Public Property PackageNo As String
    Public Property Transporter As String
    Public Property TrackingUrl As String
End Class

Public Class WebShopServer
    Implements IDisposable

    Private Shared ReadOnly Soap As XNamespace = "http://schemas.xmlsoap.org/soap/envelope/"
    Private Shared ReadOnly Ns As XNamespace = "https://GaldeRel.no/WebServices/WebShop"
    Private ReadOnly mListener As New HttpListener
    Private ReadOnly mLock As New Object

    Public ReadOnly Property Url As String
    Public ReadOnly Property Shops As New Dictionary(Of String, String) ' licence -> e-mail
    Public ReadOnly Property Orders As New List(Of WebOrder)
    Public ReadOnly Property Stock As New Dictionary(Of String, Decimal)
    ''' <summary>Credit applicants (and customers sent): field name -> value, as the service sends them.</summary>
    Public ReadOnly Property Contacts As New List(Of Dictionary(Of String, String))

    Public Sub New(port As Integer)
        Url = $"http://127.0.0.1:{port}/webshop/WebShop.asmx"
        mListener.Prefixes.Add($"http://127.0.0.1:{port}/webshop/")
    End Sub

    Public Sub Start()
        mListener.Start()
        mListener.BeginGetContext(AddressOf OnRequest, Nothing)
    End Sub

    ''' <summary>A shop customer places an order; gives its web order number.</summary>
    Public Function PlaceOrder(o As WebOrder) As Integer
        SyncLock mLock
            o.OrderNo = 1000 + Orders.Count + 1
            Orders.Add(o)
            Return o.OrderNo
        End SyncLock
    End Function

    ''' <summary>A customer applies for credit in the shop; gives the contact id.</summary>
    Public Function AddCreditApplicant(fields As Dictionary(Of String, String)) As Integer
        SyncLock mLock
            fields("contactId") = CStr(Contacts.Count + 1)
            fields("creditApproved") = "false"
            Contacts.Add(fields)
            Return Contacts.Count
        End SyncLock
    End Function

    Private Sub OnRequest(ar As IAsyncResult)
        Dim ctx As HttpListenerContext
        Try
            ctx = mListener.EndGetContext(ar)
        Catch ex As Exception
            Return ' stopped
        End Try
        mListener.BeginGetContext(AddressOf OnRequest, Nothing)
        Try
            Dim request As XDocument
            Using r As New IO.StreamReader(ctx.Request.InputStream, Text.Encoding.UTF8)
                request = XDocument.Parse(r.ReadToEnd)
            End Using
            Dim op = request.Root.Element(Soap + "Body")?.Elements.FirstOrDefault
            Dim result As XElement
            SyncLock mLock
                result = Answer(op)
            End SyncLock
            Dim response As New XDocument(New XElement(Soap + "Envelope", New XAttribute(XNamespace.Xmlns + "soap", Soap),
                New XElement(Soap + "Body", New XElement(Ns + (op.Name.LocalName & "Response"), result))))
            Dim bytes = Text.Encoding.UTF8.GetBytes(response.ToString(SaveOptions.DisableFormatting))
            ctx.Response.ContentType = "text/xml; charset=utf-8"
            ctx.Response.ContentLength64 = bytes.Length
            ctx.Response.OutputStream.Write(bytes, 0, bytes.Length)
        Catch ex As Exception
            ctx.Response.StatusCode = 500
        Finally
            ctx.Response.Close()
        End Try
    End Sub

    Private Function Answer(op As XElement) As XElement
        Dim name = op.Name.LocalName
        Dim res As New XElement(Ns + (name & "Result"))
        Dim s = Function(n As String) CStr(op.Element(Ns + n))
        Dim order = Orders.FirstOrDefault(Function(o) CStr(o.OrderNo) = s("orderNo"))
        Select Case name
            Case "CheckLicence"
                res.Add(New XElement(Ns + "Warning", "true"), New XElement(Ns + "Message", "Lisensen for nettbutikken er ikke gyldig."))
                Return res
            Case "GetWebshopInfo"
                res.Add(New XElement(Ns + "WsInfoUrl", Url.Replace("WebShop.asmx", "info.html")), New XElement(Ns + "WsUrl", Url))
                Return res
            Case "CreateWebShop"
                If String.IsNullOrEmpty(s("email")) OrElse Not s("email").Contains("@") Then Return Fail(res, "Ugyldig e-postadresse")
                If Shops.ContainsKey(If(s("licenceNo"), "")) Then Return Fail(res, "Nettbutikken er opprettet før")
                Shops(If(s("licenceNo"), "")) = s("email")
                Return Ok(res, New XElement(Ns + "WsUrl", Url))
            Case "GetOrders"
                For Each o In Orders.Where(Function(x) Not x.Fetched)
                    res.Add(New XElement(Ns + "Order", New XElement(Ns + "OrderNo", o.OrderNo), New XElement(Ns + "Name", o.Name), New XElement(Ns + "Address1", o.Address1),
                        New XElement(Ns + "Address2", o.Address2), New XElement(Ns + "Zip", o.Zip), New XElement(Ns + "City", o.City), New XElement(Ns + "Phone", o.Phone),
                        Amount("Freight", o.Freight), o.Lines.Select(Function(l) New XElement(Ns + "Line", New XElement(Ns + "ArticleNo", l.ArticleNo),
                        New XElement(Ns + "Description", l.Description), Amount("Count", l.Count), Amount("Price", l.Price)))))
                Next
                Return Ok(res)
            Case "AcknowledgeOrder"
                If order Is Nothing Then Return Fail(res, "Ukjent ordre")
                order.Fetched = True
                Return Ok(res)
            Case "GetOrderInfoUrl"
                If order Is Nothing Then Return Ok(res)
                Return Ok(res, New XElement(Ns + "Url", Url.Replace("WebShop.asmx", "order/" & order.OrderNo)))
            Case "UpdatePackageInfo"
                If order Is Nothing Then Return Fail(res, "Ukjent ordre")
                order.PackageNo = s("packageNo")
                order.Transporter = s("transporter")
                order.TrackingUrl = s("trackingUrl")
                Return Ok(res)
            Case "ReturnOrder"
                If order Is Nothing Then Return Fail(res, "Ukjent ordre")
                For Each l In op.Elements(Ns + "Line")
                    Dim ol = order.Lines.FirstOrDefault(Function(x) x.ArticleNo = CStr(l.Element(Ns + "ArticleNo")))
                    Dim c = Decimal.Parse(CStr(l.Element(Ns + "Count")), CultureInfo.InvariantCulture)
                    If ol Is Nothing OrElse ol.Returned + c > ol.Count Then Return Fail(res, "Mer i retur enn bestilt av " & CStr(l.Element(Ns + "ArticleNo")))
                    ol.Returned += c
                Next
                Return Ok(res)
            Case "UpdateArticleStock"
                If String.IsNullOrEmpty(s("articleNo")) Then Return Fail(res, "Ukjent vare")
                Stock(s("articleNo")) = Decimal.Parse(s("stock"), CultureInfo.InvariantCulture)
                Return Ok(res)
            Case "GetArticleStock"
                For Each kv In Stock
                    res.Add(New XElement(Ns + "Article", New XElement(Ns + "ArticleNo", kv.Key), Amount("Stock", kv.Value)))
                Next
                Return Ok(res)
            Case "SendCustomerInfo"
                Dim c = Contacts.FirstOrDefault(Function(x) x("contactId") = s("contactId"))
                If c Is Nothing Then
                    c = New Dictionary(Of String, String) From {{"contactId", CStr(Contacts.Count + 1)}}
                    Contacts.Add(c)
                End If
                For Each f In op.Elements
                    If f.Name.LocalName <> "licenceNo" AndAlso f.Name.LocalName <> "contactId" Then c(f.Name.LocalName) = f.Value
                Next
                Return Ok(res, New XElement(Ns + "contactId", c("contactId")))
            Case "GetCreditApplicants"
                For Each c In Contacts.Where(Function(x) x.ContainsKey("creditApproved") AndAlso x("creditApproved") = "false")
                    res.Add(New XElement(Ns + "Applicant", c.Select(Function(kv) New XElement(Ns + kv.Key, kv.Value))))
                Next
                Return Ok(res)
        End Select
        Return Fail(res, "Ukjent operasjon")
    End Function

    Private Shared Function Amount(name As String, value As Decimal) As XElement
        Return New XElement(Ns + name, value.ToString(CultureInfo.InvariantCulture))
    End Function

    Private Shared Function Ok(res As XElement, ParamArray content As XElement()) As XElement
        res.Add(New XElement(Ns + "Result", 0), content)
        Return res
    End Function

    Private Shared Function Fail(res As XElement, message As String) As XElement
        res.Add(New XElement(Ns + "Result", 1), New XElement(Ns + "ErrorMessage", message))
        Return res
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        If mListener.IsListening Then mListener.Stop()
        mListener.Close()
    End Sub
End Class

Public Module Program
    Public Sub Main(args As String())
        Dim port As Integer = If(args.Length > 0, CInt(args(0)), 8101)
        Dim s As New WebShopServer(port)
        s.Start()
        Console.WriteLine("Web-shop stand-in on " & s.Url)
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub
End Module
