Imports System.ComponentModel
Imports System.Data.SqlClient
Imports PELLANOR

''' <summary>
''' En ordre (tabellen Orders) med linjer (OrderLines) og betalinger (CashPayments). Beløp, mva og
''' rabatter regnes fra linjene. Lagringen gir ordren nummeret (ID) og lagrer linjene og
''' betalingene; lageret regnes fra linjene etter ordretypen (se OrderLine.AvailiableStock).
''' </summary>
<PCKClass("ID,OrderType,OrderDate,Customer.CustomerNo,Customer.Name,Employee.Name,Reference,Amount", "ID", "Ordre", "Ordre")>
Public Class Order
    Inherits ObjectBase

#Region "Hendelser"
    ''' <summary>
    ''' CustomerIsChanged, EmployeeIsChanged and OrderTemplateIsChanged are raised from the
    ''' IdChanged handlers below, and only after the stored ID has actually changed.
    ''' </summary>
    Public Event CustomerIsChanged(ByVal sender As Object)
    Public Event EmployeeIsChanged(ByVal sender As Object)
    Public Event OrderTemplateIsChanged(ByVal sender As Object)
    ''' <summary>
    ''' Kunden er byttet på en ordre med linjer: linjene får varenes priser på nytt, med mindre
    ''' mottakeren setter Cancel.
    ''' </summary>
    Public Event RecalcOrder(ByVal sender As Object, ByVal e As CancelEventArgs)
    ''' <summary>
    ''' Raised from CustomerIdChanged to show the new customer's info text as an information message
    ''' box.
    ''' </summary>
    Public Event GuiNotification(ByVal sender As Object, ByVal e As GuiNotification)
    ''' <summary>
    ''' Forwarded unchanged from the order lines list's ItemDeleted event; the sender is the list.
    ''' </summary>
    Public Event LineDeleted(ByVal sender As Object, ByVal e As ItemDeletedEventArgs)
    ''' <summary>
    ''' En vare i et lojalitetsprogram er lagt til og ordren mangler kortnummer (ExternalLoyalty).
    ''' </summary>
    Public Event LoyaltyCardNoWanted(ByVal sender As Object)
    ' Hendelsene fra linjene sendes videre herfra; sender er linjen.
    Public Event ChooseArticle(ByVal sender As Object, ByVal e As ChooseArticleEventArgs)
    ''' <summary>
    ''' Each of these is raised only by the matching public On... forwarding method in the Linjer
    ''' region.
    ''' </summary>
    Public Event ChooseSizeColor(ByVal sender As Object, ByVal e As ChooseSizeColorEventArgs)
    Public Event CountWanted(ByVal sender As Object, ByVal e As CountWantedEventArgs)
    Public Event CreateArticleNotFound(ByVal sender As Object, ByVal e As CreateArticleEventArgs)
    Public Event PriceWanted(ByVal sender As Object)
    Public Event CostWanted(ByVal sender As Object)
    Public Event SerialNumbersWanted(ByVal sender As Object)
#End Region

#Region "Mine variable"
    Private mOrderType As OrderType
    ''' <summary>
    ''' Each referenced entity is kept twice: as an ID, which FetchMe and SaveMe read and write, and
    ''' as an object that Ref creates on first access. The object's IdChanged handler copies a new
    ''' ID back into the field.
    ''' </summary>
    Private mCustomerID As Integer
    Private mCustomer As Customer
    ''' <summary>
    ''' Filled in only by FetchMe and SaveMe, from the customer's invoice customer; GetCustomer
    ''' reads it.
    ''' </summary>
    Private mInvoicedCustomerID As Integer
    Private mEmployeeID As Integer
    Private mEmployee As Employee
    Private mProjectID As Integer
    Private mProject As Project
    Private mDepartmentID As Integer
    Private mDepartment As Department
    Private mAcObjectID As Integer
    Private mAcObject As AcObject
    Private mLocationID As Integer
    Private mLocation As Location
    Private mShippingMethodID As Integer
    Private mShippingMethod As ShippingMethod
    Private mOrderTemplateID As Integer
    Private mOrderTemplate As OrderTemplate
    Private mDaysTakingGroupID As Integer
    Private mDaysTakingGroup As DaysTakingGroup
    Private mOrderDate As Date
    Private mDeliveryDate As Date?
    Private mInvoiceDate As Date?
    Private mDueDate As Date
    Private mInvoiceNo As Integer
    Private mReference As String
    Private mYourRef As String
    Private mExternalRef As String
    Private mExternalLoyalty As String
    Private mInfo As String
    Private mPLInfo As String
    Private mRefundNote As Boolean
    Private mAlternativeTax As Boolean
    Private mUseAlternativePrice As Boolean
    Private mDeliveryName As String
    Private mDeliveryAddress1 As String
    Private mDeliveryAddress2 As String
    Private mDeliveryZip As String
    Private mDeliveryCity As String
    Private mDeliveryPhone As String
    Private mInvoiceFeeAmount As Decimal
    ''' <summary>
    ''' Both child lists are created lazily by their properties. Until then they are Nothing, which
    ''' FetchMe, Validate, ClearMe and SaveMe all check for.
    ''' </summary>
    Private mOrderLines As SmartList(Of OrderLine)
    Private mCashPayments As SmartList(Of CashPayment)
    ''' <summary>
    ''' Holds the line and customer errors from the last Validate, one per line of text.
    ''' </summary>
    Private mError As String = String.Empty
    ' Bare i minnet: kvitteringstekst fra bankterminalen og visningsvalg fra kassen.
    Private mRecieptText As String = String.Empty
    ''' <summary>
    ''' Neither display flag is saved; FetchMe leaves them as they are, and Clone copies them.
    ''' </summary>
    Private mUseGrossPrice As Boolean
    Private mDoNotMergeLines As Boolean
#End Region

    Public Sub New()
        Init()
        ' Running ClearMe right after Init leaves every string empty instead of Nothing and sets
        ' the type to Parked.
        ClearMe()
    End Sub

    Public Sub New(ByVal ID As Integer)
        Me.New()
        Me.ID = ID
    End Sub

