Imports System.Data.SqlClient
Imports PELLANOR

''' <summary>
''' Nettbutikken knyttet til denne databasen (tabellen WebShops, én rad når den er opprettet).
''' </summary>
<PCKClass("Activated", "", "Nettbutikk", "Nettbutikker")>
Public Class WebShop
    Inherits ObjectBase

    ''' <summary>
    ''' There is no setter; this changes only through FetchMe, ClearMe and the shared Activate.
    ''' </summary>
    Private mActivated As Boolean
    Private mWebServiceUrl As String
    ''' <summary>
    ''' Each linked record is kept twice: the ID field is what SaveMe writes, and the object field
    ''' is built from it on first use and reset by FetchMe.
    ''' </summary>
    Private mCustomerID As Integer
    Private mCustomer As Customer
    Private mEmployeeID As Integer
    Private mEmployee As Employee
    Private mFreightArticleID As Integer
    Private mFreightArticle As Article
    Private mExtraCostArticleID As Integer
    Private mExtraCostArticle As Article
    Private mCreateCustomers As Boolean
    Private mAutoDelivery As Boolean
    Private mUseWebArticleGroups As Boolean
    ''' <summary>
    ''' Stored as a number; GetOrdersNow prints a picking list only when it is 1.
    ''' </summary>
    Private mPickingListMode As Integer
    Private mNewCustomersGroupID As Integer

    Private Const ServiceUnavailable As String = "Nettbutikktjenesten er ikke tilgjengelig."

    ''' <summary>
    ''' The row is read in the constructor, so every New WebShop costs a database query and reflects
    ''' the table as it is now. With no row or no table, the object stays at its cleared defaults.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Init()
        Fetch("1=1")
    End Sub

    <PCKAttribute(PropertyType.Native, "", 50, "Aktivert", True)>
    Public ReadOnly Property Activated As Boolean
        Get
            Return mActivated
        End Get
    End Property

    ''' <summary>
    ''' Adressen til nettbutikkens tjeneste.
    ''' </summary>
    <PCKAttribute(PropertyType.Text, "", 150, "Adresse")>
    Public Property WsUrl As String
        Get
            Return mWebServiceUrl
        End Get
        Set(value As String)
            If ChangeProperty(mWebServiceUrl, value) Then OnPropertyChange("WsUrl")
        End Set
    End Property

    ''' <summary>
    ''' Kunden nettbutikkens ordre føres på.
    ''' </summary>
    <PCKAttribute(PropertyType.PCKObject, "", 100, "Kunde")>
    Public ReadOnly Property Customer As Customer
        Get
            ' Built on first access from mCustomerID, with SetDenyCreate applied before the object
            ' is returned.
            If mCustomer Is Nothing Then
                mCustomer = New Customer(mCustomerID)
                mCustomer.SetDenyCreate(True)
                ' When the linked customer's ID changes, the new ID is copied back into
                ' mCustomerID. Choosing another customer through this object is therefore what
                ' SaveMe later writes.
                AddHandler mCustomer.IdChanged, Sub() If ChangeProperty(mCustomerID, mCustomer.ID) Then OnPropertyChange("Customer")
            End If
            Return mCustomer
        End Get
    End Property

    ''' <summary>
    ''' Selgeren nettbutikkens ordre føres på.
    ''' </summary>
    <PCKAttribute(PropertyType.PCKObject, "", 100, "Ansatt")>
    Public ReadOnly Property Employee As Employee
        Get
            If mEmployee Is Nothing Then
                mEmployee = New Employee(mEmployeeID)
                mEmployee.SetDenyCreate(True)
                ' Same pattern for the employee: the object's ID flows back into mEmployeeID,
                ' which GetOrdersNow uses directly.
                AddHandler mEmployee.IdChanged, Sub() If ChangeProperty(mEmployeeID, mEmployee.ID) Then OnPropertyChange("Employee")
            End If
            Return mEmployee
        End Get
    End Property

    ''' <summary>
    ''' Varen frakten på nettbutikkens ordre føres på.
    ''' </summary>
    <PCKAttribute(PropertyType.PCKObject, "", 100, "Fraktvare")>
    Public ReadOnly Property FreightArticle As Article
        Get
            If mFreightArticle Is Nothing Then
                mFreightArticle = New Article(mFreightArticleID)
                mFreightArticle.SetDenyCreate(True)
                ' The freight article's ID is copied into mFreightArticleID when it changes.
                ' GetOrdersNow reads the article number through this property.
                AddHandler mFreightArticle.IdChanged, Sub() If ChangeProperty(mFreightArticleID, mFreightArticle.ID) Then OnPropertyChange("FreightArticle")
            End If
            Return mFreightArticle
        End Get
    End Property

    ''' <summary>
    ''' Varen gebyrer på nettbutikkens ordre føres på.
    ''' </summary>
    <PCKAttribute(PropertyType.PCKObject, "", 100, "Gebyrvare")>
    Public ReadOnly Property ExtraCostArticle As Article
        Get
            If mExtraCostArticle Is Nothing Then
                mExtraCostArticle = New Article(mExtraCostArticleID)
                mExtraCostArticle.SetDenyCreate(True)
                ' Changes to this article's ID flow back into mExtraCostArticleID, which SaveMe
                ' writes as NULL while it is 0.
                AddHandler mExtraCostArticle.IdChanged, Sub() If ChangeProperty(mExtraCostArticleID, mExtraCostArticle.ID) Then OnPropertyChange("ExtraCostArticle")
            End If
            Return mExtraCostArticle
        End Get
    End Property

    <PCKAttribute(PropertyType.Native, "", 80, "Opprett kunder")>
    Public Property CreateCustomers As Boolean
        Get
            Return mCreateCustomers
        End Get
        Set(value As Boolean)
            If ChangeProperty(mCreateCustomers, value) Then OnPropertyChange("CreateCustomers")
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "", 80, "Lever automatisk")>
    Public Property AutoDelivery As Boolean
        Get
            Return mAutoDelivery
        End Get
        Set(value As Boolean)
            If ChangeProperty(mAutoDelivery, value) Then OnPropertyChange("AutoDelivery")
        End Set
    End Property

    ''' <summary>
    ''' Sann når webgruppene (ikke varegruppene) er kategoriene på nett.
    ''' </summary>
    <PCKAttribute(PropertyType.Native, "", 80, "Bruk webgrupper")>
    Public Property UseWebArticleGroups As Boolean
        Get
            Return mUseWebArticleGroups
        End Get
        Set(value As Boolean)
            If ChangeProperty(mUseWebArticleGroups, value) Then OnPropertyChange("UseWebArticleGroups")
        End Set
    End Property

    ''' <summary>
    ''' Når plukklisten skrives (1 = når ordren hentes ned).
    ''' </summary>
    <PCKAttribute(PropertyType.Native, "", 80, "Plukkliste")>
    Public Property PickingListMode As Integer
        Get
            Return mPickingListMode
        End Get
        Set(value As Integer)
            If ChangeProperty(mPickingListMode, value) Then OnPropertyChange("PickingListMode")
        End Set
    End Property

    ''' <summary>
    ''' Henter nettbutikkens rad.
    ''' </summary>
    Public Overloads Function Fetch() As Boolean
        ' "1=1" matches every row, and the top 1 in FetchMe keeps only the one with the lowest
        ' WebShopID.
        Return Fetch("1=1")
    End Function

    ''' <summary>
    ''' Sann når nettbutikken er opprettet og aktivert.
    ''' </summary>
    Public Shared ReadOnly Property IsActivated As Boolean
        Get
            ' Each read creates a new instance, so the value is always fetched fresh. It is False
            ' when the table or row is missing.
            Return New WebShop().Activated
        End Get
    End Property

    ''' <summary>
    ''' Markerer nettbutikken som aktivert.
    ''' </summary>
    Public Shared Sub Activate()
        ' The field is set directly because Activated has no setter. SaveMe inserts when mID is 0
        ' and otherwise updates the existing row.
        Dim w As New WebShop
        w.mActivated = True
        w.Save()
    End Sub

    Public Shared ReadOnly Property mWsUrl As String
        Get
            ' Reads the address from a freshly fetched row on every access.
            Return New WebShop().WsUrl
        End Get
    End Property

    Public Shared ReadOnly Property GetUseWebArticleGroups As Boolean
        Get
            Return New WebShop().UseWebArticleGroups
        End Get
    End Property

    ''' <summary>
    ''' Kundegruppen nye kunder fra nettbutikken får.
    ''' </summary>
    Public Shared ReadOnly Property NewCustomersGroupID As Integer
        Get
            ' Read from a freshly fetched row on every access; 0 when no group is stored.
            Return New WebShop().mNewCustomersGroupID
        End Get
    End Property

    Public Shared ReadOnly Property GetPickingListPrinter As String
        Get
            ' Builds a new Setup on each read; GetOrdersNow can read this twice per order.
            Return New Setup().PickingListPrinter
        End Get
    End Property

    ''' <summary>
    ''' Henter nye ordre fra nettbutikken og lagrer dem som nettbutikkordre (ordretype 3) på
    ''' nettbutikkens kunde og ansatt; frakten føres på fraktvaren. Tom ved suksess, ellers feilmeldingen.
    ''' </summary>
    Public Shared ReadOnly Property GetOrdersNow As String
        Get
            Dim w As New WebShop
            ' While the integration is not activated, nothing is contacted and the fixed message
            ' is returned instead.
            If Not w.Activated Then Return NotActivated
            Return Service(w, Sub(ws)
                                  ' Every service call in this class passes the licence number as
                                  ' its first argument. Each Order element in the reply becomes
                                  ' one order saved locally.
                                  For Each x In ws.Invoke("GetOrders", Arg("licenceNo", Setup.SharedLicenceNo)).Elements(Ns + "Order")
                                      Dim o As New Order
                                      o.SetOrderType(OrderType.Webshop)
                                      ' Customer and employee are set from the stored IDs, not
                                      ' from the linked objects, so no lazy load happens here.
                                      o.Customer.ID = w.mCustomerID
                                      o.Employee.ID = w.mEmployeeID
                                      ' CStr on a missing element yields Nothing, so an absent
                                      ' field leaves that order field Nothing.
                                      o.ExternalRef = CStr(x.Element(Ns + "OrderNo"))
                                      o.DeliveryName = CStr(x.Element(Ns + "Name"))
                                      o.DeliveryAddress1 = CStr(x.Element(Ns + "Address1"))
                                      o.DeliveryAddress2 = CStr(x.Element(Ns + "Address2"))
                                      o.DeliveryZip = CStr(x.Element(Ns + "Zip"))
                                      o.DeliveryCity = CStr(x.Element(Ns + "City"))
                                      o.DeliveryPhone = CStr(x.Element(Ns + "Phone"))
                                      For Each l In x.Elements(Ns + "Line")
                                          ' Count and price go through Dec, so a missing or empty
                                          ' value becomes 0. The shop's employee is also put on
                                          ' each line.
                                          o.AddOrderLine(CStr(l.Element(Ns + "ArticleNo")), Dec(l, "Count"), w.mEmployeeID, Dec(l, "Price"))
                                      Next
                                      ' A freight value of 0 adds no line. A value of 49 adds one
                                      ' line with count 1 and price 49 on the freight article.
                                      If Dec(x, "Freight") <> 0 Then o.AddOrderLine(w.FreightArticle.ArticleNo, 1, w.mEmployeeID, Dec(x, "Freight"))
                                      o.Save()
                                      ' The order is acknowledged only after Save returns. If Save
                                      ' throws, no acknowledgement is sent for that order and the
                                      ' loop stops.
                                      ws.Invoke("AcknowledgeOrder", Arg("licenceNo", Setup.SharedLicenceNo), Arg("orderNo", o.ExternalRef))
                                      ' Printing needs both mode 1 and a non-empty picking-list
                                      ' printer name.
                                      If w.mPickingListMode = 1 AndAlso GetPickingListPrinter <> String.Empty Then WebPickingList.Print(o, GetPickingListPrinter)
                                  Next
                              End Sub)
        End Get
    End Property

    ''' <summary>
    ''' Oppretter en nettbutikk med epost som ansvarlig; wsUrl får tjenestens adresse.
    ''' </summary>
    Public Shared Function CreateWebShop(ByVal email As String, ByRef errorMessage As String, ByRef wsUrl As String) As Boolean
        Try
            ' Uses the service client's default address, since no shop address is stored yet.
            ' wsUrl is sent as an argument and may come back replaced.
            Dim r = New no.galderel.WebShop().Invoke("CreateWebShop", Arg("licenceNo", Setup.SharedLicenceNo), Arg("email", email), Arg("wsUrl", wsUrl))
            ' errorMessage is set before the result is checked, and is empty when the response has
            ' none, so callers get a defined value on both outcomes.
            errorMessage = If(CStr(r.Element(Ns + "ErrorMessage")), String.Empty)
            If CStr(r.Element(Ns + "Result")) <> "0" Then Return False
            ' wsUrl is replaced only when the response carries a non-empty WsUrl; otherwise the
            ' caller's value stays.
            If Not String.IsNullOrEmpty(CStr(r.Element(Ns + "WsUrl"))) Then wsUrl = CStr(r.Element(Ns + "WsUrl"))
            Return True
        Catch ex As Exception When TypeOf ex Is Net.WebException OrElse TypeOf ex Is Xml.XmlException
            ' Only network and XML failures map to the fixed message; other exceptions reach the
            ' caller.
            errorMessage = ServiceUnavailable
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Adressen til nettbutikkens side for ordren (tom når tjenesten ikke ga noen).
    ''' </summary>
    Public Shared Function GetOrderInfoUrl(ByVal webShopOrderNo As Integer) As String
        Dim url = String.Empty
        ' Activated is not checked, and the message from Service is discarded, so any handled
        ' failure leaves the result empty.
        Service(New WebShop, Sub(ws) url = CStr(ws.Invoke("GetOrderInfoUrl", Arg("licenceNo", Setup.SharedLicenceNo), Arg("orderNo", webShopOrderNo)).Element(Ns + "Url")))
        ' Covers a reply without a Url element, where CStr yields Nothing.
        Return If(url, String.Empty)
    End Function

    ''' <summary>
    ''' Sender lagerbeholdningen til varen. Tom ved suksess, ellers feilmeldingen.
    ''' </summary>
    Public Shared Function UpdateArticleStock(ByVal articleId As Integer) As String
        Dim w As New WebShop
        If Not w.Activated Then Return NotActivated
        Dim a As New Article
        a.ID = articleId
        ' Check turns a non-zero Result into an exception, which Service returns as the message
        ' text.
        Return Service(w, Sub(ws) Check(ws.Invoke("UpdateArticleStock", Arg("licenceNo", Setup.SharedLicenceNo), Arg("articleNo", a.ArticleNo), Arg("stock", a.Stock))))
    End Function

    ''' <summary>
    ''' Fyller listen med køen til nettbutikken: varene som er synlige på nett og har en annen saldo
    ''' enn den nettbutikken sist fikk (eller ingen). Tom ved suksess, ellers feilmeldingen.
    ''' </summary>
    Public Shared Function GetStockQueue(ByVal articles As IList) As String
        Dim w As New WebShop
        If Not w.Activated Then Return NotActivated
        Return Service(w, Sub(ws)
                              ' Maps each article number to the stock the shop reports for it.
                              Dim sent As New Dictionary(Of String, Decimal)
                              For Each x In ws.Invoke("GetArticleStock", Arg("licenceNo", Setup.SharedLicenceNo)).Elements(Ns + "Article")
                                  ' If an article number appears twice, the last value read is
                                  ' kept.
                                  sent(CStr(x.Element(Ns + "ArticleNo"))) = Dec(x, "Stock")
                              Next
                              For Each a As Article In New SmartList(Of Article)("VisibleOnWeb=1 order by ArticleNo")
                                  ' Suppose the shop reports A1 at 5. A local A1 at 5 is skipped,
                                  ' A1 at 4 is queued, and an A2 the shop does not report is
                                  ' queued.
                                  If Not sent.ContainsKey(a.ArticleNo) OrElse sent(a.ArticleNo) <> a.Stock Then articles.Add(a)
                              Next
                          End Sub)
    End Function

    ''' <summary>
    ''' Sender en kunde (eller en kredittsøker, som da får kreditt) til nettbutikken. Tom ved
    ''' suksess, ellers feilmeldingen.
    ''' </summary>
    Public Shared Function SendCustomerInfo(ByVal customer As Object, Optional ByVal welcomeMessage As String = Nothing) As String
        Dim w As New WebShop
        If Not w.Activated Then Return NotActivated
        Dim applicant = TryCast(customer, CreditApplicant)
        ' An argument that is neither a credit applicant nor a customer fails the CType cast
        ' before any call is made.
        Dim c As Customer = If(applicant IsNot Nothing, applicant.Customer, CType(customer, Customer))
        Return Service(w, Sub(ws)
                              ' The contact ID comes from the applicant's shop record or from the
                              ' customer. creditApproved is sent as True exactly when an applicant
                              ' was passed.
                              Check(ws.Invoke("SendCustomerInfo", Arg("licenceNo", Setup.SharedLicenceNo), Arg("contactId", If(applicant IsNot Nothing, applicant.WebShopCustomer.contactId, c.WebshopCustomerID)),
                                              Arg("customerNo", c.CustomerNo), Arg("name", c.Name), Arg("email", c.Email), Arg("invoiceAddress", c.MailingAddress), Arg("invoicePostNo", c.MailingZip),
                                              Arg("invoicePostCity", c.MailingCity), Arg("orgNo", c.CompanyNo), Arg("phone1", c.Telephone), Arg("creditApproved", applicant IsNot Nothing),
                                              Arg("welcomeMessage", welcomeMessage)))
                              ' This runs only after Check has passed, because Check throws on a
                              ' non-zero Result. The local flag therefore changes only when the
                              ' shop accepted the call.
                              If applicant IsNot Nothing Then applicant.WebShopCustomer.creditApproved = True
                          End Sub)
    End Function

    ''' <summary>
    ''' Fyller listen med nettbutikkens kredittsøkere. Tom ved suksess, ellers feilmeldingen.
    ''' </summary>
    Public Shared Function GetCreditApplicants(ByVal applicants As IList) As String
        Dim w As New WebShop
        If Not w.Activated Then Return NotActivated
        Return Service(w, Sub(ws)
                              For Each x In ws.Invoke("GetCreditApplicants", Arg("licenceNo", Setup.SharedLicenceNo)).Elements(Ns + "Applicant")
                                  Dim c As New WebShopCustomer
                                  ' Each public property of WebShopCustomer is filled from the
                                  ' child element with the same name. Properties without a
                                  ' matching element keep their defaults.
                                  For Each p In GetType(WebShopCustomer).GetProperties
                                      Dim v = x.Element(Ns + p.Name)
                                      ' Invariant culture makes "12.5" convert to 12.5 regardless
                                      ' of the machine's regional settings.
                                      If v IsNot Nothing Then p.SetValue(c, System.Convert.ChangeType(v.Value, p.PropertyType, Globalization.CultureInfo.InvariantCulture))
                                  Next
                                  applicants.Add(New CreditApplicant(c))
                              Next
                          End Sub)
    End Function

    ''' <summary>
    ''' Sender kollinummer, transportør og melding for en forsendelse. Tom ved suksess, ellers feilmeldingen.
    ''' </summary>
    Public Shared Function UpdatePackageInfo(ByVal shipment As OrderShipment) As String
        Dim w As New WebShop
        If Not w.Activated Then Return NotActivated
        ' TrackingUrl is used as a format pattern: with "track-{0}" and package number 123, the
        ' shop receives "track-123".
        Return Service(w, Sub(ws) Check(ws.Invoke("UpdatePackageInfo", Arg("licenceNo", Setup.SharedLicenceNo), Arg("orderNo", shipment.Order.ExternalRef), Arg("packageNo", shipment.PackageNo),
                                                  Arg("transporter", shipment.Transporter.Name), Arg("trackingUrl", String.Format(shipment.Transporter.TrackingUrl, shipment.PackageNo)), Arg("message", shipment.Message))))
    End Function

    ''' <summary>
    ''' Melder en retur av ordren (antall per varenummer) til nettbutikken. Tom ved suksess, ellers feilmeldingen.
    ''' </summary>
    Public Shared Function ReturnOrder(ByVal order As Order, ByVal lines As IDictionary(Of String, Decimal)) As String
        Dim w As New WebShop
        If Not w.Activated Then Return NotActivated
        ' The fixed arguments come first, followed by one Line element per dictionary entry. For
        ' example, {A1: 2, B7: 1} adds two Line elements.
        Return Service(w, Sub(ws) Check(ws.Invoke("ReturnOrder", {Arg("licenceNo", Setup.SharedLicenceNo), Arg("orderNo", order.ExternalRef)}.Concat(
                                                  lines.Select(Function(l) New Xml.Linq.XElement(Ns + "Line", Arg("ArticleNo", l.Key), Arg("Count", l.Value)))).ToArray)))
    End Function

    Private Const NotActivated As String = "Nettbutikk integrasjon er ikke aktivert."
    ''' <summary>
    ''' Taken from the service client class; every element name in this class is built with it.
    ''' </summary>
    Private Shared ReadOnly Ns As Xml.Linq.XNamespace = no.galderel.WebShop.Ns

    Private Shared Function Arg(ByVal name As String, ByVal value As Object) As Xml.Linq.XElement
        Return no.galderel.WebShop.Arg(name, value)
    End Function

    Private Shared Function Dec(ByVal x As Xml.Linq.XElement, ByVal name As String) As Decimal
        ' A missing element or empty text gives 0. Otherwise the text is parsed with invariant
        ' culture, so "1.50" becomes 1.5.
        Dim v = CStr(x.Element(Ns + name))
        Return If(String.IsNullOrEmpty(v), 0D, Decimal.Parse(v, Globalization.CultureInfo.InvariantCulture))
    End Function

    ''' <summary>
    ''' Kaster tjenestens feilmelding når Result ikke er 0.
    ''' </summary>
    Private Shared Sub Check(ByVal r As Xml.Linq.XElement)
        ' A missing Result element also throws, because CStr yields Nothing and that differs from
        ' "0".
        If CStr(r.Element(Ns + "Result")) <> "0" Then Throw New InvalidOperationException(CStr(r.Element(Ns + "ErrorMessage")))
    End Sub

    ''' <summary>
    ''' Kjører kallet mot nettbutikkens adresse (WsUrl). Tom ved suksess, ellers feilmeldingen.
    ''' </summary>
    Private Shared Function Service(ByVal w As WebShop, ByVal work As Action(Of no.galderel.WebShop)) As String
        ' The client is built with the shop's stored address on each call. Network and XML errors
        ' give the fixed message, an InvalidOperationException (as thrown by Check) gives its own
        ' text, and anything else propagates.
        Try
            work(New no.galderel.WebShop(w.WsUrl))
            Return String.Empty
        Catch ex As Exception When TypeOf ex Is Net.WebException OrElse TypeOf ex Is Xml.XmlException
            Return ServiceUnavailable
        Catch ex As InvalidOperationException
            Return ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Sender en lagret kunde til nettbutikken når den er aktivert (håndterer Customer.SharedSaved).
    ''' </summary>
    Public Shared Sub UpdateWebShop(ByVal sender As Object, ByVal e As EventArgs)
        ' IsActivated reads the row once and SendCustomerInfo reads it again. Its result message
        ' is discarded.
        If IsActivated Then SendCustomerInfo(sender)
    End Sub

    ''' <summary>
    ''' Velkomstbrevet til nye nettbutikkunder.
    ''' </summary>
    Public Shared Function getWelcomeMailTemplate() As WebshopEmailTemplate
        Return New WebshopEmailTemplate
    End Function

    ''' <summary>
    ''' Column names and SQL types, in the order FetchMe reads them.
    ''' </summary>
    Friend Shared ReadOnly Property Columns As ColumnDef()
        Get
            Return New ColumnDef() {
                New ColumnDef("WebShopID", "int", True, False, String.Empty),
                New ColumnDef("Activated", "bit", False, False, "0"),
                New ColumnDef("WsUrl", "nvarchar(200)", False),
                New ColumnDef("CustomerID", "int", False),
                New ColumnDef("EmployeeID", "int", False),
                New ColumnDef("FreightArticleID", "int", False),
                New ColumnDef("ExtraCostArticleID", "int", False),
                New ColumnDef("CreateCustomers", "bit", False, False, "0"),
                New ColumnDef("AutoDelivery", "bit", False, False, "0"),
                New ColumnDef("UseWebArticleGroups", "bit", False, False, "0"),
                New ColumnDef("PickingListMode", "int", False, False, "0"),
                New ColumnDef("NewCustomersGroupID", "int", False)}
        End Get
    End Property

    Protected Overrides Sub InitMe()
        mSqlId = "WebShopID"
    End Sub

    ''' <summary>
    ''' The linked objects are cleared in place rather than replaced, so the same instances stay
    ''' attached to this shop.
    ''' </summary>
    Protected Overrides Sub ClearMe()
        mActivated = False
        mWebServiceUrl = String.Empty
        mCustomerID = 0
        If mCustomer IsNot Nothing Then mCustomer.Clear()
        mEmployeeID = 0
        If mEmployee IsNot Nothing Then mEmployee.Clear()
        mFreightArticleID = 0
        If mFreightArticle IsNot Nothing Then mFreightArticle.Clear()
        mExtraCostArticleID = 0
        If mExtraCostArticle IsNot Nothing Then mExtraCostArticle.Clear()
        mCreateCustomers = False
        mAutoDelivery = False
        mUseWebArticleGroups = False
        mPickingListMode = 0
        mNewCustomersGroupID = 0
    End Sub

    Protected Overrides Sub DeleteMe()
        ResetSqlConnection()
        Using cmd As New SqlCommand("delete from WebShops where WebShopID=@WebShopID", SqlCon)
            cmd.Parameters.AddWithValue("WebShopID", mID)
            SqlCon.Open()
            Try
                cmd.ExecuteNonQuery()
            Finally
                SqlCon.Close()
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Reads at most one row. With no row or no table, the object is cleared and False is returned.
    ''' </summary>
    Protected Overrides Function FetchMe(ByRef SqlReader As SqlDataReader, ByVal filter As String, ByVal closeReader As Boolean) As Boolean
        If SqlReader Is Nothing Then
            ResetSqlConnection()
            Dim cmd As SqlCommand = SqlCon.CreateCommand
            cmd.CommandText = "select top 1 WebShopID, Activated, WsUrl, CustomerID, EmployeeID, FreightArticleID, ExtraCostArticleID, CreateCustomers, AutoDelivery, UseWebArticleGroups, PickingListMode, NewCustomersGroupID from WebShops" & If(String.IsNullOrEmpty(filter), "", " where " & filter) & " order by WebShopID"
            Try
                SqlCon.Open()
                SqlReader = cmd.ExecuteReader(CommandBehavior.CloseConnection)
            Catch ex As SqlException When ex.Number = 208
                ' Tabellen finnes ikke ennå (ny database før Convert.CheckDatabase).
                SqlCon.Close()
                Clear()
                Return False
            End Try
        End If
        If SqlReader.Read Then
            mID = SqlReader.GetInt32(0)
            mActivated = IsNull(SqlReader(1), False)
            mWebServiceUrl = IsNull(SqlReader(2), String.Empty)
            mCustomerID = IsNull(SqlReader(3), 0)
            mEmployeeID = IsNull(SqlReader(4), 0)
            mFreightArticleID = IsNull(SqlReader(5), 0)
            mExtraCostArticleID = IsNull(SqlReader(6), 0)
            mCreateCustomers = IsNull(SqlReader(7), False)
            mAutoDelivery = IsNull(SqlReader(8), False)
            mUseWebArticleGroups = IsNull(SqlReader(9), False)
            mPickingListMode = IsNull(SqlReader(10), 0)
            mNewCustomersGroupID = IsNull(SqlReader(11), 0)
            ' De koblede objektene hentes på nytt neste gang de brukes.
            mCustomer = Nothing
            mEmployee = Nothing
            mFreightArticle = Nothing
            mExtraCostArticle = Nothing
            ' On success the reader is closed only when the caller asked for it; CloseConnection
            ' closes SqlCon with it.
            If closeReader Then SqlReader.Close()
            SetObjectState(IObjectBase.ObjectStateEnum.Unchanged)
            SetIsChanged(False)
            ' IdChanged fires on every successful load, even when the same row is read again.
            OnIdChanged()
            OnPropertyChange(String.Empty)
            Return True
        Else
            ' Uten flere rader lukkes leseren (og forbindelsen) også når den ble gitt inn.
            SqlReader.Close()
            ' Clearing on an empty result puts every field back to its default, so no earlier shop
            ' settings remain.
            Clear()
            Return False
        End If
    End Function

    Protected Overrides Sub SaveMe()
        ResetSqlConnection()
        Using cmd As SqlCommand = SqlCon.CreateCommand
            ' mID 0 selects the insert, which ends by selecting the new identity. The update has
            ' no select.
            If mID = 0 Then
                cmd.CommandText = "insert into WebShops (Activated, WsUrl, CustomerID, EmployeeID, FreightArticleID, ExtraCostArticleID, CreateCustomers, AutoDelivery, UseWebArticleGroups, PickingListMode) values (@Activated, @WsUrl, @CustomerID, @EmployeeID, @FreightArticleID, @ExtraCostArticleID, @CreateCustomers, @AutoDelivery, @UseWebArticleGroups, @PickingListMode); select cast(scope_identity() as int)"
            Else
                cmd.CommandText = "update WebShops set Activated=@Activated, WsUrl=@WsUrl, CustomerID=@CustomerID, EmployeeID=@EmployeeID, FreightArticleID=@FreightArticleID, ExtraCostArticleID=@ExtraCostArticleID, CreateCustomers=@CreateCustomers, AutoDelivery=@AutoDelivery, UseWebArticleGroups=@UseWebArticleGroups, PickingListMode=@PickingListMode where WebShopID=@WebShopID"
                ' The ID parameter is added only for the update, because the insert text has no
                ' @WebShopID.
                cmd.Parameters.AddWithValue("WebShopID", mID)
            End If
            cmd.Parameters.AddWithValue("Activated", mActivated)
            cmd.Parameters.AddWithValue("WsUrl", If(mWebServiceUrl, String.Empty))
            ' An ID of 0 is written as NULL and read back as 0 by FetchMe, so an unset link
            ' survives a round trip.
            cmd.Parameters.AddWithValue("CustomerID", If(mCustomerID = 0, CObj(DBNull.Value), mCustomerID))
            cmd.Parameters.AddWithValue("EmployeeID", If(mEmployeeID = 0, CObj(DBNull.Value), mEmployeeID))
            cmd.Parameters.AddWithValue("FreightArticleID", If(mFreightArticleID = 0, CObj(DBNull.Value), mFreightArticleID))
            cmd.Parameters.AddWithValue("ExtraCostArticleID", If(mExtraCostArticleID = 0, CObj(DBNull.Value), mExtraCostArticleID))
            cmd.Parameters.AddWithValue("CreateCustomers", mCreateCustomers)
            cmd.Parameters.AddWithValue("AutoDelivery", mAutoDelivery)
            cmd.Parameters.AddWithValue("UseWebArticleGroups", mUseWebArticleGroups)
            cmd.Parameters.AddWithValue("PickingListMode", mPickingListMode)
            SqlCon.Open()
            Try
                ' Only the insert returns a value, so only it uses ExecuteScalar to pick up the
                ' new identity.
                If mID = 0 Then
                    mID = CInt(cmd.ExecuteScalar)
                Else
                    cmd.ExecuteNonQuery()
                End If
            Finally
                SqlCon.Close()
            End Try
        End Using
    End Sub
End Class
