Imports System.ComponentModel
Imports System.Data.SqlClient
Imports PELLANOR

''' <summary>
''' En ordrelinje (tabellen OrderLines). Prisen (NetPrice) er uten mva; mva-satsen kommer fra
''' varens bokføringsgruppe (Vat1, eller Vat2 når ordren har alternativ mva) og lagres på linjen.
''' Beløpene er antall × pris minus rabatt i prosent. Lagertallene regnes fra ordrelinjene og de
''' mottatte innkjøpslinjene.
''' </summary>
<PCKClass("ArticleNo,Description,Count,Price,Discount,Amount", "", "Ordrelinje", "Ordrelinjer")>
Public Class OrderLine
    Inherits ObjectBase
    Implements IChild

#Region "Hendelser"
    ''' <summary>
    ''' Each of these events is raised by the line when a handler is attached. Otherwise the
    ''' matching method on mOrder is called, and with neither present the request goes unanswered.
    ''' For ChooseArticle, ChooseSizeColor and CountWanted, an unanswered request ends in a
    ''' CancelException.
    ''' </summary>
    Public Event ChooseArticle(ByVal sender As Object, ByVal e As ChooseArticleEventArgs)
    Public Event ChooseSizeColor(ByVal sender As Object, ByVal e As ChooseSizeColorEventArgs)
    Public Event CountWanted(ByVal sender As Object, ByVal e As CountWantedEventArgs)
    Public Event CreateArticleNotFound(ByVal sender As Object, ByVal e As CreateArticleEventArgs)
    ''' <summary>
    ''' Raised from SetArticle when the article's price comes out as 0 and the article is not marked
    ''' DoNotAskForPrice.
    ''' </summary>
    Public Event PriceWanted As EventHandler
    Public Event CostWanted As EventHandler
    ''' <summary>
    ''' Raised from SetCount when Silent is False and the article uses serial numbers with at least
    ''' one unit wanted.
    ''' </summary>
    Public Event SerialNumbersWanted As EventHandler
#End Region