#Region "Propertys"
    <PCKAttribute(PropertyType.Native, "", 80, "Ordretype", True)>
    Public ReadOnly Property OrderType As OrderType
        Get
            Return mOrderType
        End Get
    End Property

    Public Sub SetOrderType(ByVal value As OrderType)
        ' Validate runs even when the type is unchanged, because the type decides whether a
        ' customer is required.
        If ChangeProperty(mOrderType, value) Then OnPropertyChange("OrderType")
        Validate()
    End Sub

    <PCKAttribute(PropertyType.PCKObject, "", 100, "Kunde")>
    Public ReadOnly Property Customer As Customer
        Get
            Return Ref(mCustomer, mCustomerID, AddressOf CustomerIdChanged)
        End Get
    End Property

    ''' <summary>
    ''' Kunden som faktureres: kundens fakturakunde når den har en, ellers kunden selv.
    ''' </summary>
    Public ReadOnly Property GetCustomer As Customer
        Get
            ' Returns a new Customer holding only the invoiced ID each time, not the cached
            ' Customer object. For example, customer 5 with invoiced customer 9 gives a Customer
            ' with ID 9; 0 or 5 gives Customer itself. mInvoicedCustomerID is refreshed only by
            ' FetchMe and SaveMe.
            If mInvoicedCustomerID > 0 AndAlso mInvoicedCustomerID <> mCustomerID Then
                Dim c As New Customer
                c.ID = mInvoicedCustomerID
                Return c
            End If
            Return Customer
        End Get
    End Property

    <PCKAttribute(PropertyType.PCKObject, "", 100, "Selger")>
    Public ReadOnly Property Employee As Employee
        Get
            Return Ref(mEmployee, mEmployeeID, AddressOf EmployeeIdChanged)
        End Get
    End Property

    <PCKAttribute(PropertyType.PCKObject, "", 100, "Prosjekt")>
    Public ReadOnly Property Project As Project
        Get
            ' Project, Department, AcObject, Location, ShippingMethod and DaysTakingGroup all use
            ' this inline handler. When the object's ID changes, it is copied into the ID field
            ' and the property is announced, with no further side effects.
            Return Ref(mProject, mProjectID, Sub(s, e) If ChangeProperty(mProjectID, mProject.ID) Then OnPropertyChange("Project"))
        End Get
    End Property

    <PCKAttribute(PropertyType.PCKObject, "", 100, "Avdeling")>
    Public ReadOnly Property Department As Department
        Get
            Return Ref(mDepartment, mDepartmentID, Sub(s, e) If ChangeProperty(mDepartmentID, mDepartment.ID) Then OnPropertyChange("Department"))
        End Get
    End Property

    <PCKAttribute(PropertyType.PCKObject, "", 100, "Objekt")>
    Public ReadOnly Property AcObject As AcObject
        Get
            Return Ref(mAcObject, mAcObjectID, Sub(s, e) If ChangeProperty(mAcObjectID, mAcObject.ID) Then OnPropertyChange("AcObject"))
        End Get
    End Property

    ''' <summary>
    ''' Lageret nye linjer hentes fra.
    ''' </summary>
    <PCKAttribute(PropertyType.PCKObject, "", 100, "Lager")>
    Public ReadOnly Property Location As Location
        Get
            Return Ref(mLocation, mLocationID, Sub(s, e) If ChangeProperty(mLocationID, mLocation.ID) Then OnPropertyChange("Location"))
        End Get
    End Property

    <PCKAttribute(PropertyType.PCKObject, "", 100, "Leveringsmåte")>
    Public ReadOnly Property ShippingMethod As ShippingMethod
        Get
            Return Ref(mShippingMethod, mShippingMethodID, Sub(s, e) If ChangeProperty(mShippingMethodID, mShippingMethod.ID) Then OnPropertyChange("ShippingMethod"))
        End Get
    End Property

    <PCKAttribute(PropertyType.PCKObject, "", 100, "Ordremal")>
    Public ReadOnly Property OrderTemplate As OrderTemplate
        Get
            Return Ref(mOrderTemplate, mOrderTemplateID, AddressOf OrderTemplateIdChanged)
        End Get
    End Property

    <PCKAttribute(PropertyType.PCKObject, "", 100, "Dagsoppgjørsgruppe")>
    Public ReadOnly Property DaysTakingGroup As DaysTakingGroup
        Get
            Return Ref(mDaysTakingGroup, mDaysTakingGroupID, Sub(s, e) If ChangeProperty(mDaysTakingGroupID, mDaysTakingGroup.ID) Then OnPropertyChange("DaysTakingGroup"))
        End Get
    End Property

    <PCKAttribute(PropertyType.Native, "d", 80, "Ordredato")>
    Public Property OrderDate As Date
        Get
            Return mOrderDate
        End Get
        Set(value As Date)
            If ChangeProperty(mOrderDate, value) Then OnPropertyChange("OrderDate")
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "d", 80, "Leveringsdato")>
    Public Property DeliveryDate As Date?
        Get
            Return mDeliveryDate
        End Get
        Set(value As Date?)
            If ChangeProperty(mDeliveryDate, value) Then OnPropertyChange("DeliveryDate")
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "d", 80, "Fakturadato")>
    Public Property InvoiceDate As Date?
        Get
            Return mInvoiceDate
        End Get
        Set(value As Date?)
            If ChangeProperty(mInvoiceDate, value) Then OnPropertyChange("InvoiceDate")
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "d", 80, "Forfall")>
    Public Property DueDate As Date
        Get
            Return mDueDate
        End Get
        Set(value As Date)
            If ChangeProperty(mDueDate, value) Then OnPropertyChange("DueDate")
        End Set
    End Property

    ''' <summary>
    ''' Fakturanummeret for en kredittordre, og dagsoppgjøret en kontantordre er gjort opp i.
    ''' </summary>
    <PCKAttribute(PropertyType.Native, "", 70, "Fakturanr", True)>
    Public ReadOnly Property InvoiceNo As Integer
        Get
            ' Read-only for binding; code changes it through SetInvoiceNo, and Copy resets it to
            ' 0.
            Return mInvoiceNo
        End Get
    End Property

    Public Sub SetInvoiceNo(ByVal value As Integer)
        If ChangeProperty(mInvoiceNo, value) Then OnPropertyChange("InvoiceNo")
    End Sub

    <PCKAttribute(PropertyType.Text, "", 120, "Merket")>
    Public Property Reference As String
        Get
            Return mReference
        End Get
        Set(value As String)
            If ChangeProperty(mReference, value) Then OnPropertyChange("Reference")
        End Set
    End Property

    <PCKAttribute(PropertyType.Text, "", 120, "Deres ref")>
    Public Property YourRef As String
        Get
            Return mYourRef
        End Get
        Set(value As String)
            If ChangeProperty(mYourRef, value) Then OnPropertyChange("YourRef")
        End Set
    End Property

    <PCKAttribute(PropertyType.Text, "", 100, "Ekstern ref")>
    Public Property ExternalRef As String
        Get
            Return mExternalRef
        End Get
        Set(value As String)
            If ChangeProperty(mExternalRef, value) Then OnPropertyChange("ExternalRef")
        End Set
    End Property

    ''' <summary>
    ''' Kundens lojalitetskortnummer.
    ''' </summary>
    Public Property ExternalLoyalty As String
        Get
            Return mExternalLoyalty
        End Get
        Set(value As String)
            If ChangeProperty(mExternalLoyalty, value) Then OnPropertyChange("ExternalLoyalty")
        End Set
    End Property

    <PCKAttribute(PropertyType.Text, "", 200, "Ordreinfo")>
    Public Property Info As String
        Get
            Return mInfo
        End Get
        Set(value As String)
            If ChangeProperty(mInfo, value) Then OnPropertyChange("Info")
        End Set
    End Property

    <PCKAttribute(PropertyType.Text, "", 200, "Plukklisteinfo")>
    Public Property PLInfo As String
        Get
            Return mPLInfo
        End Get
        Set(value As String)
            If ChangeProperty(mPLInfo, value) Then OnPropertyChange("PLInfo")
        End Set
    End Property

    ''' <summary>
    ''' Ordren er en tilgodelapp: det kunden får tilbake gis som tilgodelapp.
    ''' </summary>
    <PCKAttribute(PropertyType.Native, "", 60, "Tilgodelapp")>
    Public Property RefundNote As Boolean
        Get
            Return mRefundNote
        End Get
        Set(value As Boolean)
            If ChangeProperty(mRefundNote, value) Then OnPropertyChange("RefundNote")
        End Set
    End Property

    ''' <summary>
    ''' Linjene får alternativ mva (bokføringsgruppens Vat2), f.eks. for mat som tas med.
    ''' </summary>
    <PCKAttribute(PropertyType.Native, "", 60, "Alternativ mva")>
    Public Property AlternativeTax As Boolean
        Get
            Return mAlternativeTax
        End Get
        Set(value As Boolean)
            ' Each line reloads its VAT for the new setting before the totals are announced;
            ' otherwise bound totals would show the old VAT.
            If ChangeProperty(mAlternativeTax, value) Then
                For Each ol In OrderLines
                    ol.LoadVat()
                Next
                OnPropertyChange("AlternativeTax")
                OnAmountChanged()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Nye linjer får varens alternative pris (AlternativePrice2) når den er satt.
    ''' </summary>
    <PCKAttribute(PropertyType.Native, "", 60, "Alternativ pris")>
    Public Property UseAlternativePrice As Boolean
        Get
            Return mUseAlternativePrice
        End Get
        Set(value As Boolean)
            ' Only announced. Lines already on the order keep their price; the flag is read when
            ' new lines are priced.
            If ChangeProperty(mUseAlternativePrice, value) Then OnPropertyChange("UseAlternativePrice")
        End Set
    End Property

    <PCKAttribute(PropertyType.Text, "", 120, "Leveringsnavn")>
    Public Property DeliveryName As String
        Get
            Return mDeliveryName
        End Get
        Set(value As String)
            If ChangeProperty(mDeliveryName, value) Then OnPropertyChange("DeliveryName")
        End Set
    End Property

    Public Property DeliveryAddress1 As String
        Get
            Return mDeliveryAddress1
        End Get
        Set(value As String)
            If ChangeProperty(mDeliveryAddress1, value) Then OnPropertyChange("DeliveryAddress1")
        End Set
    End Property

    Public Property DeliveryAddress2 As String
        Get
            Return mDeliveryAddress2
        End Get
        Set(value As String)
            If ChangeProperty(mDeliveryAddress2, value) Then OnPropertyChange("DeliveryAddress2")
        End Set
    End Property

    Public Property DeliveryZip As String
        Get
            Return mDeliveryZip
        End Get
        Set(value As String)
            If ChangeProperty(mDeliveryZip, value) Then OnPropertyChange("DeliveryZip")
        End Set
    End Property

    <PCKAttribute(PropertyType.Text, "", 100, "Leveringssted")>
    Public Property DeliveryCity As String
        Get
            Return mDeliveryCity
        End Get
        Set(value As String)
            If ChangeProperty(mDeliveryCity, value) Then OnPropertyChange("DeliveryCity")
        End Set
    End Property

    Public Property DeliveryPhone As String
        Get
            Return mDeliveryPhone
        End Get
        Set(value As String)
            If ChangeProperty(mDeliveryPhone, value) Then OnPropertyChange("DeliveryPhone")
        End Set
    End Property

    ''' <summary>
    ''' Fakturagebyr uten mva.
    ''' </summary>
    Public Property InvoiceFeeAmount As Decimal
        Get
            Return mInvoiceFeeAmount
        End Get
        Set(value As Decimal)
            If ChangeProperty(mInvoiceFeeAmount, value) Then OnPropertyChange("InvoiceFeeAmount")
        End Set
    End Property

    <PCKAttribute(PropertyType.List, "", 100, "Ordrelinjer", True)>
    Public ReadOnly Property OrderLines As SmartList(Of OrderLine)
        Get
            If mOrderLines Is Nothing Then
                ' The list gets the order as parent and a flag that is true only when the order
                ' already has a database ID.
                mOrderLines = New SmartList(Of OrderLine)(Me, mID > 0)
                ' ListChanged drives loyalty prompts, combo discounts, totals and validation.
                ' ItemDeleted is forwarded as LineDeleted, and IsChangedChanged marks the order
                ' modified.
                AddHandler mOrderLines.ListChanged, AddressOf OrderLinesChanged
                AddHandler mOrderLines.ItemDeleted, AddressOf OrderLineDeleted
                AddHandler mOrderLines.IsChangedChanged, AddressOf PartsChanged
            End If
            Return mOrderLines
        End Get
    End Property

    Public ReadOnly Property CashPayments As SmartList(Of CashPayment)
        Get
            If mCashPayments Is Nothing Then
                mCashPayments = New SmartList(Of CashPayment)(Me, mID > 0)
                ' Payments only take part in change tracking; adding or removing one does not
                ' recompute totals or validation.
                AddHandler mCashPayments.IsChangedChanged, AddressOf PartsChanged
            End If
            Return mCashPayments
        End Get
    End Property

    Public ReadOnly Property [Error] As String
        Get
            Return mError
        End Get
    End Property

    ''' <summary>
    ''' Kvitteringstekst fra bankterminalen som skal skrives ut med ordren.
    ''' </summary>
    Public ReadOnly Property RecieptText As String
        Get
            Return mRecieptText
        End Get
    End Property

    Public Sub AddRecieptText(ByVal Text As String)
        If String.IsNullOrEmpty(Text) Then Return
        ' Empty text is ignored, and later texts are joined with CRLF: adding "A" and then "B"
        ' gives "A", CRLF, "B".
        mRecieptText &= If(mRecieptText = String.Empty, String.Empty, vbCrLf) & Text
    End Sub

    ''' <summary>
    ''' Linjenes Price og Amount vises med mva (kasse) i stedet for uten.
    ''' </summary>
    Public Sub SetUseGrossPrice(ByVal value As Boolean)
        ' Assigned directly rather than through ChangeProperty. The amount properties are
        ' announced so bound line prices and totals redraw with or without VAT.
        mUseGrossPrice = value
        OnAmountChanged()
    End Sub

    Friend ReadOnly Property UseGrossPrice As Boolean
        Get
            Return mUseGrossPrice
        End Get
    End Property

    ''' <summary>
    ''' Uten denne legger AddOrderLine antallet til en lik linje i stedet for å lage en ny.
    ''' </summary>
    Public Sub SetDoNotMergeLines(ByVal value As Boolean)
        mDoNotMergeLines = value
    End Sub

    ''' <summary>
    ''' Gir alle linjene ordrens avdeling, prosjekt og objekt.
    ''' </summary>
    Public Sub UpdateDepProAcObj()
        ' Reading Department, Project and AcObject creates them if needed, so an order without
        ' them gives each line ID 0.
        For Each ol In OrderLines
            ol.Department.ID = Department.ID
            ol.Project.ID = Project.ID
            ol.AcObject.ID = AcObject.ID
        Next
    End Sub