#Region "Linjetyper"
    ''' <summary>
    ''' Vanlig linje.
    ''' </summary>
    Friend Const LineTypeNormal As Integer = 0
    ''' <summary>
    ''' Linje som har underlinjer (pakke); den trekker ikke lager selv.
    ''' </summary>
    Friend Const LineTypePackage As Integer = 1
    ''' <summary>
    ''' Underlinje i en pakke; den trekker lager.
    ''' </summary>
    Friend Const LineTypeComponent As Integer = 3
#End Region

#Region "Mine variable"
    ''' <summary>
    ''' The parent order. UseGrossPrice, UseAlternativePrice, AlternativeTax and the customer
    ''' discount are all read from it. When it is Nothing, each falls back to plain net price, the
    ''' base price, Vat1 and no customer discount.
    ''' </summary>
    Private mOrder As Order
    Private mOrderID As Integer
    ''' <summary>
    ''' Set for a component of a package line. SaveMe then writes LineType 3 whatever mLineType
    ''' holds.
    ''' </summary>
    Private mParentLineID As Integer
    Private mArticleID As Integer
    ''' <summary>
    ''' A cached article object. mArticleID is the field that is saved. The cache is rebuilt from
    ''' the ID on demand, and FetchMe resets it to Nothing.
    ''' </summary>
    Private mArticle As Article
    Private mSizeColorID As Integer
    Private mSizeColor As SizeColor
    Private mDescription As String
    ''' <summary>
    ''' The count may be negative, as on a return. Serial numbers use the truncated absolute value,
    ''' and SaveSerialNumbers takes items back in instead of out unless the count is above 0.
    ''' </summary>
    Private mCount As Decimal
    ''' <summary>
    ''' The unit price excluding VAT, saved in the Price column. Price, GrossPrice and both amounts
    ''' are derived from it.
    ''' </summary>
    Private mNetPrice As Decimal
    Private mCost As Decimal
    ''' <summary>
    ''' A discount in percent. Validate marks the line invalid above 100. A negative value is
    ''' accepted and raises the amount.
    ''' </summary>
    Private mDiscount As Decimal
    ''' <summary>
    ''' Stored on the line and reloaded from the row. It is recomputed only by LoadVat, so a later
    ''' change of VAT rate does not alter saved lines.
    ''' </summary>
    Private mVatPercentage As Decimal
    ''' <summary>
    ''' Normal (0) or Package (1). The SubOrderLines list handler switches between the two as
    ''' components are added or removed.
    ''' </summary>
    Private mLineType As Integer
    ''' <summary>
    ''' Records how the current price was obtained: Article from the article, Contract from a
    ''' customer contract, or PerLine when set by hand.
    ''' </summary>
    Private mPriceType As OLPriceType
    Private mEmployeeID As Integer
    Private mEmployee As Employee
    Private mDepartmentID As Integer
    Private mDepartment As Department
    Private mProjectID As Integer
    Private mProject As Project
    Private mAcObjectID As Integer
    Private mAcObject As AcObject
    Private mLocationID As Integer
    Private mLocation As Location
    Private mOrderLineDate As Date
    ''' <summary>
    ''' Read from and written back to the Delivered column. No member shown here changes it.
    ''' </summary>
    Private mDelivered As Decimal
    Private mInfo As String
    Private mPLInfo As String
    Private mGift As Boolean
    Private mExternalRef As String
    ''' <summary>
    ''' Both lists are Nothing until first accessed, and FetchMe and SaveSerialNumbers reset them to
    ''' Nothing so the next access reloads them from the database.
    ''' </summary>
    Private mSubOrderLines As SmartList(Of OrderLine)
    Private mSerialNumbers As SmartList(Of SerialNumber)
    Private mError As String = String.Empty
#End Region

    ''' <summary>
    ''' ClearMe runs right after Init, so every field holds its reset value before a row is fetched.
    ''' </summary>
    Public Sub New()
        Init()
        ClearMe()
    End Sub

    ''' <summary>
    ''' En ny linje på ordren. Den får ordrens selger, avdeling, prosjekt, objekt og lager.
    ''' </summary>
    Public Sub New(ByVal Order As Order)
        ' Me.New runs ClearMe while mOrder is still Nothing, so mOrderID is 0 there and is set
        ' below.
        Me.New()
        mOrder = Order
        If Order IsNot Nothing Then
            mOrderID = Order.ID
            ' The order's Employee, Department, Project, AcObject and Location are dereferenced
            ' without a check, so each must return an object. Only their IDs are copied to the
            ' line.
            mEmployeeID = Order.Employee.ID
            mDepartmentID = Order.Department.ID
            mProjectID = Order.Project.ID
            mAcObjectID = Order.AcObject.ID
            mLocationID = Order.Location.ID
        End If
        ' A new line has no article, so Validate marks it invalid until an article is set.
        Validate()
    End Sub

#Region "Propertys"
    <PCKAttribute(PropertyType.PCKObject, "", 100, "Ordre", True)>
    Public ReadOnly Property Order As Order
        Get
            ' Built from mOrderID on first access. FetchMe clears mOrder when a loaded row belongs
            ' to another order, so the object built here matches the row.
            If mOrder Is Nothing Then mOrder = New Order(mOrderID)
            Return mOrder
        End Get
    End Property

    ''' <summary>
    ''' Flytter linjen til en annen ordre (den lagres med den ordren).
    ''' </summary>
    Public Sub SetParent(ByVal Order As Order)
        ' Order must not be Nothing. The object is replaced even when the ID is unchanged, for
        ' example when moving between unsaved orders that both have ID 0.
        mOrder = Order
        If ChangeProperty(mOrderID, Order.ID) Then OnPropertyChange("Order")
    End Sub

    <PCKAttribute(PropertyType.PCKObject, "", 100, "Vare", True)>
    Public ReadOnly Property Article As Article
        Get
            ' Returns an empty Article rather than Nothing when no article is set, so callers can
            ' read its members. The ID is assigned only when it is above 0.
            If mArticle Is Nothing Then
                mArticle = New Article
                If mArticleID > 0 Then mArticle.ID = mArticleID
            End If
            Return mArticle
        End Get
    End Property

    ''' <summary>
    ''' Varenummeret. Settes det, slås varen opp på varenummer eller strekkode, ellers på deler av
    ''' navn eller nummer (flere treff gir ChooseArticle, ingen treff CreateArticleNotFound).
    ''' Avbryter brukeren et valg, kastes CancelException.
    ''' </summary>
    <PCKAttribute(PropertyType.Text, "", 100, "Varenr")>
    Public Property ArticleNo As String
        Get
            If mArticleID = 0 Then Return String.Empty
            Return Article.ArticleNo
        End Get
        Set(value As String)
            ' Entering the current article number again, in any letter case, returns without doing
            ' anything, so the line keeps its price, discount, description and count.
            If mArticleID > 0 AndAlso String.Equals(value, Article.ArticleNo, StringComparison.OrdinalIgnoreCase) Then Return
            Dim sizeColorID As Integer
            ' A null value becomes an empty string, which FindArticle rejects with a
            ' WarningException. A barcode match also supplies a size/colour ID through the ByRef
            ' argument.
            Dim found = FindArticle(If(value, String.Empty).Trim, sizeColorID)
            SetArticle(found, sizeColorID)
        End Set
    End Property

    <PCKAttribute(PropertyType.PCKObject, "", 100, "Størrelse/farge", True)>
    Public ReadOnly Property SizeColor As SizeColor
        Get
            If mSizeColor Is Nothing Then
                mSizeColor = New SizeColor
                If mSizeColorID > 0 Then mSizeColor.ID = mSizeColorID
            End If
            Return mSizeColor
        End Get
    End Property

    <PCKAttribute(PropertyType.Text, "", 200, "Beskrivelse")>
    Public Property Description As String
        Get
            Return mDescription
        End Get
        Set(value As String)
            ' Unlike OrderDocument.Name, this accepts Nothing. SaveMe and ToString cope with it,
            ' SaveMe by writing an empty string.
            If ChangeProperty(mDescription, value) Then OnPropertyChange("Description")
        End Set
    End Property

    Public Sub SetDescription(ByVal value As String)
        Description = value
    End Sub

    <PCKAttribute(PropertyType.Native, "0.###", 60, "Antall")>
    Public Property Count As Decimal
        Get
            Return mCount
        End Get
        Set(value As Decimal)
            SetCount(value, False)
        End Set
    End Property

    ''' <summary>
    ''' Setter antallet. Føres varen med serienumre, får linjen én rad per enhet, og uten Silent
    ''' meldes SerialNumbersWanted.
    ''' </summary>
    Public Sub SetCount(ByVal value As Decimal, ByVal Silent As Boolean)
        ' Nothing happens when the count is unchanged, so the serial list is not resized and the
        ' event is not raised again.
        If Not ChangeProperty(mCount, value) Then Return
        OnAmountChanged("Count")
        If mArticleID > 0 AndAlso Article.SerialNumbers > 0 Then
            ' A count of 2.7 gives 2 serial numbers and a count of -3 gives 3. The list grows with
            ' blank SerialNumber objects and shrinks from its end, and the blanks make Validate
            ' report a missing serial number.
            Dim wanted = CInt(Math.Abs(Math.Truncate(mCount)))
            Do While SerialNumbers.Count < wanted
                SerialNumbers.Add(New SerialNumber)
            Loop
            Do While SerialNumbers.Count > wanted
                SerialNumbers.RemoveAt(SerialNumbers.Count - 1)
            Loop
            If Not Silent AndAlso wanted > 0 Then
                If SerialNumbersWantedEvent IsNot Nothing Then
                    RaiseEvent SerialNumbersWanted(Me, EventArgs.Empty)
                ElseIf mOrder IsNot Nothing Then
                    mOrder.OnSerialNumbersWanted(Me, EventArgs.Empty)
                End If
            End If
        End If
        Validate()
    End Sub

    Public ReadOnly Property Quantity As Decimal
        Get
            Return mCount
        End Get
    End Property

    ''' <summary>
    ''' Enhetspris slik ordren viser den: med mva når ordren bruker bruttopriser, ellers uten.
    ''' </summary>
    <PCKAttribute(PropertyType.Native, "n2", 80, "Pris")>
    Public Property Price As Decimal
        Get
            ' With net 100 and 25 % VAT, this shows 125 on an order using gross prices and 100
            ' otherwise.
            Return If(UseGrossPrice, GrossPrice, mNetPrice)
        End Get
        Set(value As Decimal)
            SetPrice(value, OLPriceType.PerLine)
        End Set
    End Property

    Public Sub SetPrice(ByVal value As Decimal, Optional ByVal PriceType As OLPriceType = OLPriceType.PerLine)
        ' A gross input is divided by the VAT factor in force at that moment, so 125 at 25 % gives
        ' net 100. A later VAT change does not recalculate the stored net price.
        SetNetPrice(If(UseGrossPrice, value / VatFactor, value), PriceType)
    End Sub

    ''' <summary>
    ''' Enhetspris uten mva.
    ''' </summary>
    <PCKAttribute(PropertyType.Native, "n2", 80, "Pris eks mva")>
    Public Property NetPrice As Decimal
        Get
            Return mNetPrice
        End Get
        Set(value As Decimal)
            SetNetPrice(value, OLPriceType.PerLine)
        End Set
    End Property

    Public Sub SetNetPrice(ByVal value As Decimal, Optional ByVal PriceType As OLPriceType = OLPriceType.PerLine)
        ' The price type is recorded even when the value is unchanged, so reapplying the same
        ' price as a contract price still marks it as Contract.
        mPriceType = PriceType
        If ChangeProperty(mNetPrice, value) Then OnAmountChanged("NetPrice")
    End Sub

    Public Function GetPriceType() As OLPriceType
        Return mPriceType
    End Function

    <PCKAttribute(PropertyType.Native, "n2", 80, "Pris ink mva", True)>
    Public ReadOnly Property GrossPrice As Decimal
        Get
            ' Not rounded. Only the amount properties are rounded.
            Return mNetPrice * VatFactor
        End Get
    End Property

    ''' <summary>
    ''' Rabatt i prosent.
    ''' </summary>
    <PCKAttribute(PropertyType.Native, "0.##", 50, "Rabatt")>
    Public Property Discount As Decimal
        Get
            Return mDiscount
        End Get
        Set(value As Decimal)
            SetDiscount(value, OLDiscountType.Percent)
        End Set
    End Property

    Public Sub SetDiscount(ByVal value As Decimal, ByVal DiscountType As OLDiscountType)
        ' Validate runs even when the value did not change, so the error text stays current.
        If ChangeProperty(mDiscount, value) Then OnAmountChanged("Discount")
        Validate()
    End Sub

    ''' <summary>
    ''' Linjebeløpet slik ordren viser det (med eller uten mva, se Price). Settes det, endres
    ''' prisen.
    ''' </summary>
    <PCKAttribute(PropertyType.Native, "n2", 80, "Beløp")>
    Public Property Amount As Decimal
        Get
            Return If(UseGrossPrice, GrossAmount, NetAmount)
        End Get
        Set(value As Decimal)
            SetAmount(value, True)
        End Set
    End Property

    ''' <summary>
    ''' Setter linjebeløpet med mva: med AdjustPrice endres prisen (rabatten står), ellers endres
    ''' rabatten (prisen står).
    ''' </summary>
    Public Sub SetAmount(ByVal value As Decimal, ByVal AdjustPrice As Boolean)
        ' On a gross-price order the amount is first converted to net: 250 at 25 % becomes 200.
        If UseGrossPrice Then
            SetNetAmount(value / VatFactor, AdjustPrice)
        Else
            SetNetAmount(value, AdjustPrice)
        End If
    End Sub

    ''' <summary>
    ''' Som SetAmount, med beløpet uten mva.
    ''' </summary>
    Public Sub SetNetAmount(ByVal value As Decimal, ByVal AdjustPrice As Boolean)
        ' With a count of 0, neither price nor discount can be derived from an amount, so the call
        ' is ignored.
        If mCount = 0 Then Return
        ' The price is solved from amount = count × price × (1 − discount/100), so amount 180,
        ' count 2 and discount 10 give a price of 100. A 100 % discount would make the divisor 0,
        ' so it is reset to 0 first. When the price is 0 the discount cannot be solved, so this
        ' path is taken even without AdjustPrice.
        If AdjustPrice OrElse mNetPrice = 0 Then
            If mDiscount = 100 Then SetDiscount(0, OLDiscountType.Percent)
            SetNetPrice(value / (mCount * (1 - mDiscount / 100)), OLPriceType.PerLine)
        Else
            ' discount = (1 − amount/(count × price)) × 100, so count 2, price 100 and amount 150
            ' give 25 %. An amount above count × price gives a negative discount.
            SetDiscount((1 - value / (mCount * mNetPrice)) * 100, OLDiscountType.Percent)
        End If
    End Sub

    <PCKAttribute(PropertyType.Native, "n2", 80, "Beløp eks mva", True)>
    Public ReadOnly Property NetAmount As Decimal
        Get
            ' Rounded to 2 decimals with halves away from zero. For example, 3 × 33.335 = 100.005
            ' becomes 100.01.
            Return Math.Round(mCount * mNetPrice * (1 - mDiscount / 100), 2, MidpointRounding.AwayFromZero)
        End Get
    End Property

    <PCKAttribute(PropertyType.Native, "n2", 80, "Beløp ink mva", True)>
    Public ReadOnly Property GrossAmount As Decimal
        Get
            ' The gross amount rounds its own unrounded product instead of adding VAT to
            ' NetAmount, so VatAmount is the difference of two separately rounded figures.
            Return Math.Round(mCount * mNetPrice * VatFactor * (1 - mDiscount / 100), 2, MidpointRounding.AwayFromZero)
        End Get
    End Property

    <PCKAttribute(PropertyType.Native, "n2", 70, "Mva", True)>
    Public ReadOnly Property VatAmount As Decimal
        Get
            Return GrossAmount - NetAmount
        End Get
    End Property

    <PCKAttribute(PropertyType.Native, "n2", 50, "Mva %", True)>
    Public ReadOnly Property VatPercentage As Decimal
        Get
            Return mVatPercentage
        End Get
    End Property

    Private ReadOnly Property VatFactor As Decimal
        Get
            ' At 25 % the factor is 1.25. With VAT 0, which is the case before an article is set,
            ' gross equals net.
            Return 1 + mVatPercentage / 100
        End Get
    End Property

    ''' <summary>
    ''' Kostpris per enhet.
    ''' </summary>
    <PCKAttribute(PropertyType.Native, "n2", 80, "Kostpris")>
    Public Property CostPrice As Decimal
        Get
            Return mCost
        End Get
        Set(value As Decimal)
            ' CostPrice and Cost return the same per-unit figure, and NetCoverage multiplies it by
            ' the count.
            If ChangeProperty(mCost, value) Then OnAmountChanged("CostPrice")
        End Set
    End Property

    Public ReadOnly Property Cost As Decimal
        Get
            Return mCost
        End Get
    End Property

    ''' <summary>
    ''' Dekningsgrad i prosent av beløpet uten mva.
    ''' </summary>
    <PCKAttribute(PropertyType.Native, "n1", 50, "DG", True)>
    Public ReadOnly Property NetCoverage As Decimal
        Get
            ' This avoids dividing by 0. With amount 200, count 2 and cost 60, the result is (200
            ' − 120) × 100 / 200 = 40.
            If NetAmount = 0 Then Return 0
            Return (NetAmount - mCount * mCost) * 100 / NetAmount
        End Get
    End Property

    <PCKAttribute(PropertyType.Text, "", 200, "Linjeinfo")>
    Public Property Info As String
        Get
            Return mInfo
        End Get
        Set(value As String)
            ' LineInfo is derived from Info, so both names are announced.
            If ChangeProperty(mInfo, value) Then
                OnPropertyChange("Info")
                OnPropertyChange("LineInfo")
            End If
        End Set
    End Property

    Public ReadOnly Property LineInfo As String
        Get
            ' Nothing becomes empty, and surrounding whitespace is trimmed.
            Return If(mInfo, String.Empty).Trim
        End Get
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
    ''' Varen er en gave (gavekvittering).
    ''' </summary>
    <PCKAttribute(PropertyType.Native, "", 40, "Gave")>
    Public Property Gift As Boolean
        Get
            Return mGift
        End Get
        Set(value As Boolean)
            If ChangeProperty(mGift, value) Then OnPropertyChange("Gift")
        End Set
    End Property

    Public Property ExternalRef As String
        Get
            Return mExternalRef
        End Get
        Set(value As String)
            If ChangeProperty(mExternalRef, value) Then OnPropertyChange("ExternalRef")
        End Set
    End Property

    <PCKAttribute(PropertyType.PCKObject, "", 100, "Selger")>
    Public ReadOnly Property Employee As Employee
        Get
            ' Order.Ref receives the cached object, the ID and a callback. The callback copies the
            ' object's ID back into mEmployeeID and raises the change only when it differs. The
            ' four properties below follow the same pattern.
            Return Global.PCKBO.Order.Ref(mEmployee, mEmployeeID, Sub(s, e) If ChangeProperty(mEmployeeID, mEmployee.ID) Then OnPropertyChange("Employee"))
        End Get
    End Property

    <PCKAttribute(PropertyType.PCKObject, "", 100, "Avdeling")>
    Public ReadOnly Property Department As Department
        Get
            Return Global.PCKBO.Order.Ref(mDepartment, mDepartmentID, Sub(s, e) If ChangeProperty(mDepartmentID, mDepartment.ID) Then OnPropertyChange("Department"))
        End Get
    End Property

    <PCKAttribute(PropertyType.PCKObject, "", 100, "Prosjekt")>
    Public ReadOnly Property Project As Project
        Get
            Return Global.PCKBO.Order.Ref(mProject, mProjectID, Sub(s, e) If ChangeProperty(mProjectID, mProject.ID) Then OnPropertyChange("Project"))
        End Get
    End Property

    <PCKAttribute(PropertyType.PCKObject, "", 100, "Objekt")>
    Public ReadOnly Property AcObject As AcObject
        Get
            Return Global.PCKBO.Order.Ref(mAcObject, mAcObjectID, Sub(s, e) If ChangeProperty(mAcObjectID, mAcObject.ID) Then OnPropertyChange("AcObject"))
        End Get
    End Property

    <PCKAttribute(PropertyType.PCKObject, "", 100, "Lager")>
    Public ReadOnly Property Location As Location
        Get
            Return Global.PCKBO.Order.Ref(mLocation, mLocationID, Sub(s, e) If ChangeProperty(mLocationID, mLocation.ID) Then OnPropertyChange("Location"))
        End Get
    End Property

    ''' <summary>
    ''' Underlinjene når linjen er en pakke.
    ''' </summary>
    Public ReadOnly Property SubOrderLines As SmartList(Of OrderLine)
        Get
            ' Loaded on first access from the rows whose ParentOrderLineID equals this line's ID,
            ' so an unsaved line starts empty. Every list change sets the line type to Package
            ' when the list has items and to Normal when it is empty.
            If mSubOrderLines Is Nothing Then
                mSubOrderLines = New SmartList(Of OrderLine)
                If mID > 0 Then mSubOrderLines.Fill("ParentOrderLineID=" & mID)
                AddHandler mSubOrderLines.ListChanged, Sub(s, e) If ChangeProperty(mLineType, If(mSubOrderLines.Count > 0, LineTypePackage, LineTypeNormal)) Then OnPropertyChange("SubOrderLines")
            End If
            Return mSubOrderLines
        End Get
    End Property

    ''' <summary>
    ''' Serienumrene som selges på linjen, ett per enhet når varen føres med serienumre.
    ''' </summary>
    Public ReadOnly Property SerialNumbers As SmartList(Of SerialNumber)
        Get
            If mSerialNumbers Is Nothing Then
                mSerialNumbers = New SmartList(Of SerialNumber)
                ' Matches serial numbers taken out by this line, and also those taken back in by
                ' it on a return, by ID and the OrderLine out or in type.
                If mID > 0 Then mSerialNumbers.Fill("(OutID=" & mID & " and OutType=" & CInt(SerialNumberOutType.OrderLine) & ") or (InID=" & mID & " and InType=" & CInt(SerialNumberInType.OrderLine) & ")")
                ' Any change to the list reruns Validate, so a blank serial number makes the line
                ' invalid.
                AddHandler mSerialNumbers.ListChanged, Sub(s, e) Validate()
            End If
            Return mSerialNumbers
        End Get
    End Property

    <PCKAttribute(PropertyType.Native, "0.###", 60, "Levert")>
    Public ReadOnly Property Delivered As Decimal
        Get
            Return mDelivered
        End Get
    End Property

    Public ReadOnly Property [Error] As String
        Get
            Return mError
        End Get
    End Property

    Private ReadOnly Property UseGrossPrice As Boolean
        Get
            Return mOrder IsNot Nothing AndAlso mOrder.UseGrossPrice
        End Get
    End Property

    ''' <summary>
    ''' Any change that affects money also announces Price and the two amounts, because they are
    ''' derived from the changed field.
    ''' </summary>
    Private Sub OnAmountChanged(ByVal Prop As String)
        OnPropertyChange(Prop)
        OnPropertyChange("Price")
        OnPropertyChange("Amount")
        OnPropertyChange("NetAmount")
        OnPropertyChange("GrossAmount")
    End Sub
#End Region

#Region "Vare og pris"
    ''' <summary>
    ''' Finner varen for et varenummer, en strekkode (som kan gi størrelse/farge) eller deler av
    ''' navn eller nummer.
    ''' </summary>
    Private Function FindArticle(ByVal Text As String, ByRef SizeColorID As Integer) As Article
        ' Empty text stops here with a WarningException, before any query is run.
        If Text = String.Empty Then Throw New WarningException("Varenummer mangler")
        Dim ids As New List(Of Integer)
        Using dbc As New SqlConnection(Database.CurrentDatabase)
            dbc.Open()
            ' Lookup order: exact article number first, then barcode, then a partial search on
            ' number or name.
            Using cmd As New SqlCommand("select ArticleID from Articles where ArticleNo=@Text", dbc)
                cmd.Parameters.AddWithValue("Text", Text)
                Dim id = cmd.ExecuteScalar
                If id Is Nothing Then
                    cmd.CommandText = "select ArticleID, SizeColorID from EanNos where EanNo=@Text"
                    Using rd = cmd.ExecuteReader
                        If rd.Read Then
                            id = rd.GetInt32(0)
                            ' A barcode can point to a specific size/colour. A NULL in that column
                            ' leaves the ID at 0.
                            SizeColorID = If(rd.IsDBNull(1), 0, rd.GetInt32(1))
                        End If
                    End Using
                End If
                ' An exact number or barcode match returns at once, without the wildcard search.
                If id IsNot Nothing Then Return ArticleFromID(CInt(id))
                ' Only articles with Status 0 are searched, sorted by article number.
                cmd.CommandText = "select ArticleID from Articles where Status=0 and (ArticleNo like @Like or Name like @Like) order by ArticleNo"
                ' [, % and _ are wrapped in brackets so LIKE treats them literally. For example,
                ' "A_1" becomes "%A[_]1%".
                cmd.Parameters.AddWithValue("Like", "%" & Text.Replace("[", "[[]").Replace("%", "[%]").Replace("_", "[_]") & "%")
                Using rd = cmd.ExecuteReader
                    Do While rd.Read
                        ids.Add(rd.GetInt32(0))
                    Loop
                End Using
            End Using
        End Using
        ' One hit is used directly. Several hits are offered through ChooseArticle as a list
        ' filtered by their IDs.
        If ids.Count = 1 Then Return ArticleFromID(ids(0))
        If ids.Count > 1 Then
            Dim e As New ChooseArticleEventArgs(New SmartList(Of Article)("ArticleID in (" & String.Join(",", ids) & ")"), Nothing)
            If ChooseArticleEvent IsNot Nothing Then
                RaiseEvent ChooseArticle(Me, e)
            ElseIf mOrder IsNot Nothing Then
                mOrder.onChooseArticle(Me, e)
            End If
            ' If no article is chosen, the CancelException is thrown before SetArticle, so the
            ' line keeps its previous article.
            If e.Article Is Nothing Then Throw New CancelException("Ingen vare valgt")
            Return e.Article
        End If
        Dim ce As New CreateArticleEventArgs(Text)
        If CreateArticleNotFoundEvent IsNot Nothing Then
            RaiseEvent CreateArticleNotFound(Me, ce)
        ElseIf mOrder IsNot Nothing Then
            mOrder.onCreateArticleNotFound(Me, ce)
        End If
        ' When no hits were found, the handler may create an article. A result that is missing or
        ' unsaved (ID 0) ends in a WarningException naming the text.
        If ce.Article Is Nothing OrElse ce.Article.ID = 0 Then Throw New WarningException("Finner ikke varen " & Text)
        Return ce.Article
    End Function

    Private Shared Function ArticleFromID(ByVal ID As Integer) As Article
        Dim a As New Article
        a.ID = ID
        Return a
    End Function

    ''' <summary>
    ''' Gir linjen varen med navn, pris, kostpris og mva, og spør etter det varen krever:
    ''' størrelse/farge, vekt, pris når den mangler og kostpris.
    ''' </summary>
    Private Sub SetArticle(ByVal Article As Article, ByVal SizeColorID As Integer)
        mArticle = Article
        ' Setting the article resets the description, cost, size/colour and serial numbers, then
        ' sets the price in a fixed order: base price, VAT, customer discount. The discount must
        ' come after the price, because a contract price is calculated from mNetPrice.
        ChangeProperty(mArticleID, Article.ID)
        mDescription = Article.Name
        mCost = Article.PurchasePrice
        mSizeColorID = 0
        mSizeColor = Nothing
        mSerialNumbers = Nothing
        mPriceType = OLPriceType.Article
        mNetPrice = ArticlePrice()
        LoadVat()
        ApplyCustomerDiscount(True)
        ' The size/colour is asked for only when the article uses it and no barcode supplied one.
        If Article.UseSizeColor AndAlso SizeColorID = 0 Then
            Dim e As New ChooseSizeColorEventArgs(Article)
            If ChooseSizeColorEvent IsNot Nothing Then
                RaiseEvent ChooseSizeColor(Me, e)
            ElseIf mOrder IsNot Nothing Then
                mOrder.OnChooseSizeColor(Me, e)
            End If
            If e.SizeColorID = 0 Then Throw New CancelException("Ingen størrelse/farge valgt")
            SizeColorID = e.SizeColorID
            ' A count given in the dialog is set silently, and serial numbers are requested once
            ' at the end instead.
            If e.Count <> 0 Then SetCount(e.Count, True)
            ' Extra size/colours chosen in the same dialog become separate lines through
            ' mOrder.AddOrderLine. Without an order they are not added.
            If e.AdditionalSizeColors IsNot Nothing AndAlso mOrder IsNot Nothing Then
                For Each scc In e.AdditionalSizeColors
                    mOrder.AddOrderLine(Article.ArticleNo, scc.Count, mEmployeeID, Nothing, scc.SizeColor.ID, mLocationID)
                Next
            End If
        End If
        mSizeColorID = SizeColorID
        If Article.CountFromScale Then
            ' For an article counted by weight, a handler must supply the count. Without
            ' CountSpecified the assignment is cancelled.
            Dim e As New CountWantedEventArgs(CountWantedEventArgs.CountTypeEnum.Weight, 0.001D)
            If CountWantedEvent IsNot Nothing Then
                RaiseEvent CountWanted(Me, e)
            ElseIf mOrder IsNot Nothing Then
                mOrder.onCountWanted(Me, e)
            End If
            If Not e.CountSpecified Then Throw New CancelException("Ingen vekt angitt")
            SetCount(e.Count, True)
        End If
        ' An article price of 0 asks for a price unless the article is marked DoNotAskForPrice.
        If mNetPrice = 0 AndAlso Not Article.DoNotAskForPrice Then
            If PriceWantedEvent IsNot Nothing Then
                RaiseEvent PriceWanted(Me, EventArgs.Empty)
            ElseIf mOrder IsNot Nothing Then
                mOrder.onPriceWanted(Me, EventArgs.Empty)
            End If
        End If
        If Article.AskCostPrice Then
            If CostWantedEvent IsNot Nothing Then
                RaiseEvent CostWanted(Me, EventArgs.Empty)
            ElseIf mOrder IsNot Nothing Then
                mOrder.OnCostWanted(Me, EventArgs.Empty)
            End If
        End If
        ' Setting mCount to 0 before calling SetCount makes ChangeProperty see a change. This
        ' rebuilds the serial list for the new article and raises SerialNumbersWanted even when
        ' the count is unchanged.
        If mCount <> 0 AndAlso Article.SerialNumbers > 0 Then
            Dim c = mCount
            mCount = 0
            SetCount(c, False)
        End If
        Validate()
        ' Description and SizeColor were assigned directly above, so they are announced here along
        ' with the article number and amounts.
        OnAmountChanged("ArticleNo")
        OnPropertyChange("Description")
        OnPropertyChange("SizeColor")
    End Sub

    ''' <summary>
    ''' Varens pris uten mva, eller den alternative prisen når ordren bruker den og den er satt.
    ''' </summary>
    Private Function ArticlePrice() As Decimal
        ' AlternativePrice2 is used only when the order asks for the alternative price and that
        ' price is not 0.
        If mOrder IsNot Nothing AndAlso mOrder.UseAlternativePrice AndAlso Article.AlternativePrice2 <> 0 Then Return Article.AlternativePrice2
        Return Article.NetPrice
    End Function

    ''' <summary>
    ''' Kunderabatten (CustomerDiscount) for ordrens kunde: en kontraktspris settes som linjens pris,
    ''' ellers blir rabatten linjens rabatt når WithDiscount er sann. Varer uten rabatt får ingen.
    ''' </summary>
    Private Sub ApplyCustomerDiscount(ByVal WithDiscount As Boolean)
        ' Nothing changes when there is no order, when the customer's ID is 0, or when the article
        ' is marked NoDiscount.
        If mOrder Is Nothing OrElse mOrder.Customer.ID = 0 OrElse Article.NoDiscount Then Return
        Dim cd = CustomerDiscount.Find(Article, mOrder.Customer)
        If cd Is Nothing Then Return
        If cd.PriceType = OLPriceType.Contract Then
            ' A contract discount is built into the price, so 200 with 15 % becomes 170 and the
            ' line's discount is left as it was.
            SetNetPrice(mNetPrice * (1 - cd.Discount / 100), OLPriceType.Contract)
        ElseIf WithDiscount Then
            SetDiscount(cd.Discount, OLDiscountType.Percent)
        End If
    End Sub

    ''' <summary>
    ''' Mva-satsen fra varens bokføringsgruppe: Vat2 når ordren har alternativ mva og gruppen har
    ''' en alternativ sats, ellers Vat1.
    ''' </summary>
    Friend Sub LoadVat()
        If mArticleID = 0 Then Return
        Dim pg = Article.PostingGroup
        ' Vat2 is chosen only when the order has AlternativeTax and the posting group's Vat2 has
        ' an ID above 0.
        Dim vat = If(mOrder IsNot Nothing AndAlso mOrder.AlternativeTax AndAlso pg.Vat2.ID > 0, pg.Vat2, pg.Vat1)
        If ChangeProperty(mVatPercentage, vat.Percentage) Then OnAmountChanged("VatPercentage")
    End Sub

    ''' <summary>
    ''' Henter prisen fra varen på nytt; med ResetDiscount fjernes rabatten (og kunderabatten legges
    ''' inn), med ReloadCost hentes kostprisen også.
    ''' </summary>
    Public Sub ReloadPrice(ByVal ResetDiscount As Boolean, ByVal ReloadCost As Boolean)
        If mArticleID = 0 Then Return
        ' The price is reset to the article price before the contract discount is applied, so a
        ' contract reduction is not applied twice.
        SetNetPrice(ArticlePrice(), OLPriceType.Article)
        LoadVat()
        ' Clearing comes before the customer discount so that it replaces the old value. With
        ' ResetDiscount False, the existing discount stays and only a contract price is applied.
        If ResetDiscount Then SetDiscount(0, OLDiscountType.Percent)
        ApplyCustomerDiscount(ResetDiscount)
        If ReloadCost Then CostPrice = Article.PurchasePrice
    End Sub

    ''' <summary>
    ''' Sann når linjene kan slås sammen: samme vare, størrelse/farge, pris, rabatt, selger og info.
    ''' </summary>
    Public Function EqualsOrderline(ByVal Other As OrderLine) As Boolean
        ' Lines compare unequal when either has loaded its SubOrderLines list, or when the article
        ' uses serial numbers. Info that is Nothing counts as equal to empty, and the location is
        ' compared as well.
        Return Other IsNot Nothing AndAlso mArticleID = Other.mArticleID AndAlso mSizeColorID = Other.mSizeColorID AndAlso
            mNetPrice = Other.mNetPrice AndAlso mDiscount = Other.mDiscount AndAlso mEmployeeID = Other.mEmployeeID AndAlso
            mLocationID = Other.mLocationID AndAlso If(mInfo, String.Empty) = If(Other.mInfo, String.Empty) AndAlso
            mSubOrderLines Is Nothing AndAlso Other.mSubOrderLines Is Nothing AndAlso Not Article.SerialNumbers > 0
    End Function

    ''' <summary>
    ''' En ny, ulagret linje med de samme verdiene (uten serienumre).
    ''' </summary>
    Public Function Clone() As OrderLine
        ' The copy goes on the same order and first receives the order's dimensions from the
        ' constructor, then the fields below overwrite them. ID, date, delivered count, parent,
        ' line type and lists are not copied, so the copy saves as a new top-level line.
        Dim c As New OrderLine(mOrder)
        c.mArticleID = mArticleID
        c.mArticle = mArticle
        c.mSizeColorID = mSizeColorID
        c.mDescription = mDescription
        c.mCount = mCount
        c.mNetPrice = mNetPrice
        c.mCost = mCost
        c.mDiscount = mDiscount
        c.mVatPercentage = mVatPercentage
        c.mPriceType = mPriceType
        c.mEmployeeID = mEmployeeID
        c.mDepartmentID = mDepartmentID
        c.mProjectID = mProjectID
        c.mAcObjectID = mAcObjectID
        c.mLocationID = mLocationID
        c.mInfo = mInfo
        c.mPLInfo = mPLInfo
        c.mGift = mGift
        c.mExternalRef = mExternalRef
        ' The copy is marked as changed, and Validate runs on the copied values.
        c.SetIsChanged(True)
        c.Validate()
        Return c
    End Function

#End Region

#Region "Lager"
    ''' <summary>
    ''' Disponibelt for varen (og størrelse/fargen) på alle lagre som teller: mottatt minus solgt
    ''' minus reservert på andre linjer.
    ''' </summary>
    <PCKAttribute(PropertyType.Native, "0.###", 60, "Disponibelt", True)>
    Public ReadOnly Property AvailiableStock As Decimal
        Get
            ' -1 tells GetAvailable to include every location.
            Return GetAvailable(-1)
        End Get
    End Property

    ''' <summary>
    ''' Som AvailiableStock, på linjens lager.
    ''' </summary>
    Public ReadOnly Property AvailiableStockCurrentLocation As Decimal
        Get
            Return GetAvailable(mLocationID)
        End Get
    End Property

    Public ReadOnly Property InStock As Boolean
        Get
            ' Compares against the stock across all locations, not just the line's own location.
            Return AvailiableStock >= mCount
        End Get
    End Property

    ' Lagerreglene (som i innkjøpsforslaget): mottatt er innkjøpslinjer av type 2; solgt er
    ' linjer av type 0 og 3 på kontant- og nettbutikkordre og fakturerte kredittordre; reservert er
    ' de samme linjetypene på parkerte ordre og ufakturerte kredittordre med en mal som påvirker
    ' disponibelt. Lagre merket ExemptAvailability teller ikke.
    Private Const SoldOrders As String = "(Orders.OrderType=1 or Orders.OrderType=3 or (Orders.OrderType=2 and Orders.InvoiceNo>0))"
    ''' <summary>
    ''' A parked order with no template, or a template whose AffectsAvailability is NULL, counts as
    ''' affecting availability, because isnull defaults to 1.
    ''' </summary>
    Private Const ReservedOrders As String = "(Orders.OrderType=0 or (Orders.OrderType=2 and isnull(Orders.InvoiceNo,0)=0 and isnull(OrderTemplates.AffectsAvailability,1)=1))"

    Private Function GetAvailable(ByVal LocationID As Integer) As Decimal
        ' Without an article the result is 0, and no query is run.
        If mArticleID = 0 Then Return 0
        ' lines is a shared prefix ending in "and ", which each order condition completes. It
        ' excludes this line by its ID so that its own count is not subtracted. @SizeColorID 0
        ' matches all size/colours, and @LocationID -1 matches all locations.
        Dim lines = "select isnull(sum(OrderLines.[Count]),0) from OrderLines inner join Orders on OrderLines.OrderID=Orders.OrderID left join OrderTemplates on Orders.OrderTemplateID=OrderTemplates.OrderTemplateID " &
            "left join Locations on OrderLines.LocationID=Locations.LocationID where OrderLines.ArticleID=@ArticleID and (@SizeColorID=0 or OrderLines.SizeColorID=@SizeColorID) " &
            "and (OrderLines.LineType=0 or OrderLines.LineType=3) and OrderLines.OrderLineID<>@OrderLineID and isnull(Locations.ExemptAvailability,0)=0 and (@LocationID=-1 or isnull(OrderLines.LocationID,0)=@LocationID) and "
        Using dbc As New SqlConnection(Database.CurrentDatabase)
            ' received − sold − reserved, so 10 received, 3 sold and 2 reserved on other lines
            ' give 5.
            Using cmd As New SqlCommand("select (select isnull(sum(PurchaseOrderLines.[Count]),0) from PurchaseOrderLines left join Locations on PurchaseOrderLines.LocationID=Locations.LocationID where PurchaseOrderLines.ArticleID=@ArticleID " &
                    "and (@SizeColorID=0 or PurchaseOrderLines.SizeColorID=@SizeColorID) and PurchaseOrderLines.LineType=2 and isnull(Locations.ExemptAvailability,0)=0 and (@LocationID=-1 or isnull(PurchaseOrderLines.LocationID,0)=@LocationID))" &
                    " - (" & lines & SoldOrders & ") - (" & lines & ReservedOrders & ")", dbc)
                cmd.Parameters.AddWithValue("ArticleID", mArticleID)
                cmd.Parameters.AddWithValue("SizeColorID", mSizeColorID)
                ' An unsaved line has mID 0, so no existing line is excluded.
                cmd.Parameters.AddWithValue("OrderLineID", mID)
                cmd.Parameters.AddWithValue("LocationID", LocationID)
                dbc.Open()
                Return CDec(cmd.ExecuteScalar)
            End Using
        End Using
    End Function
#End Region

#Region "Gyldighet"
    Private Sub Validate()
        Dim errors As New List(Of String)
        ' The rules are: an article is required, a size/colour is required when the article uses
        ' it, serial numbers are checked only once the list has been loaded, and the discount may
        ' not exceed 100.
        If mArticleID = 0 Then
            errors.Add("Linjen mangler vare")
        Else
            If mSizeColorID = 0 AndAlso Article.UseSizeColor Then errors.Add("Størrelse/farge mangler")
            If mSerialNumbers IsNot Nothing AndAlso Article.SerialNumbers > 0 AndAlso mSerialNumbers.Any(Function(sn) String.IsNullOrWhiteSpace(sn.SerialNumber)) Then errors.Add("Serienummer mangler")
        End If
        If mDiscount > 100 Then errors.Add("Rabatten kan ikke være over 100 %")
        ' Messages are joined with ", ". An empty string means the line is valid.
        mError = String.Join(", ", errors)
        SetIsValid(errors.Count = 0)
    End Sub
#End Region

#Region "Database"
    ''' <summary>
    ''' Table definition for OrderLines. It includes NetAmount, GrossAmount and VatBase, which
    ''' SelectColumns does not read. The amounts are written by SaveMe as rounded figures.
    ''' </summary>
    Friend Shared ReadOnly Property Columns As ColumnDef()
        Get
            Return New ColumnDef() {
                New ColumnDef("OrderLineID", "int", True, False, String.Empty),
                New ColumnDef("OrderID", "int", False, "Orders", "OrderID"),
                New ColumnDef("ParentOrderLineID", "int", False),
                New ColumnDef("ArticleID", "int", False),
                New ColumnDef("SizeColorID", "int", False),
                New ColumnDef("Description", "nvarchar(250)", False),
                New ColumnDef("Count", "decimal(18,4)", False, False, "0"),
                New ColumnDef("Price", "decimal(18,4)", False, False, "0"),
                New ColumnDef("Cost", "decimal(18,4)", False, False, "0"),
                New ColumnDef("Discount", "decimal(18,4)", False, False, "0"),
                New ColumnDef("NetAmount", "decimal(18,2)", False, False, "0"),
                New ColumnDef("GrossAmount", "decimal(18,2)", False, False, "0"),
                New ColumnDef("VatPercentage", "decimal(18,2)", False, False, "0"),
                New ColumnDef("VatBase", "int", False, False, "0"),
                New ColumnDef("LineType", "int", False, False, "0"),
                New ColumnDef("PriceType", "int", False, False, "0"),
                New ColumnDef("EmployeeID", "int", False),
                New ColumnDef("DepartmentID", "int", False),
                New ColumnDef("ProjectID", "int", False),
                New ColumnDef("AcObjectID", "int", False),
                New ColumnDef("LocationID", "int", False),
                New ColumnDef("OrderLineDate", "datetime", False),
                New ColumnDef("Delivered", "decimal(18,4)", False, False, "0"),
                New ColumnDef("Info", "nvarchar(max)", False),
                New ColumnDef("PLInfo", "nvarchar(max)", False),
                New ColumnDef("Gift", "bit", False, False, "0"),
                New ColumnDef("ExternalRef", "nvarchar(100)", False)}
        End Get
    End Property

    Protected Overrides Sub InitMe()
        mSqlId = "OrderLineID"
    End Sub

    Protected Overrides Sub ClearMe()
        ' After Me.New this is 0, because mOrder is not yet set.
        mOrderID = If(mOrder Is Nothing, 0, mOrder.ID)
        mParentLineID = 0
        mArticleID = 0
        mArticle = Nothing
        mSizeColorID = 0
        mSizeColor = Nothing
        mDescription = String.Empty
        mCount = 0
        mNetPrice = 0
        mCost = 0
        mDiscount = 0
        mVatPercentage = 0
        mLineType = LineTypeNormal
        mPriceType = OLPriceType.Article
        mEmployeeID = 0
        mDepartmentID = 0
        mProjectID = 0
        mAcObjectID = 0
        mLocationID = 0
        ' The cached dimension objects are cleared in place instead of being set to Nothing.
        For Each o As ObjectBase In {mEmployee, mDepartment, mProject, mAcObject, mLocation}
            If o IsNot Nothing Then o.Clear()
        Next
        ' Nothing here is Date.MinValue, which SaveMe treats as an unset date.
        mOrderLineDate = Nothing
        mDelivered = 0
        mInfo = String.Empty
        mPLInfo = String.Empty
        mGift = False
        mExternalRef = String.Empty
        mSubOrderLines = Nothing
        mSerialNumbers = Nothing
    End Sub

    Protected Overrides Sub DeleteMe()
        ResetSqlConnection()
        ' In one batch, serial numbers taken out by this line are released (OutID null, OutType
        ' 0), and then the line and its components are deleted.
        Using cmd As New SqlCommand("update SerialNumbers set OutID=null, OutType=0 where OutID=@OrderLineID and OutType=@OutType; delete from OrderLines where ParentOrderLineID=@OrderLineID or OrderLineID=@OrderLineID", SqlCon)
            cmd.Parameters.AddWithValue("OrderLineID", mID)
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
    ''' FetchMe reads these columns by position, from 0 (OrderLineID) to 23 (ExternalRef).
    ''' </summary>
    Private Const SelectColumns As String = "select OrderLineID, OrderID, ParentOrderLineID, ArticleID, SizeColorID, Description, [Count], Price, Cost, Discount, VatPercentage, LineType, PriceType, " &
        "EmployeeID, DepartmentID, ProjectID, AcObjectID, LocationID, OrderLineDate, Delivered, Info, PLInfo, Gift, ExternalRef from OrderLines"

    ''' <summary>
    ''' Henter linjene til en ordre (ikke underlinjene).
    ''' </summary>
    Private Function FillChild(ByRef SqlReader As SqlDataReader, ByVal Parent As IObjectBase) As Boolean Implements IChild.fill
        mOrder = DirectCast(Parent, Order)
        If SqlReader Is Nothing Then
            ResetSqlConnection()
            SqlCon.Open()
            ' Only top-level lines are loaded. Components are loaded through SubOrderLines.
            Dim cmd As New SqlCommand(SelectColumns & " where OrderID=@OrderID and ParentOrderLineID is null order by OrderLineID", SqlCon)
            cmd.Parameters.AddWithValue("OrderID", Parent.ID)
            SqlReader = cmd.ExecuteReader(CommandBehavior.CloseConnection)
        End If
        Return FetchMe(SqlReader, String.Empty, False)
    End Function

    Protected Overrides Function FetchMe(ByRef SqlReader As SqlDataReader, ByVal filter As String, ByVal closeReader As Boolean) As Boolean
        If SqlReader Is Nothing Then
            ResetSqlConnection()
            SqlCon.Open()
            Dim cmd As New SqlCommand(Global.PCKBO.Order.SelectSql(SelectColumns, filter, "OrderLineID"), SqlCon)
            SqlReader = cmd.ExecuteReader(CommandBehavior.CloseConnection)
        End If
        Dim found = SqlReader.Read()
        If found Then
            Dim oldID = mID
            mID = SqlReader.GetInt32(0)
            mOrderID = IsNull(SqlReader(1), 0)
            ' An order object from FillChild is kept only while its ID matches the row.
            If mOrder IsNot Nothing AndAlso mOrder.ID <> mOrderID Then mOrder = Nothing
            mParentLineID = IsNull(SqlReader(2), 0)
            mArticleID = IsNull(SqlReader(3), 0)
            mArticle = Nothing
            mSizeColorID = IsNull(SqlReader(4), 0)
            mSizeColor = Nothing
            mDescription = IsNull(SqlReader(5), String.Empty)
            ' The 0D fallbacks keep the decimal type when the column is NULL.
            mCount = IsNull(SqlReader(6), 0D)
            mNetPrice = IsNull(SqlReader(7), 0D)
            mCost = IsNull(SqlReader(8), 0D)
            mDiscount = IsNull(SqlReader(9), 0D)
            mVatPercentage = IsNull(SqlReader(10), 0D)
            mLineType = IsNull(SqlReader(11), 0)
            mPriceType = CType(IsNull(SqlReader(12), 0), OLPriceType)
            mEmployeeID = IsNull(SqlReader(13), 0)
            mDepartmentID = IsNull(SqlReader(14), 0)
            mProjectID = IsNull(SqlReader(15), 0)
            mAcObjectID = IsNull(SqlReader(16), 0)
            mLocationID = IsNull(SqlReader(17), 0)
            mOrderLineDate = IsNull(SqlReader(18), Nothing)
            mDelivered = IsNull(SqlReader(19), 0D)
            mInfo = IsNull(SqlReader(20), String.Empty)
            mPLInfo = IsNull(SqlReader(21), String.Empty)
            mGift = IsNull(SqlReader(22), False)
            mExternalRef = IsNull(SqlReader(23), String.Empty)
            ' The cached dimension objects are passed to Order.Follow together with the freshly
            ' read IDs.
            Global.PCKBO.Order.Follow(mEmployee, mEmployeeID)
            Global.PCKBO.Order.Follow(mDepartment, mDepartmentID)
            Global.PCKBO.Order.Follow(mProject, mProjectID)
            Global.PCKBO.Order.Follow(mAcObject, mAcObjectID)
            Global.PCKBO.Order.Follow(mLocation, mLocationID)
            ' The lists are dropped so that the next access reloads them for this row's ID.
            mSubOrderLines = Nothing
            mSerialNumbers = Nothing
            SetObjectState(IObjectBase.ObjectStateEnum.Unchanged)
            SetIsChanged(False)
            ' Validate runs after loading, so Error and the valid flag reflect the stored row.
            Validate()
            If oldID <> mID Then OnIdChanged()
            OnPropertyChange(String.Empty)
        End If
        If closeReader OrElse Not found Then SqlReader.Close()
        Return found
    End Function

    ''' <summary>
    ''' Lagrer linjen på ordren (en ny linje dateres), så underlinjene og serienumrene: et solgt
    ''' serienummer tas ut av lageret (OutID/OutType), og et som ikke finnes fra før opprettes.
    ''' </summary>
    Protected Overrides Sub SaveMe()
        If mOrder IsNot Nothing Then mOrderID = mOrder.ID
        ' A line gets its date on its first save, if none is set.
        If mOrderLineDate = Nothing Then mOrderLineDate = Now
        ResetSqlConnection()
        Using cmd As SqlCommand = SqlCon.CreateCommand
            If mID = 0 Then
                cmd.CommandText = "insert into OrderLines (OrderID, ParentOrderLineID, ArticleID, SizeColorID, Description, [Count], Price, Cost, Discount, NetAmount, GrossAmount, VatPercentage, LineType, PriceType, " &
                    "EmployeeID, DepartmentID, ProjectID, AcObjectID, LocationID, OrderLineDate, Delivered, Info, PLInfo, Gift, ExternalRef) values (@OrderID, @ParentOrderLineID, @ArticleID, @SizeColorID, @Description, @Count, @Price, @Cost, @Discount, @NetAmount, @GrossAmount, @VatPercentage, @LineType, @PriceType, " &
                    "@EmployeeID, @DepartmentID, @ProjectID, @AcObjectID, @LocationID, @OrderLineDate, @Delivered, @Info, @PLInfo, @Gift, @ExternalRef); select cast(scope_identity() as int)"
            Else
                cmd.CommandText = "update OrderLines set OrderID=@OrderID, ParentOrderLineID=@ParentOrderLineID, ArticleID=@ArticleID, SizeColorID=@SizeColorID, Description=@Description, [Count]=@Count, Price=@Price, Cost=@Cost, Discount=@Discount, " &
                    "NetAmount=@NetAmount, GrossAmount=@GrossAmount, VatPercentage=@VatPercentage, LineType=@LineType, PriceType=@PriceType, EmployeeID=@EmployeeID, DepartmentID=@DepartmentID, ProjectID=@ProjectID, AcObjectID=@AcObjectID, " &
                    "LocationID=@LocationID, OrderLineDate=@OrderLineDate, Delivered=@Delivered, Info=@Info, PLInfo=@PLInfo, Gift=@Gift, ExternalRef=@ExternalRef where OrderLineID=@OrderLineID; select @OrderLineID"
            End If
            With cmd.Parameters
                .AddWithValue("OrderLineID", mID)
                .AddWithValue("OrderID", mOrderID)
                .AddWithValue("ParentOrderLineID", Global.PCKBO.Order.IdOrNull(mParentLineID))
                .AddWithValue("ArticleID", Global.PCKBO.Order.IdOrNull(mArticleID))
                .AddWithValue("SizeColorID", Global.PCKBO.Order.IdOrNull(mSizeColorID))
                .AddWithValue("Description", If(mDescription, String.Empty))
                .AddWithValue("Count", mCount)
                .AddWithValue("Price", mNetPrice)
                .AddWithValue("Cost", mCost)
                .AddWithValue("Discount", mDiscount)
                ' The amounts are stored already rounded to 2 decimals, as the properties compute
                ' them.
                .AddWithValue("NetAmount", NetAmount)
                .AddWithValue("GrossAmount", GrossAmount)
                .AddWithValue("VatPercentage", mVatPercentage)
                ' A line with a parent is saved as a component (3). Otherwise mLineType is written
                ' as Normal or Package.
                .AddWithValue("LineType", If(mParentLineID > 0, LineTypeComponent, mLineType))
                .AddWithValue("PriceType", CInt(mPriceType))
                .AddWithValue("EmployeeID", Global.PCKBO.Order.IdOrNull(mEmployeeID))
                .AddWithValue("DepartmentID", Global.PCKBO.Order.IdOrNull(mDepartmentID))
                .AddWithValue("ProjectID", Global.PCKBO.Order.IdOrNull(mProjectID))
                .AddWithValue("AcObjectID", Global.PCKBO.Order.IdOrNull(mAcObjectID))
                .AddWithValue("LocationID", Global.PCKBO.Order.IdOrNull(mLocationID))
                .AddWithValue("OrderLineDate", mOrderLineDate)
                .AddWithValue("Delivered", mDelivered)
                .AddWithValue("Info", If(mInfo, String.Empty))
                .AddWithValue("PLInfo", If(mPLInfo, String.Empty))
                .AddWithValue("Gift", mGift)
                .AddWithValue("ExternalRef", If(mExternalRef, String.Empty))
            End With
            SqlCon.Open()
            Try
                Dim oldID = mID
                mID = CInt(cmd.ExecuteScalar)
                If oldID <> mID Then OnIdChanged()
            Finally
                SqlCon.Close()
            End Try
        End Using
        ' Components are saved after this line so they can receive its ID as their parent. Each is
        ' marked Added or Modified before the list's AcceptChanges call.
        If mSubOrderLines IsNot Nothing Then
            For Each part In mSubOrderLines
                part.mOrder = mOrder
                part.mParentLineID = mID
                part.SetIsChanged(True)
                part.SetObjectState(If(part.mID = 0, IObjectBase.ObjectStateEnum.Added, IObjectBase.ObjectStateEnum.Modified))
            Next
            mSubOrderLines.AcceptChanges()
        End If
        ' Serial numbers are saved after the line, because TakeOut and TakeIn need its ID.
        If mSerialNumbers IsNot Nothing Then SaveSerialNumbers()
    End Sub

    ''' <summary>
    ''' Tar serienumrene ut av lageret med linjen (eller inn igjen når antallet er negativt, retur).
    ''' Et serienummer som ikke finnes fra før (f.eks. et nytt gavekort), opprettes.
    ''' </summary>
    Private Sub SaveSerialNumbers()
        For Each sn In mSerialNumbers.ToList
            ' Skips entries that already have a database ID and entries left blank.
            If sn.ID > 0 OrElse String.IsNullOrWhiteSpace(sn.SerialNumber) Then Continue For
            ' A sale (count above 0) looks for the number in stock, and a return looks for one
            ' already taken out.
            Dim known = FindSerialNumber(sn.SerialNumber, mCount > 0)
            If known Is Nothing Then
                known = sn
                ' An unknown number becomes a new serial number for this line's article.
                known.Article.ID = mArticleID
            End If
            If mCount > 0 Then
                known.TakeOut(SerialNumberOutType.OrderLine, mID)
            Else
                known.TakeIn(SerialNumberInType.OrderLine, mID)
            End If
            known.Save()
        Next
        ' The list is dropped so the next access reloads it with the saved IDs.
        mSerialNumbers = Nothing
    End Sub

    ''' <summary>
    ''' Serienummeret for varen som er på lager (InStock) eller solgt.
    ''' </summary>
    Private Function FindSerialNumber(ByVal Text As String, ByVal InStock As Boolean) As SerialNumber
        Using dbc As New SqlConnection(Database.CurrentDatabase)
            ' min picks the lowest ID when the same number exists more than once, and isnull
            ' counts a NULL OutID as in stock.
            Using cmd As New SqlCommand("select min(SerialNumberID) from SerialNumbers where ArticleID=@ArticleID and SerialNumber=@SerialNumber and isnull(OutID,0)" & If(InStock, "=0", "<>0"), dbc)
                cmd.Parameters.AddWithValue("ArticleID", mArticleID)
                cmd.Parameters.AddWithValue("SerialNumber", Text.Trim)
                dbc.Open()
                Dim id = cmd.ExecuteScalar
                ' min over no rows returns NULL, so DBNull means no match.
                If id Is Nothing OrElse IsDBNull(id) Then Return Nothing
                Return New SerialNumber(CInt(id))
            End Using
        End Using
    End Function
#End Region

    Public Overrides Function ToString() As String
        ' Returns the line's description, which may be Nothing if it was set that way.
        Return mDescription
    End Function
End Class