#End Region

#Region "Beløp"
    ''' <summary>
    ''' Å betale: linjenes beløp med mva, pluss fakturagebyr.
    ''' </summary>
    <PCKAttribute(PropertyType.Native, "n2", 80, "Beløp", True)>
    Public ReadOnly Property Amount As Decimal
        Get
            ' For example, lines with gross amounts 125 and 50 plus a fee of 40 give 215. The fee
            ' is added without VAT both here and in NetAmount, so Amount minus NetAmount equals
            ' VatAmount.
            Return OrderLines.Sum(Function(ol) ol.GrossAmount) + mInvoiceFeeAmount
        End Get
    End Property

    ''' <summary>
    ''' Linjenes beløp uten mva, pluss fakturagebyr.
    ''' </summary>
    <PCKAttribute(PropertyType.Native, "n2", 80, "Beløp eks mva", True)>
    Public ReadOnly Property NetAmount As Decimal
        Get
            Return OrderLines.Sum(Function(ol) ol.NetAmount) + mInvoiceFeeAmount
        End Get
    End Property

    <PCKAttribute(PropertyType.Native, "n2", 80, "Mva", True)>
    Public ReadOnly Property VatAmount As Decimal
        Get
            ' Only line VAT is summed; the invoice fee adds no VAT.
            Return OrderLines.Sum(Function(ol) ol.VatAmount)
        End Get
    End Property

    ''' <summary>
    ''' Dekningsbidrag: beløp uten mva minus kostpris.
    ''' </summary>
    <PCKAttribute(PropertyType.Native, "n2", 80, "DB", True)>
    Public ReadOnly Property NetIncome As Decimal
        Get
            ' The invoice fee is left out. A line with net 200, count 2 and cost price 60 gives
            ' 200 - 120 = 80.
            Return OrderLines.Sum(Function(ol) ol.NetAmount - ol.Count * ol.CostPrice)
        End Get
    End Property

    ''' <summary>
    ''' Dekningsgrad i prosent av beløpet uten mva.
    ''' </summary>
    <PCKAttribute(PropertyType.Native, "n1", 60, "DG", True)>
    Public ReadOnly Property NetCoverage As Decimal
        Get
            Dim net = OrderLines.Sum(Function(ol) ol.NetAmount)
            ' Guards the division: an order whose lines net to 0 reports 0 % instead of failing.
            If net = 0 Then Return 0
            ' Uses the line net without the fee; net 200 and income 80 give 40.
            Return NetIncome * 100 / net
        End Get
    End Property

    ''' <summary>
    ''' Hva som står igjen på en tilgodelapp: beløpet minus det som er betalt med den.
    ''' </summary>
    <PCKAttribute(PropertyType.Native, "n2", 80, "Restbeløp", True)>
    Public ReadOnly Property RefundAmount As Decimal
        Get
            ' Any order that is not a refund note reports 0. Otherwise, an amount of 300 with 120
            ' paid through CashPayments leaves 180.
            If Not mRefundNote Then Return 0
            Return Amount - CashPayments.Sum(Function(cp) cp.Amount)
        End Get
    End Property

    Friend Sub OnAmountChanged()
        ' RefundAmount is not among the announced properties.
        OnPropertyChange("Amount")
        OnPropertyChange("NetAmount")
        OnPropertyChange("VatAmount")
        OnPropertyChange("NetIncome")
        OnPropertyChange("NetCoverage")
    End Sub
#End Region

#Region "Linjer"
    Public Sub AddOrderLine(ByVal ArticleNo As String)
        ' The short overloads default to count 1, the order's employee, no fixed price, and no
        ' preset size/colour or location.
        AddOrderLine(ArticleNo, 1D, Employee.ID, Nothing, 0, 0)
    End Sub

    Public Sub AddOrderLine(ByVal ArticleNo As String, ByVal Count As Decimal)
        AddOrderLine(ArticleNo, Count, Employee.ID, Nothing, 0, 0)
    End Sub

    Public Sub AddOrderLine(ByVal ArticleNo As String, ByVal Count As Decimal, ByVal EmployeeID As Integer)
        AddOrderLine(ArticleNo, Count, EmployeeID, Nothing, 0, 0)
    End Sub

    Public Sub AddOrderLine(ByVal ArticleNo As String, ByVal Count As Decimal, ByVal EmployeeID As Integer, ByVal NetPrice As Decimal?)
        AddOrderLine(ArticleNo, Count, EmployeeID, NetPrice, 0, 0)
    End Sub

    ''' <summary>
    ''' Legger til en linje for varen. Er størrelse/farge gitt, spørres det ikke etter den. Gir
    ''' oppslaget selv et antall (vekt, valg av størrelse), brukes det; ellers brukes Count, og en
    ''' lik linje får antallet lagt til (med mindre SetDoNotMergeLines er satt). Avbryter brukeren
    ''' oppslaget, legges ingen linje til.
    ''' </summary>
    Public Sub AddOrderLine(ByVal ArticleNo As String, ByVal Count As Decimal, ByVal EmployeeID As Integer, ByVal NetPrice As Decimal?, ByVal SizeColorID As Integer, ByVal LocationID As Integer)
        ' The line is created with the order as parent before the article is set, so the article
        ' lookup already knows the order.
        Dim line As New OrderLine(Me)
        ' A preset size/colour answers the line's ChooseSizeColor request from this closure, so
        ' the user is not asked.
        If SizeColorID <> 0 Then AddHandler line.ChooseSizeColor, Sub(s, e) e.SizeColorID = SizeColorID
        Try
            ' Setting ArticleNo performs the lookup. A CancelException means the user aborted and
            ' the method returns with nothing added; any other exception passes to the caller.
            line.ArticleNo = ArticleNo
        Catch ex As CancelException
            Exit Sub
        End Try
        If NetPrice.HasValue Then line.SetNetPrice(NetPrice.Value, OLPriceType.PerLine)
        ' The employee is set on the line only when it differs from the order's own employee.
        If EmployeeID <> 0 AndAlso EmployeeID <> Employee.ID Then line.Employee.ID = EmployeeID
        If LocationID <> 0 Then line.Location.ID = LocationID
        ' A count already set by the lookup (weight, size choice) is kept, and such a line is
        ' always added as a new line, never merged.
        If line.Count = 0 Then
            ' Merging applies only to positive counts, so returns with a negative count always get
            ' their own line. Scanning the same article twice with count 1 gives one line with
            ' count 2.
            If Not mDoNotMergeLines AndAlso Count > 0 Then
                For Each old In OrderLines
                    If old.EqualsOrderline(line) Then
                        old.Count += Count
                        ' Returns before Add, so the unused new line is dropped and only the
                        ' existing line's count change reaches ListChanged.
                        Exit Sub
                    End If
                Next
            End If
            line.Count = Count
        End If
        ' Adding raises ListChanged, which runs OrderLinesChanged: loyalty check, combo discount,
        ' totals and validation.
        OrderLines.Add(line)
    End Sub

    Private Sub OrderLinesChanged(ByVal sender As Object, ByVal e As ListChangedEventArgs)
        ' Only on an add, and only while no loyalty card number is set. The added line's article
        ' is looked up by the event's NewIndex.
        If e.ListChangedType = ListChangedType.ItemAdded AndAlso String.IsNullOrWhiteSpace(mExternalLoyalty) AndAlso
            mOrderLines(e.NewIndex).Article.LoyaltyProgramId > 0 Then RaiseEvent LoyaltyCardNoWanted(Me)
        ' Plukk og miks regnes på nytt når linjene endres (Apply endrer selv linjene og stopper da her).
        If e.ListChangedType = ListChangedType.ItemAdded OrElse e.ListChangedType = ListChangedType.ItemDeleted OrElse e.ListChangedType = ListChangedType.ItemChanged Then ComboDiscount.Apply(Me)
        ' Totals and validation are refreshed for every kind of list change, not just the three
        ' that reapply combo discounts.
        OnAmountChanged()
        Validate()
    End Sub

    Private Sub OrderLineDeleted(ByVal sender As Object, ByVal e As ItemDeletedEventArgs)
        ' Passes the list as sender, so receivers see the list rather than the order.
        RaiseEvent LineDeleted(sender, e)
    End Sub

    Private Sub PartsChanged(ByVal sender As Object, ByVal e As IsChangedChangedEventArgs)
        ' Only a change to the changed state propagates. A line or payment going back to unchanged
        ' does not reset the order.
        If e.NewState Then SetObjectState(IObjectBase.ObjectStateEnum.Modified) : SetIsChanged(True)
    End Sub

    ' Linjenes hendelser sendes videre til ordrens mottakere. Linjer uten egne mottakere sender
    ' hit selv; andre kan knyttes hit med AddHandler.
    Public Sub onChooseArticle(ByVal sender As Object, ByVal e As ChooseArticleEventArgs)
        RaiseEvent ChooseArticle(sender, e)
    End Sub

    Public Sub OnChooseSizeColor(ByVal sender As Object, ByVal e As ChooseSizeColorEventArgs)
        RaiseEvent ChooseSizeColor(sender, e)
    End Sub

    Public Sub onCountWanted(ByVal sender As Object, ByVal e As CountWantedEventArgs)
        RaiseEvent CountWanted(sender, e)
    End Sub

    Public Sub onCreateArticleNotFound(ByVal sender As Object, ByVal e As CreateArticleEventArgs)
        RaiseEvent CreateArticleNotFound(sender, e)
    End Sub

    Public Sub onPriceWanted(ByVal sender As Object, ByVal e As EventArgs)
        ' The EventArgs parameter only makes the signature fit AddHandler from the lines;
        ' PriceWanted, CostWanted and SerialNumbersWanted pass just the line.
        RaiseEvent PriceWanted(sender)
    End Sub

    Public Sub OnCostWanted(ByVal sender As Object, ByVal e As EventArgs)
        RaiseEvent CostWanted(sender)
    End Sub

    Public Sub OnSerialNumbersWanted(ByVal sender As Object, ByVal e As EventArgs)
        RaiseEvent SerialNumbersWanted(sender)
    End Sub
#End Region

#Region "Kopier"
    ''' <summary>
    ''' En ny, ulagret ordre med samme hode (kunde, selger, mal, referanser, levering), med kopier
    ''' av linjene når WithLines er satt.
    ''' </summary>
    Public Function Clone(ByVal WithLines As Boolean) As Order
        Dim o As New Order
        ' Only IDs are copied, so the clone creates its own referenced objects on first access.
        ' Order date, delivery and invoice dates, invoice number, refund note, invoice fee,
        ' payments and receipt text are not copied; the empty order date makes SaveMe stamp the
        ' clone with the time of saving.
        o.mOrderType = mOrderType
        o.mCustomerID = mCustomerID
        o.mInvoicedCustomerID = mInvoicedCustomerID
        o.mEmployeeID = mEmployeeID
        o.mProjectID = mProjectID
        o.mDepartmentID = mDepartmentID
        o.mAcObjectID = mAcObjectID
        o.mLocationID = mLocationID
        o.mShippingMethodID = mShippingMethodID
        o.mOrderTemplateID = mOrderTemplateID
        o.mDaysTakingGroupID = mDaysTakingGroupID
        o.mDueDate = mDueDate
        o.mReference = mReference
        o.mYourRef = mYourRef
        o.mExternalRef = mExternalRef
        o.mExternalLoyalty = mExternalLoyalty
        o.mInfo = mInfo
        o.mPLInfo = mPLInfo
        o.mAlternativeTax = mAlternativeTax
        o.mUseAlternativePrice = mUseAlternativePrice
        o.mDeliveryName = mDeliveryName
        o.mDeliveryAddress1 = mDeliveryAddress1
        o.mDeliveryAddress2 = mDeliveryAddress2
        o.mDeliveryZip = mDeliveryZip
        o.mDeliveryCity = mDeliveryCity
        o.mDeliveryPhone = mDeliveryPhone
        o.mUseGrossPrice = mUseGrossPrice
        o.mDoNotMergeLines = mDoNotMergeLines
        If WithLines Then
            For Each ol In OrderLines
                Dim c = ol.Clone
                ' Each line copy is re-parented before it is added, so its events, amounts and
                ' validation go to the new order.
                c.SetParent(o)
                o.OrderLines.Add(c)
            Next
        End If
        ' The clone is marked changed so it counts as needing a save even before anything else is
        ' edited.
        o.SetIsChanged(True)
        Return o
    End Function

    ''' <summary>
    ''' Gjør ordren om til en ny ordre med samme hode og linjer (uten betalinger, fakturanummer og
    ''' leveranse); den får nytt nummer når den lagres.
    ''' </summary>
    Public Sub Copy()
        ' The lines are taken out before the list is dropped; touching OrderLines after this
        ' creates a new list.
        Dim lines = OrderLines.ToList
        mCashPayments = Nothing
        mOrderLines = Nothing
        mInvoiceNo = 0
        mInvoiceDate = Nothing
        mDeliveryDate = Nothing
        ' The cleared order date makes SaveMe stamp the copy with the time it is saved.
        mOrderDate = Nothing
        ' The lines are added back only after MakeCopy, so the new list is created with the flag
        ' that follows from mID as MakeCopy leaves it.
        MakeCopy()
        For Each ol In lines
            Dim c = ol.Clone
            c.SetParent(Me)
            OrderLines.Add(c)
        Next
        OnPropertyChange(String.Empty)
    End Sub
#End Region

#Region "Gyldighet"
    ''' <summary>
    ''' Sjekker linjene, og at kreditt- og nettbutikkordre har kunde. Feilene samles i Error.
    ''' </summary>
    Private Sub Validate()
        Dim errors As New List(Of String)
        If mOrderLines IsNot Nothing Then
            ' Lines are checked only if the list exists and are numbered from 1. An invalid second
            ' line with error "X" on a webshop order without a customer gives Error "Linje 2: X"
            ' and "Ordren må ha en kunde" on two lines, and IsValid False.
            For i = 0 To mOrderLines.Count - 1
                If Not mOrderLines(i).IsValid Then errors.Add("Linje " & (i + 1) & ": " & mOrderLines(i).Error)
            Next
        End If
        If (mOrderType = OrderType.OrderTemplate OrElse mOrderType = OrderType.Webshop) AndAlso mCustomerID = 0 Then
            errors.Add("Ordren må ha en kunde")
        End If
        mError = String.Join(vbCrLf, errors)
        SetIsValid(errors.Count = 0)
    End Sub

    Private Sub CustomerIdChanged(ByVal sender As Object, ByVal e As IdChangedEventArgs)
        ' Returns when mCustomerID already holds the object's ID, so reloading or re-setting the
        ' same customer raises nothing.
        If Not ChangeProperty(mCustomerID, mCustomer.ID) Then Return
        OnPropertyChange("Customer")
        Validate()
        RaiseEvent CustomerIsChanged(Me)
        ' RecalcOrderEvent is the event's backing field and is Nothing when no handler is
        ' attached. Prices are reloaded only if a receiver exists, the order has lines and the
        ' receiver leaves Cancel false.
        If RecalcOrderEvent IsNot Nothing AndAlso mOrderLines IsNot Nothing AndAlso mOrderLines.Count > 0 Then
            Dim ce As New CancelEventArgs
            RaiseEvent RecalcOrder(Me, ce)
            If Not ce.Cancel Then
                For Each ol In mOrderLines
                    ol.ReloadPrice(True, False)
                Next
            End If
        End If
        ' The customer's info note is offered to the screen only for a real customer with
        ' non-blank info.
        If mCustomerID > 0 AndAlso Not String.IsNullOrWhiteSpace(mCustomer.Info) Then
            RaiseEvent GuiNotification(Me, New GuiNotification(mCustomer.Info, mCustomer.Name, MessageBoxButtons.OK, MessageBoxIcon.Information))
        End If
    End Sub

    Private Sub EmployeeIdChanged(ByVal sender As Object, ByVal e As IdChangedEventArgs)
        If ChangeProperty(mEmployeeID, mEmployee.ID) Then
            OnPropertyChange("Employee")
            RaiseEvent EmployeeIsChanged(Me)
        End If
    End Sub

    Private Sub OrderTemplateIdChanged(ByVal sender As Object, ByVal e As IdChangedEventArgs)
        If ChangeProperty(mOrderTemplateID, mOrderTemplate.ID) Then
            OnPropertyChange("OrderTemplate")
            RaiseEvent OrderTemplateIsChanged(Me)
        End If
    End Sub

    ''' <summary>
    ''' Et objekt ordren (eller en linje) peker på, hentet første gang det brukes. Endres IDen på
    ''' det, kalles Changed.
    ''' </summary>
    Friend Shared Function Ref(Of T As {ObjectBase, New})(ByRef Obj As T, ByVal ID As Integer, ByVal Changed As EventHandler(Of IdChangedEventArgs)) As T
        ' The object is made once per order, through the ByRef field. The ID is set only when
        ' positive, creation is denied, and the handler is attached just this once for the
        ' object's lifetime.
        If Obj Is Nothing Then
            Obj = New T
            If ID > 0 Then Obj.ID = ID
            Obj.SetDenyCreate(True)
            AddHandler Obj.IdChanged, Changed
        End If
        Return Obj
    End Function

    ''' <summary>
    ''' Etter en henting: et objekt som allerede er i bruk, følger den nye IDen.
    ''' </summary>
    Friend Shared Sub Follow(ByVal Obj As ObjectBase, ByVal ID As Integer)
        ' Objects never accessed are left alone and built from the new ID later by Ref. An
        ' existing object gets the new ID, or is cleared when the ID is 0. FetchMe has already
        ' stored the ID in the field, so the IdChanged handlers find it equal and return without
        ' raising events.
        If Obj Is Nothing OrElse Obj.ID = ID Then Return
        If ID > 0 Then Obj.ID = ID Else Obj.Clear()
    End Sub
#End Region

#Region "Database"
    ''' <summary>
    ''' Setter sammen en spørring med filteret slik kallerne gir det: det som står etter WHERE,
    ''' eventuelt avsluttet med ORDER BY. Uten egen sortering sorteres det på OrderBy.
    ''' </summary>
    Friend Shared Function SelectSql(ByVal SelectFrom As String, ByVal Filter As String, ByVal OrderBy As String) As String
        Dim sql = SelectFrom
        If Not String.IsNullOrWhiteSpace(Filter) Then
            ' A filter that is only a sort is appended without WHERE: "order by OrderDate" gives
            ' "... order by OrderDate".
            If Filter.TrimStart.StartsWith("order by", StringComparison.OrdinalIgnoreCase) Then Return sql & " " & Filter
            sql &= " where " & Filter
        End If
        ' "CustomerID=5" gives "... where CustomerID=5 order by OrderID", while "CustomerID=5
        ' order by OrderDate" keeps its own sort. A Nothing or blank filter gets just the default
        ' sort. The Nothing check comes first so IndexOf is never called on Nothing.
        If Filter Is Nothing OrElse Filter.IndexOf("order by", StringComparison.OrdinalIgnoreCase) < 0 Then sql &= " order by " & OrderBy
        Return sql
    End Function

    Friend Shared ReadOnly Property Columns As ColumnDef()
        Get
            ' Some columns here (NoOfInvoices, AccountingJournalNo, NoOfCust, RequireFullDelivery,
            ' AllDelivered) are not read or written by this class. ReducedTax holds
            ' AlternativeTax.
            Return New ColumnDef() {
                New ColumnDef("OrderID", "int", True, False, String.Empty),
                New ColumnDef("OrderType", "int", False, False, "0"),
                New ColumnDef("CustomerID", "int", False),
                New ColumnDef("InvoicedCustomerID", "int", False),
                New ColumnDef("EmployeeID", "int", False),
                New ColumnDef("ProjectID", "int", False),
                New ColumnDef("DepartmentID", "int", False),
                New ColumnDef("AcObjectID", "int", False),
                New ColumnDef("LocationID", "int", False),
                New ColumnDef("ShippingMethodID", "int", False),
                New ColumnDef("OrderTemplateID", "int", False, "OrderTemplates", "OrderTemplateID"),
                New ColumnDef("DaysTakingGroupID", "int", False, "DaysTakingGroups", "DaysTakingGroupID"),
                New ColumnDef("OrderDate", "datetime", False),
                New ColumnDef("DeliveryDate", "datetime", False),
                New ColumnDef("InvoiceDate", "datetime", False),
                New ColumnDef("DueDate", "datetime", False),
                New ColumnDef("InvoiceNo", "int", False),
                New ColumnDef("NoOfInvoices", "int", False),
                New ColumnDef("AccountingJournalNo", "int", False),
                New ColumnDef("NoOfCust", "int", False),
                New ColumnDef("Reference", "nvarchar(100)", False),
                New ColumnDef("YourRef", "nvarchar(100)", False),
                New ColumnDef("ExternalRef", "nvarchar(100)", False),
                New ColumnDef("ExternalLoyalty", "nvarchar(100)", False),
                New ColumnDef("Info", "nvarchar(max)", False),
                New ColumnDef("PLInfo", "nvarchar(max)", False),
                New ColumnDef("RefundNote", "bit", False, False, "0"),
                New ColumnDef("RequireFullDelivery", "bit", False, False, "0"),
                New ColumnDef("AllDelivered", "bit", False, False, "0"),
                New ColumnDef("ReducedTax", "bit", False, False, "0"),
                New ColumnDef("UseAlternativePrice", "bit", False, False, "0"),
                New ColumnDef("DeliveryName", "nvarchar(100)", False),
                New ColumnDef("DeliveryAddress1", "nvarchar(100)", False),
                New ColumnDef("DeliveryAddress2", "nvarchar(100)", False),
                New ColumnDef("DeliveryZip", "nvarchar(20)", False),
                New ColumnDef("DeliveryCity", "nvarchar(100)", False),
                New ColumnDef("DeliveryPhone", "nvarchar(50)", False),
                New ColumnDef("InvoiceFeeAmount", "decimal(18,2)", False, False, "0")}
        End Get
    End Property

    Protected Overrides Sub InitMe()
        mSqlId = "OrderID"
    End Sub

    Protected Overrides Sub ClearMe()
        ' A cleared order defaults to Parked.
        mOrderType = OrderType.Parked
        mCustomerID = 0
        mInvoicedCustomerID = 0
        mEmployeeID = 0
        mProjectID = 0
        mDepartmentID = 0
        mAcObjectID = 0
        mLocationID = 0
        mShippingMethodID = 0
        mOrderTemplateID = 0
        mDaysTakingGroupID = 0
        ' Objektene beholdes (skjermbilder er bundet til dem), men tømmes.
        For Each o As ObjectBase In {mCustomer, mEmployee, mProject, mDepartment, mAcObject, mLocation, mShippingMethod, mOrderTemplate, mDaysTakingGroup}
            If o IsNot Nothing Then o.Clear()
        Next
        mOrderDate = Nothing
        mDeliveryDate = Nothing
        mInvoiceDate = Nothing
        mDueDate = Nothing
        mInvoiceNo = 0
        mReference = String.Empty
        mYourRef = String.Empty
        mExternalRef = String.Empty
        mExternalLoyalty = String.Empty
        mInfo = String.Empty
        mPLInfo = String.Empty
        mRefundNote = False
        mAlternativeTax = False
        mUseAlternativePrice = False
        mDeliveryName = String.Empty
        mDeliveryAddress1 = String.Empty
        mDeliveryAddress2 = String.Empty
        mDeliveryZip = String.Empty
        mDeliveryCity = String.Empty
        mDeliveryPhone = String.Empty
        mInvoiceFeeAmount = 0
        mRecieptText = String.Empty
        ' The lists are emptied but kept, so their handlers and any bound screens remain attached.
        If mOrderLines IsNot Nothing Then mOrderLines.Clear()
        If mCashPayments IsNot Nothing Then mCashPayments.Clear()
        mError = String.Empty
        ' Set directly, since an empty order has nothing for Validate to fault.
        mIsValid = True
    End Sub

    Protected Overrides Sub DeleteMe()
        ResetSqlConnection()
        ' One batch in this order: serial numbers given out on this order's lines are released
        ' first, while the lines still exist for the subquery; then payments, lines and the order
        ' row are deleted.
        Using cmd As New SqlCommand("update SerialNumbers set OutID=null, OutType=0 where OutType=@OutType and OutID in (select OrderLineID from OrderLines where OrderID=@OrderID); " &
                                    "delete from CashPayments where OrderID=@OrderID; delete from OrderLines where OrderID=@OrderID; delete from Orders where OrderID=@OrderID", SqlCon)
            cmd.Parameters.AddWithValue("OrderID", mID)
            cmd.Parameters.AddWithValue("OutType", CInt(SerialNumberOutType.OrderLine))
            SqlCon.Open()
            Try
                cmd.ExecuteNonQuery()
            Finally
                SqlCon.Close()
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' The column order fixes the reader indexes in FetchMe; ExternalLoyalty is last, at index 32.
    ''' </summary>
    Private Const SelectColumns As String = "select OrderID, OrderType, CustomerID, InvoicedCustomerID, EmployeeID, ProjectID, DepartmentID, AcObjectID, LocationID, ShippingMethodID, OrderTemplateID, DaysTakingGroupID, " &
        "OrderDate, DeliveryDate, InvoiceDate, DueDate, InvoiceNo, Reference, YourRef, ExternalRef, Info, PLInfo, RefundNote, ReducedTax, UseAlternativePrice, " &
        "DeliveryName, DeliveryAddress1, DeliveryAddress2, DeliveryZip, DeliveryCity, DeliveryPhone, InvoiceFeeAmount, ExternalLoyalty from Orders"

    Protected Overrides Function FetchMe(ByRef SqlReader As SqlDataReader, ByVal filter As String, ByVal closeReader As Boolean) As Boolean
        If SqlReader Is Nothing Then
            ResetSqlConnection()
            SqlCon.Open()
            ' The filter follows SelectSql's rules, so callers may pass a bare ORDER BY.
            Dim cmd As New SqlCommand(SelectSql(SelectColumns, filter, "OrderID"), SqlCon)
            SqlReader = cmd.ExecuteReader(CommandBehavior.CloseConnection)
        End If
        Dim found = SqlReader.Read()
        If found Then
            Dim oldID = mID
            mID = SqlReader.GetInt32(0)
            mOrderType = CType(IsNull(SqlReader(1), 0), OrderType)
            mCustomerID = IsNull(SqlReader(2), 0)
            mInvoicedCustomerID = IsNull(SqlReader(3), 0)
            mEmployeeID = IsNull(SqlReader(4), 0)
            mProjectID = IsNull(SqlReader(5), 0)
            mDepartmentID = IsNull(SqlReader(6), 0)
            mAcObjectID = IsNull(SqlReader(7), 0)
            mLocationID = IsNull(SqlReader(8), 0)
            mShippingMethodID = IsNull(SqlReader(9), 0)
            mOrderTemplateID = IsNull(SqlReader(10), 0)
            mDaysTakingGroupID = IsNull(SqlReader(11), 0)
            ' A NULL order date becomes the default Date, which SaveMe treats as unset.
            mOrderDate = IsNull(SqlReader(12), Nothing)
            ' Delivery and invoice dates stay Nothing for NULL instead of turning into the default
            ' Date.
            mDeliveryDate = If(IsDBNull(SqlReader(13)), Nothing, CType(SqlReader(13), Date?))
            mInvoiceDate = If(IsDBNull(SqlReader(14)), Nothing, CType(SqlReader(14), Date?))
            mDueDate = IsNull(SqlReader(15), Nothing)
            mInvoiceNo = IsNull(SqlReader(16), 0)
            mReference = IsNull(SqlReader(17), String.Empty)
            mYourRef = IsNull(SqlReader(18), String.Empty)
            mExternalRef = IsNull(SqlReader(19), String.Empty)
            mInfo = IsNull(SqlReader(20), String.Empty)
            mPLInfo = IsNull(SqlReader(21), String.Empty)
            mRefundNote = IsNull(SqlReader(22), False)
            mAlternativeTax = IsNull(SqlReader(23), False)
            mUseAlternativePrice = IsNull(SqlReader(24), False)
            mDeliveryName = IsNull(SqlReader(25), String.Empty)
            mDeliveryAddress1 = IsNull(SqlReader(26), String.Empty)
            mDeliveryAddress2 = IsNull(SqlReader(27), String.Empty)
            mDeliveryZip = IsNull(SqlReader(28), String.Empty)
            mDeliveryCity = IsNull(SqlReader(29), String.Empty)
            mDeliveryPhone = IsNull(SqlReader(30), String.Empty)
            mInvoiceFeeAmount = IsNull(SqlReader(31), 0D)
            mExternalLoyalty = IsNull(SqlReader(32), String.Empty)
            ' The receipt text is memory-only, so a loaded order starts without one.
            mRecieptText = String.Empty
            Follow(mCustomer, mCustomerID)
            Follow(mEmployee, mEmployeeID)
            Follow(mProject, mProjectID)
            Follow(mDepartment, mDepartmentID)
            Follow(mAcObject, mAcObjectID)
            Follow(mLocation, mLocationID)
            Follow(mShippingMethod, mShippingMethodID)
            Follow(mOrderTemplate, mOrderTemplateID)
            Follow(mDaysTakingGroup, mDaysTakingGroupID)
            ' Child lists are refilled only if already created; otherwise they load on first
            ' access, now with a positive ID.
            If mOrderLines IsNot Nothing Then mOrderLines.Fill(Me)
            If mCashPayments IsNot Nothing Then mCashPayments.Fill(Me)
            SetObjectState(IObjectBase.ObjectStateEnum.Unchanged)
            SetIsChanged(False)
            ' Unlike the simpler classes, a loaded order runs Validate, so a stored credit order
            ' without a customer loads as invalid.
            Validate()
            If oldID <> mID Then OnIdChanged()
            OnPropertyChange(String.Empty)
        End If
        If closeReader OrElse Not found Then SqlReader.Close()
        Return found
    End Function

    ''' <summary>
    ''' Lagrer ordren (en ny ordre får nummer og ordredato), så linjene og betalingene.
    ''' </summary>
    Protected Overrides Sub SaveMe()
        ' Any save with an unset order date, new or not, stamps the current time.
        If mOrderDate = Nothing Then mOrderDate = Now
        ' Derived only when the Customer object has been created. Customer 5 with invoice customer
        ' 9 stores 9, and without one stores 5; otherwise the loaded value is saved again.
        If mCustomer IsNot Nothing AndAlso mCustomerID > 0 Then mInvoicedCustomerID = If(Customer.InvoiceCustomer.ID > 0, Customer.InvoiceCustomer.ID, mCustomerID)
        ResetSqlConnection()
        Using cmd As SqlCommand = SqlCon.CreateCommand
            If mID = 0 Then
                cmd.CommandText = "insert into Orders (OrderType, CustomerID, InvoicedCustomerID, EmployeeID, ProjectID, DepartmentID, AcObjectID, LocationID, ShippingMethodID, OrderTemplateID, DaysTakingGroupID, " &
                    "OrderDate, DeliveryDate, InvoiceDate, DueDate, InvoiceNo, Reference, YourRef, ExternalRef, Info, PLInfo, RefundNote, ReducedTax, UseAlternativePrice, " &
                    "DeliveryName, DeliveryAddress1, DeliveryAddress2, DeliveryZip, DeliveryCity, DeliveryPhone, InvoiceFeeAmount, ExternalLoyalty) values (@OrderType, @CustomerID, @InvoicedCustomerID, @EmployeeID, @ProjectID, @DepartmentID, @AcObjectID, @LocationID, @ShippingMethodID, @OrderTemplateID, @DaysTakingGroupID, " &
                    "@OrderDate, @DeliveryDate, @InvoiceDate, @DueDate, @InvoiceNo, @Reference, @YourRef, @ExternalRef, @Info, @PLInfo, @RefundNote, @ReducedTax, @UseAlternativePrice, " &
                    "@DeliveryName, @DeliveryAddress1, @DeliveryAddress2, @DeliveryZip, @DeliveryCity, @DeliveryPhone, @InvoiceFeeAmount, @ExternalLoyalty); select cast(scope_identity() as int)"
            Else
                cmd.CommandText = "update Orders set OrderType=@OrderType, CustomerID=@CustomerID, InvoicedCustomerID=@InvoicedCustomerID, EmployeeID=@EmployeeID, ProjectID=@ProjectID, DepartmentID=@DepartmentID, AcObjectID=@AcObjectID, LocationID=@LocationID, " &
                    "ShippingMethodID=@ShippingMethodID, OrderTemplateID=@OrderTemplateID, DaysTakingGroupID=@DaysTakingGroupID, OrderDate=@OrderDate, DeliveryDate=@DeliveryDate, InvoiceDate=@InvoiceDate, DueDate=@DueDate, InvoiceNo=@InvoiceNo, " &
                    "Reference=@Reference, YourRef=@YourRef, ExternalRef=@ExternalRef, Info=@Info, PLInfo=@PLInfo, RefundNote=@RefundNote, ReducedTax=@ReducedTax, UseAlternativePrice=@UseAlternativePrice, DeliveryName=@DeliveryName, " &
                    "DeliveryAddress1=@DeliveryAddress1, DeliveryAddress2=@DeliveryAddress2, DeliveryZip=@DeliveryZip, DeliveryCity=@DeliveryCity, DeliveryPhone=@DeliveryPhone, InvoiceFeeAmount=@InvoiceFeeAmount, ExternalLoyalty=@ExternalLoyalty where OrderID=@OrderID; select @OrderID"
            End If
            With cmd.Parameters
                .AddWithValue("OrderID", mID)
                .AddWithValue("OrderType", CInt(mOrderType))
                ' IdOrNull turns ID 0 into NULL, so an empty reference is saved as NULL rather
                ' than 0.
                .AddWithValue("CustomerID", IdOrNull(mCustomerID))
                .AddWithValue("InvoicedCustomerID", IdOrNull(mInvoicedCustomerID))
                .AddWithValue("EmployeeID", IdOrNull(mEmployeeID))
                .AddWithValue("ProjectID", IdOrNull(mProjectID))
                .AddWithValue("DepartmentID", IdOrNull(mDepartmentID))
                .AddWithValue("AcObjectID", IdOrNull(mAcObjectID))
                .AddWithValue("LocationID", IdOrNull(mLocationID))
                .AddWithValue("ShippingMethodID", IdOrNull(mShippingMethodID))
                .AddWithValue("OrderTemplateID", IdOrNull(mOrderTemplateID))
                .AddWithValue("DaysTakingGroupID", IdOrNull(mDaysTakingGroupID))
                .AddWithValue("OrderDate", mOrderDate)
                .AddWithValue("DeliveryDate", If(mDeliveryDate.HasValue, CObj(mDeliveryDate.Value), DBNull.Value))
                .AddWithValue("InvoiceDate", If(mInvoiceDate.HasValue, CObj(mInvoiceDate.Value), DBNull.Value))
                ' The default Date means no due date and is saved as NULL.
                .AddWithValue("DueDate", If(mDueDate = Nothing, DBNull.Value, CObj(mDueDate)))
                .AddWithValue("InvoiceNo", mInvoiceNo)
                .AddWithValue("Reference", If(mReference, String.Empty))
                .AddWithValue("YourRef", If(mYourRef, String.Empty))
                .AddWithValue("ExternalRef", If(mExternalRef, String.Empty))
                .AddWithValue("Info", If(mInfo, String.Empty))
                .AddWithValue("PLInfo", If(mPLInfo, String.Empty))
                .AddWithValue("RefundNote", mRefundNote)
                .AddWithValue("ReducedTax", mAlternativeTax)
                .AddWithValue("UseAlternativePrice", mUseAlternativePrice)
                .AddWithValue("DeliveryName", If(mDeliveryName, String.Empty))
                .AddWithValue("DeliveryAddress1", If(mDeliveryAddress1, String.Empty))
                .AddWithValue("DeliveryAddress2", If(mDeliveryAddress2, String.Empty))
                .AddWithValue("DeliveryZip", If(mDeliveryZip, String.Empty))
                .AddWithValue("DeliveryCity", If(mDeliveryCity, String.Empty))
                .AddWithValue("DeliveryPhone", If(mDeliveryPhone, String.Empty))
                .AddWithValue("InvoiceFeeAmount", mInvoiceFeeAmount)
                .AddWithValue("ExternalLoyalty", If(mExternalLoyalty, String.Empty))
            End With
            SqlCon.Open()
            Try
                Dim oldID = mID
                ' A new order changes mID from 0 to its generated key and raises IdChanged before
                ' the child lists are handled.
                mID = CInt(cmd.ExecuteScalar)
                If oldID <> mID Then OnIdChanged()
            Finally
                SqlCon.Close()
            End Try
        End Using
        ' The lines and payments are handled only after the order row has been written, so a new
        ' order already has its ID for them.
        If mOrderLines IsNot Nothing Then mOrderLines.AcceptChanges()
        If mCashPayments IsNot Nothing Then mCashPayments.AcceptChanges()
        OnPropertyChange("ID")
    End Sub

    Friend Shared Function IdOrNull(ByVal ID As Integer) As Object
        Return If(ID = 0, CObj(DBNull.Value), ID)
    End Function
#End Region

    Public Overrides Function ToString() As String
        ' An unsaved order shows as "0".
        Return mID.ToString
    End Function
End Class
