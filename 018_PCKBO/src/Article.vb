Imports System.Data.SqlClient
Imports PELLANOR

''' <summary>
''' En vare (tabellen Articles): priser, bokføringsgruppe, grupper og registre, farger/størrelser,
''' strekkoder og lagertall. Å sette varenummeret henter varen med det nummeret når den finnes.
''' </summary>
<PCKClass("ArticleNo,Name,SalesPrice,Stock", "ArticleNo", "Vare", "Varer")>
Public Class Article
    Inherits ObjectBase
    Implements IActivePassive(Of ArticleStatusEnum), IDisposable

    ''' <summary>
    ''' Om varen har serienummer (Articles.SerialNumbers).
    ''' </summary>
    Public Enum SerialNumbersEnum
        ''' <summary>
        ''' These numbers are what the int column SerialNumbers holds; the property converts with
        ''' CInt and CType.
        ''' </summary>
        NoSerialNumbers = 0
        UseSerialNumbers = 1
    End Enum

    ''' <summary>
    ''' Lagertallene GetStockFigure regner ut.
    ''' </summary>
    Friend Enum StockFigure
        ''' <summary>Saldo: mottatt minus solgt/levert.</summary>
        Stock
        ''' <summary>Disponibelt: saldo minus reservert, utenom lagersteder unntatt disponibelt.</summary>
        Available
        ''' <summary>Reservert på ordrer som ikke er levert.</summary>
        OrderCount
        ''' <summary>Bestilt fra leverandør og ikke mottatt.</summary>
        PurchaseOrderCount
    End Enum

    ''' <summary>
    ''' Kolonnene som lagres slik de er: navn, SQL-type og verdien når feltet er tomt.
    ''' </summary>
    Private Shared ReadOnly Fields As (Name As String, SqlType As String, Empty As Object)() = {
            ("ArticleNo", "nvarchar(50)", String.Empty),
            ("Status", "int", 0),
            ("SerialNumbers", "int", 0),
            ("NetPrice", "decimal(18,4)", 0D),
            ("AlternativePrice2", "decimal(18,4)", 0D),
            ("Name", "nvarchar(200)", String.Empty),
            ("Name2", "nvarchar(200)", String.Empty),
            ("Description", "nvarchar(max)", String.Empty),
            ("Info1", "nvarchar(max)", String.Empty),
            ("Info2", "nvarchar(max)", String.Empty),
            ("Info3", "nvarchar(max)", String.Empty),
            ("NobbNo", "nvarchar(50)", String.Empty),
            ("SupplierArticleNo", "nvarchar(50)", String.Empty),
            ("ProducerArticleNo", "nvarchar(50)", String.Empty),
            ("ExternalLink", "nvarchar(500)", String.Empty),
            ("PriceUnit", "nvarchar(50)", String.Empty),
            ("StandardLocation", "nvarchar(50)", String.Empty),
            ("PickingListPrinterType", "int", 0),
            ("LimitOfferPrice", "int", 0),
            ("PurchaseLeadTime", "int", 0),
            ("ShipmentType", "int", 0),
            ("WebPurchaseType", "int", 0),
            ("LoyaltyProgramId", "int", 0),
            ("LoyaltyCardType", "int", 0),
            ("VatBase", "int", 0),
            ("StockControl", "bit", False),
            ("UseSizeColor", "bit", False),
            ("CountFromScale", "bit", False),
            ("DoNotAskForPrice", "bit", False),
            ("ExcludeTurnover", "bit", False),
            ("VisibleOnWeb", "bit", False),
            ("ShowOrderLineInfo", "bit", False),
            ("AutoAlternatives", "bit", False),
            ("AskCostPrice", "bit", False),
            ("SellAsComponents", "bit", False),
            ("NoDiscount", "bit", False),
            ("PrintLabels", "bit", False),
            ("HideOnInvoice", "bit", False),
            ("UpdateOutPrice", "bit", False),
            ("SplitComponent", "bit", False),
            ("DescriptionToInfo", "bit", False),
            ("Recommended", "bit", False),
            ("HideWebIfEmpty", "bit", False),
            ("NonStockItem", "bit", False),
            ("UsePrognosis", "bit", False),
            ("PurchasePrice", "decimal(18,4)", 0D),
            ("AveragePurchasePrice", "decimal(18,4)", 0D),
            ("ListPurchasePrice", "decimal(18,4)", 0D),
            ("CurrencyPurchasePrice", "decimal(18,4)", 0D),
            ("Freight", "decimal(18,4)", 0D),
            ("FreightPercentage", "decimal(18,4)", 0D),
            ("DutyPercentage", "decimal(18,4)", 0D),
            ("Coverage", "decimal(18,4)", 0D),
            ("CoverageWarning", "decimal(18,4)", 0D),
            ("SuggestedPrice", "decimal(18,4)", 0D),
            ("AlternativePrice", "decimal(18,4)", 0D),
            ("OfferPrice", "decimal(18,4)", 0D),
            ("WebShopPrice", "decimal(18,4)", 0D),
            ("ExtraArticlePrice", "decimal(18,4)", 0D),
            ("PriceUnitAmount", "decimal(18,4)", 0D),
            ("PurchaseCount", "decimal(18,4)", 0D),
            ("PackingCount", "decimal(18,4)", 0D),
            ("MinimumStock", "decimal(18,4)", 0D),
            ("MaximumStock", "decimal(18,4)", 0D),
            ("WebStockLimit", "decimal(18,4)", 0D),
            ("Factor", "decimal(18,4)", 0D),
            ("Weight", "decimal(18,4)", 0D),
            ("TareWeight", "decimal(18,4)", 0D),
            ("Volume", "decimal(18,4)", 0D),
            ("Length", "decimal(18,4)", 0D),
            ("Width", "decimal(18,4)", 0D),
            ("Height", "decimal(18,4)", 0D),
            ("ShipmentAmount", "decimal(18,4)", 0D),
            ("StartOfferPrice", "datetime", Date.MinValue),
            ("StopOfferPrice", "datetime", Date.MinValue)
}

    ''' <summary>
    ''' Koblingene til andre registre (ID-kolonner).
    ''' </summary>
    Private Shared ReadOnly ObjectColumns As String() = {"PostingGroupID", "MainGroupID", "ArticleGroup2ID", "ArticleGroup3ID", "SupplierID", "UnitID", "CurrencyID", "ManufacturerID", "ProductLineID", "DepartmentID", "ProjectID", "AcObjectID", "ArticleCategory1ID", "ArticleCategory2ID", "ArticleCategory3ID", "ArticleCategory4ID", "ArticleCategory5ID", "ArticleCategory6ID", "ArticleCategory7ID", "ArticleCategory8ID", "ArticleCategory9ID", "ArticleCategory10ID", "ArticleCategory11ID", "ArticleCategory12ID", "ArticleCategory13ID", "WebArticleGroup1ID", "WebArticleGroup2ID", "WebArticleGroup3ID", "ExtraArticleID", "ReplacementArticleID"}

    ''' <summary>
    ''' mValues holds every column named in Fields and ObjectColumns, with keys matched regardless
    ''' of case. ResetValues fills every key. GetValue and SetValue index it directly, so a column
    ''' missing from both arrays cannot be read or written.
    ''' </summary>
    Private ReadOnly mValues As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
    ''' <summary>
    ''' Linked objects built by GetObject, one per ID column. They are kept for the article's
    ''' lifetime: ClearMe clears them in place and FetchMe only resets their IDs, so anything bound
    ''' to them stays attached.
    ''' </summary>
    Private ReadOnly mObjects As New Dictionary(Of String, ObjectBase)(StringComparer.OrdinalIgnoreCase)
    ''' <summary>
    ''' mImageLoaded records that the lazy load has run, and mImageChanged tells SaveMe to write the
    ''' Picture column.
    ''' </summary>
    Private mImage As Image
    Private mImageLoaded As Boolean
    Private mImageChanged As Boolean
    ''' <summary>
    ''' Each list stays Nothing until its property is first read. ClearMe and FetchMe set them back
    ''' to Nothing, so they are rebuilt for whichever article is current.
    ''' </summary>
    Private mSizeColors As SmartList(Of SizeColor)
    Private mEanNos As SmartList(Of EanNo)
    Private mAlternatives As SmartList(Of ArticleAlternative)
    Private mImages As SmartList(Of ArticleImage)
    Private mComponents As SmartList(Of Component)
    Private mArticleAdditions As SmartList(Of ArticleAddition)
    ''' <summary>
    ''' Cached last receipt line, built on first read and dropped by ClearMe and FetchMe like the
    ''' lists.
    ''' </summary>
    Private mLastPurchaseOrderLine As PurchaseOrderLine

    ''' <summary>
    ''' ResetValues must fill mValues before any getter runs, because GetValue uses the dictionary
    ''' indexer, which throws KeyNotFoundException for a missing key. A new article starts invalid
    ''' because both number and name are empty.
    ''' </summary>
    Public Sub New()
        Init()
        ResetValues()
        SetIsValid(False)
    End Sub

    Public Sub New(ByVal ID As Integer)
        Me.New()
        Me.ID = ID
    End Sub

    ''' <summary>
    ''' Henter varen med dette varenummeret (ID blir 0 når den ikke finnes).
    ''' </summary>
    Public Sub New(ByVal ArticleNo As String)
        ' This goes through the ArticleNo setter. An existing number loads that article, an
        ' unknown number is set on this new, unsaved article, and "+" picks the next free number.
        Me.New()
        Me.ArticleNo = ArticleNo
    End Sub

#Region "Verdier"
    ''' <summary>
    ''' Each empty value keeps its column's CLR type (String, Integer, Decimal, Boolean, Date), and
    ''' ID columns start as Integer 0, which SaveMe writes as NULL. The types matter because
    ''' SetValue compares with Object.Equals, and boxed values of different types never compare
    ''' equal.
    ''' </summary>
    Private Sub ResetValues()
        For Each f In Fields
            mValues(f.Name) = f.Empty
        Next
        For Each c In ObjectColumns
            mValues(c) = 0
        Next
    End Sub

    ''' <summary>
    ''' CType works on the boxed value, whose type comes from Fields, from an ID column's Integer 0,
    ''' or from the reader in FetchMe.
    ''' </summary>
    Private Function GetValue(Of T)(ByVal Column As String) As T
        Return CType(mValues(Column), T)
    End Function

    ''' <summary>
    ''' Setter en verdi og melder endringen når den er ny.
    ''' </summary>
    Private Sub SetValue(ByVal Column As String, ByVal Value As Object, Optional ByVal PropertyName As String = Nothing)
        ' An equal value returns at once, so setting a property to what it already holds raises no
        ' event and leaves the article unchanged.
        If Object.Equals(mValues(Column), Value) Then Return
        mValues(Column) = Value
        SetObjectState(IObjectBase.ObjectStateEnum.Modified)
        SetIsChanged(True)
        ' PropertyName lets an ID change that comes from a linked object be reported under the
        ' object's property name, for example "PostingGroup" instead of "PostingGroupID".
        OnPropertyChange(If(PropertyName, Column))
        ' These are the values derived from the changed column. Number and name decide validity
        ' and Error. NetPrice, PostingGroupID and PriceUnitAmount feed SalesPrice and
        ' PriceUnitPrice, and AlternativePrice2 feeds its VAT-inclusive figure.
        Select Case Column
            Case "ArticleNo", "Name"
                SetIsValid([Error] = String.Empty)
                OnPropertyChange("Error")
            Case "NetPrice", "PostingGroupID", "PriceUnitAmount"
                OnPropertyChange("SalesPrice")
                OnPropertyChange("PriceUnitPrice")
            Case "AlternativePrice2"
                OnPropertyChange("AlternativePrice2WithVat")
        End Select
    End Sub

    ''' <summary>
    ''' Objektet for en ID-kolonne (hentes første gang det brukes). Settes objektets ID, følger
    ''' kolonnen med.
    ''' </summary>
    Private Function GetObject(Of T As {ObjectBase, New})(ByVal Column As String, ByVal PropertyName As String) As T
        ' The object is created only on first use, with the column's current ID and DenyCreate
        ' set; for a linked Article, that makes the ArticleNo setter clear it on an unknown number
        ' instead of keeping the number. The IdChanged handler writes a new ID back into the
        ' column through SetValue, which marks this article modified. Each lambda captures its own
        ' Column and PropertyName.
        Dim o As ObjectBase = Nothing
        If Not mObjects.TryGetValue(Column, o) Then
            Dim n As New T
            n.ID = GetValue(Of Integer)(Column)
            n.SetDenyCreate(True)
            AddHandler n.IdChanged, Sub(sender, e) SetValue(Column, DirectCast(sender, ObjectBase).ID, PropertyName)
            mObjects(Column) = n
            o = n
        End If
        Return DirectCast(o, T)
    End Function
#End Region

#Region "Propertys"
    ''' <summary>
    ''' Varenummeret. Finnes en annen vare med nummeret, hentes den; ellers får denne (nye) varen
    ''' nummeret. For en kobling (DenyCreate) blir varen tom når nummeret ikke finnes.
    ''' </summary>
    <PCKAttribute(PropertyType.Search, "", 80, "Varenr")>
    Public Property ArticleNo As String
        Get
            Return GetValue(Of String)("ArticleNo")
        End Get
        Set(value As String)
            ' Nothing becomes "" and the value is trimmed, so " 100 " and "100" are the same
            ' number and setting either again does nothing.
            value = If(value, String.Empty).Trim
            If value = ArticleNo Then Return
            ' "+" gir en ny vare med neste ledige varenummer.
            If value = "+" Then value = NextFreeArticleNo()
            ' If the number exists, FetchArticleNo loads that article over this object (ID,
            ' values, lists, image) and the setter stops. For example, typing "100" when article
            ' 100 exists turns this object into article 100. An empty number skips the lookup.
            If value <> String.Empty AndAlso FetchArticleNo(value) Then Return
            ' If the number is not found, a stored article (mID > 0) or a linked one (DenyCreate)
            ' is cleared first. Only a non-linked article then takes the number, so a linked
            ' article ends up empty. Renaming a stored article in place is done by
            ' SetNewArticleNo.
            If mID > 0 OrElse DenyCreate Then Clear()
            If Not DenyCreate Then SetValue("ArticleNo", value)
        End Set
    End Property

    ''' <summary>
    ''' Neste ledige varenummer: ett over det høyeste numeriske.
    ''' </summary>
    Private Shared Function NextFreeArticleNo() As String
        ' Every ArticleNo is read on a separate connection, and NULLs and numbers that do not
        ' parse as Long are skipped. For example, "100", "A7" and "250" give "251", and a table
        ' with no numeric number gives "1".
        Dim max As Long = 0
        Using dbc As New SqlConnection(Database.CurrentDatabase)
            Using cmd As New SqlCommand("select ArticleNo from Articles", dbc)
                dbc.Open()
                Using r = cmd.ExecuteReader
                    While r.Read
                        Dim n As Long
                        If Not r.IsDBNull(0) AndAlso Long.TryParse(r.GetString(0), n) Then max = Math.Max(max, n)
                    End While
                End Using
            End Using
        End Using
        Return CStr(max + 1)
    End Function

    ''' <summary>
    ''' Gir varen et nytt varenummer. Usann når en annen vare har nummeret.
    ''' </summary>
    Public Function SetNewArticleNo(ByVal ArticleNo As String) As Boolean
        ' Only other articles (ArticleID <> mID) are checked for the trimmed number; any match
        ' returns False and leaves the number as it was. Unlike the ArticleNo setter, this never
        ' loads another article or clears this one. A new article has mID 0, so it is checked
        ' against all stored articles.
        ArticleNo = If(ArticleNo, String.Empty).Trim
        Using dbc As New SqlConnection(Database.CurrentDatabase)
            Using cmd As New SqlCommand("select count(*) from Articles where ArticleNo=@ArticleNo and ArticleID<>@ArticleID", dbc)
                cmd.Parameters.AddWithValue("ArticleNo", ArticleNo)
                cmd.Parameters.AddWithValue("ArticleID", mID)
                dbc.Open()
                If CInt(cmd.ExecuteScalar) > 0 Then Return False
            End Using
        End Using
        ' This only changes the value in memory and marks the article changed; the number reaches
        ' the database on the next save.
        SetValue("ArticleNo", ArticleNo)
        Return True
    End Function

    <PCKAttribute(PropertyType.Native, "", 70, "Status")>
    Public Property Status As ArticleStatusEnum
        Get
            Return CType(GetValue(Of Integer)("Status"), ArticleStatusEnum)
        End Get
        Set(value As ArticleStatusEnum)
            ' The enum is stored as Integer, which is what the reader returns for the int column,
            ' so SetValue's Object.Equals comparison sees equal values as equal after a fetch.
            SetValue("Status", CInt(value))
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "", 70, "Serienummer")>
    Public Property SerialNumbers As SerialNumbersEnum
        Get
            Return CType(GetValue(Of Integer)("SerialNumbers"), SerialNumbersEnum)
        End Get
        Set(value As SerialNumbersEnum)
            SetValue("SerialNumbers", CInt(value))
        End Set
    End Property

    ''' <summary>
    ''' Utsalgspris uten mva.
    ''' </summary>
    <PCKAttribute(PropertyType.Native, "n2", 80, "Nettopris")>
    Public Property NetPrice As Decimal
        Get
            Return GetValue(Of Decimal)("NetPrice")
        End Get
        Set(value As Decimal)
            SetValue("NetPrice", value)
        End Set
    End Property

    ''' <summary>
    ''' Utsalgspris med mva etter bokføringsgruppens sats (Vat1); settes den, regnes nettoprisen ut.
    ''' </summary>
    <PCKAttribute(PropertyType.Native, "n2", 80, "Utsalgspris")>
    Public Property SalesPrice As Decimal
        Get
            ' Only NetPrice is stored, and this figure is worked out from it. For example,
            ' NetPrice 100 with a Vat1 of 25 gives 125, and setting 125 gives back 100 (125 /
            ' 1.25). Choosing another posting group changes SalesPrice without changing NetPrice.
            Return NetPrice * (1 + PostingGroup.Vat1.Percentage / 100)
        End Get
        Set(value As Decimal)
            NetPrice = value / (1 + PostingGroup.Vat1.Percentage / 100)
        End Set
    End Property

    ''' <summary>
    ''' Alternativ pris uten mva (med alternativ sats, Vat2).
    ''' </summary>
    <PCKAttribute(PropertyType.Native, "n2", 80, "Alternativ pris")>
    Public Property AlternativePrice2 As Decimal
        Get
            Return GetValue(Of Decimal)("AlternativePrice2")
        End Get
        Set(value As Decimal)
            SetValue("AlternativePrice2", value)
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "n2", 80, "Alternativ pris ink. mva", True)>
    Public ReadOnly Property AlternativePrice2WithVat As Decimal
        Get
            ' This uses the posting group's second rate. For example, 80 at 15 percent gives 92.
            Return AlternativePrice2 * (1 + PostingGroup.Vat2.Percentage / 100)
        End Get
    End Property

    ''' <summary>
    ''' Utsalgspris pr. prisenhet (f.eks. pr. kg): utsalgsprisen delt på mengden i en enhet.
    ''' </summary>
    <PCKAttribute(PropertyType.Native, "n2", 80, "Pris pr. enhet", True)>
    Public ReadOnly Property PriceUnitPrice As Decimal
        Get
            ' A zero amount returns 0 instead of dividing by zero. For example, SalesPrice 125
            ' with PriceUnitAmount 2.5 gives 50 per unit.
            If PriceUnitAmount = 0 Then Return 0
            Return SalesPrice / PriceUnitAmount
        End Get
    End Property

    ''' <summary>
    ''' Innprisen nå: valutainnprisen regnet om med valutaens kurs når varen kjøpes i valuta,
    ''' ellers innprisen.
    ''' </summary>
    <PCKAttribute(PropertyType.Native, "n2", 80, "Innpris nå", True)>
    Public ReadOnly Property CurrentPurchasePrice As Decimal
        Get
            ' PurchasePrice is used when there is no currency price, no currency, or an
            ' ExchangeUnit of zero; the last check avoids dividing by zero. Otherwise the price is
            ' converted: 10 × 1050 / 100 = 105.
            If CurrencyPurchasePrice = 0 OrElse Currency.ID = 0 OrElse Currency.ExchangeUnit = 0 Then Return PurchasePrice
            Return CurrencyPurchasePrice * Currency.ExchangeRate / Currency.ExchangeUnit
        End Get
    End Property

    <PCKAttribute(PropertyType.PCKObject, "", 100, "Bokføringsgruppe")>
    Public ReadOnly Property PostingGroup As PostingGroup
        Get
            ' Choosing another group changes this object's ID. Its IdChanged handler sets
            ' PostingGroupID through SetValue, which also announces SalesPrice and PriceUnitPrice.
            Return GetObject(Of PostingGroup)("PostingGroupID", "PostingGroup")
        End Get
    End Property

    ''' <summary>
    ''' Varebildet (Articles.Picture), hentet første gang det brukes.
    ''' </summary>
    <PCKAttribute(PropertyType.Native, "", 100, "Bilde")>
    Public Property Image As Image
        Get
            ' mImageLoaded is set before the query. A new article (mID 0) or a NULL Picture
            ' therefore leaves mImage Nothing, and the database is not asked again until ClearMe,
            ' FetchMe or Dispose resets the flag.
            If Not mImageLoaded Then
                mImageLoaded = True
                If mID > 0 Then
                    Using dbc As New SqlConnection(Database.CurrentDatabase)
                        Using cmd As New SqlCommand("select Picture from Articles where ArticleID=@ArticleID", dbc)
                            cmd.Parameters.AddWithValue("ArticleID", mID)
                            dbc.Open()
                            Dim Picture = cmd.ExecuteScalar
                            ' The MemoryStream is not disposed, because an Image created by
                            ' Image.FromStream needs its stream for as long as the image exists.
                            If Picture IsNot Nothing AndAlso Not IsDBNull(Picture) Then mImage = Drawing.Image.FromStream(New IO.MemoryStream(DirectCast(Picture, Byte())))
                        End Using
                    End Using
                End If
            End If
            Return mImage
        End Get
        Set(value As Image)
            ' There is no comparison with the old image. Any assignment, including Nothing, marks
            ' the article changed and makes SaveMe write Picture (NULL for Nothing). Setting
            ' mImageLoaded stops the getter from replacing the new image with the stored one.
            mImage = value
            mImageLoaded = True
            mImageChanged = True
            SetObjectState(IObjectBase.ObjectStateEnum.Modified)
            SetIsChanged(True)
            OnPropertyChange("Image")
        End Set
    End Property

    <PCKAttribute(PropertyType.List, "", 100, "Farger/størrelser")>
    Public ReadOnly Property SizeColors As SmartList(Of SizeColor)
        Get
            ' The list is created on first read, and the second argument is True only for a stored
            ' article. The IsChangedChanged handler lets a change inside the list mark the article
            ' itself changed. The other lists below follow the same pattern.
            If mSizeColors Is Nothing Then
                mSizeColors = New SmartList(Of SizeColor)(Me, mID > 0)
                AddHandler mSizeColors.IsChangedChanged, AddressOf ListIsChangedChanged
            End If
            Return mSizeColors
        End Get
    End Property

    ''' <summary>
    ''' Strekkodene på selve varen (ikke dem på fargene/størrelsene).
    ''' </summary>
    <PCKAttribute(PropertyType.List, "", 100, "Strekkoder")>
    Public ReadOnly Property EanNos As SmartList(Of EanNo)
        Get
            If mEanNos Is Nothing Then
                mEanNos = New SmartList(Of EanNo)(Me, mID > 0)
                AddHandler mEanNos.IsChangedChanged, AddressOf ListIsChangedChanged
            End If
            Return mEanNos
        End Get
    End Property

    ''' <summary>
    ''' Alternativene som kan velges når varen selges (i tillegg til varegruppens).
    ''' </summary>
    <PCKAttribute(PropertyType.List, "", 100, "Alternativer")>
    Public ReadOnly Property Alternatives As SmartList(Of ArticleAlternative)
        Get
            If mAlternatives Is Nothing Then
                mAlternatives = New SmartList(Of ArticleAlternative)(Me, mID > 0)
                AddHandler mAlternatives.IsChangedChanged, AddressOf ListIsChangedChanged
            End If
            Return mAlternatives
        End Get
    End Property

    ''' <summary>
    ''' Ekstrabildene (i bildedatabasen), eventuelt knyttet til en farge.
    ''' </summary>
    <PCKAttribute(PropertyType.List, "", 100, "Bilder")>
    Public ReadOnly Property Images As SmartList(Of ArticleImage)
        Get
            If mImages Is Nothing Then
                mImages = New SmartList(Of ArticleImage)(Me, mID > 0)
                AddHandler mImages.IsChangedChanged, AddressOf ListIsChangedChanged
            End If
            Return mImages
        End Get
    End Property

    ''' <summary>
    ''' Varene denne varen er satt sammen av.
    ''' </summary>
    <PCKAttribute(PropertyType.List, "", 100, "Komponenter")>
    Public ReadOnly Property Components As SmartList(Of Component)
        Get
            If mComponents Is Nothing Then
                mComponents = New SmartList(Of Component)(Me, mID > 0)
                AddHandler mComponents.IsChangedChanged, AddressOf ListIsChangedChanged
                ' Components also forwards ListChanged, so that bindings re-read the four
                ' component figures when a component is added, removed or edited.
                AddHandler mComponents.ListChanged, AddressOf ComponentsChanged
            End If
            Return mComponents
        End Get
    End Property

    ''' <summary>
    ''' Tilleggene som kan velges når varen selges.
    ''' </summary>
    <PCKAttribute(PropertyType.List, "", 100, "Varetillegg")>
    Public ReadOnly Property ArticleAdditions As SmartList(Of ArticleAddition)
        Get
            If mArticleAdditions Is Nothing Then
                mArticleAdditions = New SmartList(Of ArticleAddition)(Me, mID > 0)
                AddHandler mArticleAdditions.IsChangedChanged, AddressOf ListIsChangedChanged
            End If
            Return mArticleAdditions
        End Get
    End Property

    ''' <summary>
    ''' These are the properties computed from Components, announced so that bound controls
    ''' recalculate them.
    ''' </summary>
    Private Sub ComponentsChanged(ByVal sender As Object, ByVal e As ComponentModel.ListChangedEventArgs)
        OnPropertyChange("ComponentCost")
        OnPropertyChange("ComponentPrice")
        OnPropertyChange("ComponentNetIncome")
        OnPropertyChange("ComponentNetCoverage")
    End Sub

    ''' <summary>
    ''' Kost: summen av komponentenes kost for en sammensatt vare, ellers innprisen nå.
    ''' </summary>
    <PCKAttribute(PropertyType.Native, "n2", 80, "Kost", True)>
    Public ReadOnly Property ComponentCost As Decimal
        Get
            ' An article without components uses CurrentPurchasePrice as its cost. Reading this
            ' builds the Components list if it does not exist yet.
            If Components.Count = 0 Then Return CurrentPurchasePrice
            Return Components.Sum(Function(c) c.CalculatedCost)
        End Get
    End Property

    ''' <summary>
    ''' Summen av komponentenes priser uten mva (antall ganger nettopris).
    ''' </summary>
    <PCKAttribute(PropertyType.Native, "n2", 80, "Komponentpris", True)>
    Public ReadOnly Property ComponentPrice As Decimal
        Get
            ' For example, two of a component with NetPrice 50 and one with 30 give 2 × 50 + 1 ×
            ' 30 = 130, all without VAT.
            Return Components.Sum(Function(c) c.Count * c.Article.NetPrice)
        End Get
    End Property

    <PCKAttribute(PropertyType.Native, "n2", 80, "Fortjeneste", True)>
    Public ReadOnly Property ComponentNetIncome As Decimal
        Get
            ' For example, NetPrice 200 and ComponentCost 150 give 50, and ComponentNetCoverage is
            ' then 50 / 200 × 100 = 25.
            Return NetPrice - ComponentCost
        End Get
    End Property

    <PCKAttribute(PropertyType.Native, "0.0", 60, "Dekningsgrad", True)>
    Public ReadOnly Property ComponentNetCoverage As Decimal
        Get
            ' Zero NetPrice returns 0 instead of dividing by zero.
            If NetPrice = 0 Then Return 0
            Return ComponentNetIncome / NetPrice * 100
        End Get
    End Property

    Private Sub ListIsChangedChanged(ByVal sender As Object, ByVal e As IsChangedChangedEventArgs)
        ' Only a change to True is passed on. A list returning to unchanged does not clear the
        ' article's own flag; FetchMe resets that with SetIsChanged(False).
        If e.NewState Then
            SetObjectState(IObjectBase.ObjectStateEnum.Modified)
            SetIsChanged(True)
        End If
    End Sub

    ''' <summary>
    ''' Første strekkode på varen, eller på en av fargene/størrelsene.
    ''' </summary>
    <PCKAttribute(PropertyType.Text, "", 120, "Strekkode", True)>
    Public ReadOnly Property FirstEanNo As String
        Get
            ' The article's own barcodes come first, then each size/color in list order. Reading
            ' this builds the EanNos and SizeColors lists if they do not exist yet.
            If EanNos.Count > 0 Then Return EanNos(0).EanNo
            For Each sc As SizeColor In SizeColors
                If sc.EanNos.Count > 0 Then Return sc.EanNos(0).EanNo
            Next
            Return String.Empty
        End Get
    End Property

    ''' <summary>
    ''' Siste varemottak av varen.
    ''' </summary>
    <PCKAttribute(PropertyType.PCKObject, "", 100, "Siste mottak", True)>
    Public ReadOnly Property LastPurchaseOrderLine As PurchaseOrderLine
        Get
            ' The filter puts the latest PurchaseDate first, and LineType 2 is the received line
            ' type that GetStockFigure also counts into stock. A new article gets an empty line
            ' without a query. The result is kept until ClearMe or FetchMe.
            If mLastPurchaseOrderLine Is Nothing Then
                mLastPurchaseOrderLine = New PurchaseOrderLine
                If mID > 0 Then mLastPurchaseOrderLine.Fetch("ArticleID=" & mID & " and LineType=2 order by PurchaseDate desc")
            End If
            Return mLastPurchaseOrderLine
        End Get
    End Property

    <PCKAttribute(PropertyType.Native, "0.###", 70, "Saldo", True)>
    Public ReadOnly Property Stock As Decimal
        Get
            ' Each read runs a query through GetStockFigure with size/color and location both 0,
            ' meaning all. Nothing is cached, so each bound grid cell showing a stock figure costs
            ' a query.
            Return GetStockFigure(StockFigure.Stock, mID, 0, 0)
        End Get
    End Property

    <PCKAttribute(PropertyType.Native, "0.###", 70, "Disponibelt", True)>
    Public ReadOnly Property AvailableStock As Decimal
        Get
            Return GetStockFigure(StockFigure.Available, mID, 0, 0)
        End Get
    End Property

    <PCKAttribute(PropertyType.Native, "0.###", 70, "I ordre", True)>
    Public ReadOnly Property OrderCount As Decimal
        Get
            Return GetStockFigure(StockFigure.OrderCount, mID, 0, 0)
        End Get
    End Property

    <PCKAttribute(PropertyType.Native, "0.###", 70, "I bestilling", True)>
    Public ReadOnly Property PurchaseOrderCount As Decimal
        Get
            Return GetStockFigure(StockFigure.PurchaseOrderCount, mID, 0, 0)
        End Get
    End Property

    ''' <summary>
    ''' Lagerverdi: saldo ganger snittinnpris.
    ''' </summary>
    <PCKAttribute(PropertyType.Native, "n2", 80, "Lagerverdi", True)>
    Public ReadOnly Property StockValue As Decimal
        Get
            ' For example, Stock 12 × AveragePurchasePrice 40 = 480; Stock is queried again on
            ' each read.
            Return Stock * AveragePurchasePrice
        End Get
    End Property

    ''' <summary>
    ''' Disponibelt pr. farge/størrelse og lagersted (lagersteder unntatt disponibelt er ikke med).
    ''' </summary>
    Public ReadOnly Property StockDetail As SmartList(Of StockDetail)
        Get
            ' A fresh list is built on every read, and a new article (mID 0) gets an empty list
            ' without a query.
            Dim Result As New SmartList(Of StockDetail)
            If mID = 0 Then Return Result
            Using dbc As New SqlConnection(Database.CurrentDatabase)
                ' Receipts count plus, and sales and reservations count minus, both outside
                ' locations flagged ExemptAvailability. The order conditions in the second part
                ' combine GetStockFigure's Sold and Reserved conditions, so each row matches the
                ' Available figure for that size/color and location. For example, 10 received, 3
                ' sold and 2 reserved at one location give 5.
                Using cmd As New SqlCommand("select SizeColorID, LocationID, sum(c) from (" &
                        "select p.SizeColorID, p.LocationID, p.[Count] as c from PurchaseOrderLines p left join Locations l on p.LocationID=l.LocationID where p.LineType=2 and p.ArticleID=@ArticleID and (l.ExemptAvailability is null or l.ExemptAvailability=0) union all " &
                        "select o.SizeColorID, o.LocationID, -o.[Count] from OrderLines o inner join Orders on o.OrderID=Orders.OrderID left join OrderTemplates t on Orders.OrderTemplateID=t.OrderTemplateID left join Locations l on o.LocationID=l.LocationID where (Orders.OrderType=0 or Orders.OrderType=1 or Orders.OrderType=3 or (Orders.OrderType=2 and Orders.InvoiceNo>0) or (Orders.OrderType=2 and isnull(Orders.InvoiceNo,0)=0 and (t.AffectsAvailability=1 or t.AffectsAvailability is null))) and (o.LineType=0 or o.LineType=3) and (l.ExemptAvailability is null or l.ExemptAvailability=0) and o.ArticleID=@ArticleID" &
                        ") as s group by SizeColorID, LocationID order by SizeColorID, LocationID", dbc)
                    cmd.Parameters.AddWithValue("ArticleID", mID)
                    dbc.Open()
                    Using r = cmd.ExecuteReader
                        While r.Read
                            ' NULL IDs and sums are passed with 0 and 0D as the fallback, so a
                            ' line without a size/color appears under SizeColorID 0.
                            Result.Add(New StockDetail(IsNull(r(0), 0), IsNull(r(1), 0), IsNull(r(2), 0D)))
                        End While
                    End Using
                End Using
            End Using
            Return Result
        End Get
    End Property

    ''' <summary>
    ''' Neste innkjøp som ventes inn for varen og fargen/størrelsen (0 = alle): den eldste åpne
    ''' bestillingen med rest å motta. Bekreftet når bestillingen er sendt leverandøren; ventet
    ''' dato er bestillingsdatoen pluss varens leveringstid i dager. Ingen bestilling gir antall 0.
    ''' </summary>
    Public Function GetNextPurchaseInfo(ByVal SizeColorID As Integer) As NextPurchaseInfo
        ' A new article returns count 0, not confirmed and no date, without a query.
        If mID = 0 Then Return New NextPurchaseInfo(0, False, Nothing)
        Using dbc As New SqlConnection(Database.CurrentDatabase)
            ' This groups to one row per open purchase order (OrderType 0, not all received,
            ' ordered lines with something left to receive), sorted by order date and then ID, and
            ' top 1 takes the oldest. SizeColorID 0 leaves out the size/color condition, but the
            ' parameter is added either way.
            Using cmd As New SqlCommand("select top 1 sum(p.ToRecieveAverage), PurchaseOrders.SentToSupplier, PurchaseOrders.OrderDate from PurchaseOrderLines p inner join PurchaseOrders on PurchaseOrders.PurchaseOrderID=p.PurchaseOrderID where PurchaseOrders.OrderType=0 and PurchaseOrders.AllRecieved=0 and p.LineType=1 and p.ToRecieveAverage>0 and p.ArticleID=@ArticleID" & If(SizeColorID = 0, "", " and p.SizeColorID=@SizeColorID") & " group by PurchaseOrders.PurchaseOrderID, PurchaseOrders.SentToSupplier, PurchaseOrders.OrderDate order by PurchaseOrders.OrderDate, PurchaseOrders.PurchaseOrderID", dbc)
                cmd.Parameters.AddWithValue("ArticleID", mID)
                cmd.Parameters.AddWithValue("SizeColorID", SizeColorID)
                dbc.Open()
                Using r = cmd.ExecuteReader
                    If Not r.Read Then Return New NextPurchaseInfo(0, False, Nothing)
                    ' The expected date is OrderDate plus PurchaseLeadTime days; a lead time of 14
                    ' gives two weeks after the order date, and a NULL order date gives Nothing.
                    Return New NextPurchaseInfo(IsNull(r(0), 0D), IsNull(r(1), False), If(IsDBNull(r(2)), CType(Nothing, Date?), r.GetDateTime(2).AddDays(PurchaseLeadTime)))
                End Using
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Saldo på et lagersted for en farge/størrelse (0 = alle).
    ''' </summary>
    Public Function GetStock(ByVal LocationID As Integer, ByVal SizeColorID As Integer) As Decimal
        ' Note the argument order: GetStock takes the location first, while GetStockFigure takes
        ' the size/color first.
        Return GetStockFigure(StockFigure.Stock, mID, SizeColorID, LocationID)
    End Function

    <PCKAttribute(PropertyType.Text, "", 200, "Feil", True)>
    Public ReadOnly Property [Error] As String
        Get
            ' The number is checked before the name, so an article missing both reports the
            ' missing number. Only an empty string counts as missing: ArticleNo is trimmed by its
            ' setter, but a name of spaces passes.
            If ArticleNo = String.Empty Then Return "Varenummer mangler"
            If Name = String.Empty Then Return "Varenavn mangler"
            Return String.Empty
        End Get
    End Property

    <PCKAttribute(PropertyType.Text, "", 200, "Navn")>
    Public Property Name As String
        Get
            Return GetValue(Of String)("Name")
        End Get
        Set(value As String)
            ' Here and in the other text setters, Nothing becomes "", so the text columns hold ""
            ' rather than Nothing, and clearing a field that is already empty is not a change.
            SetValue("Name", If(value, String.Empty))
        End Set
    End Property

    <PCKAttribute(PropertyType.Text, "", 200, "Navn 2")>
    Public Property Name2 As String
        Get
            Return GetValue(Of String)("Name2")
        End Get
        Set(value As String)
            SetValue("Name2", If(value, String.Empty))
        End Set
    End Property

    <PCKAttribute(PropertyType.Text, "", 200, "Beskrivelse")>
    Public Property Description As String
        Get
            Return GetValue(Of String)("Description")
        End Get
        Set(value As String)
            SetValue("Description", If(value, String.Empty))
        End Set
    End Property

    <PCKAttribute(PropertyType.Text, "", 150, "Info 1")>
    Public Property Info1 As String
        Get
            Return GetValue(Of String)("Info1")
        End Get
        Set(value As String)
            SetValue("Info1", If(value, String.Empty))
        End Set
    End Property

    <PCKAttribute(PropertyType.Text, "", 150, "Info 2")>
    Public Property Info2 As String
        Get
            Return GetValue(Of String)("Info2")
        End Get
        Set(value As String)
            SetValue("Info2", If(value, String.Empty))
        End Set
    End Property

    <PCKAttribute(PropertyType.Text, "", 150, "Info 3")>
    Public Property Info3 As String
        Get
            Return GetValue(Of String)("Info3")
        End Get
        Set(value As String)
            SetValue("Info3", If(value, String.Empty))
        End Set
    End Property

    <PCKAttribute(PropertyType.Text, "", 80, "NOBB-nr")>
    Public Property NobbNo As String
        Get
            Return GetValue(Of String)("NobbNo")
        End Get
        Set(value As String)
            SetValue("NobbNo", If(value, String.Empty))
        End Set
    End Property

    <PCKAttribute(PropertyType.Text, "", 100, "Lev. varenr")>
    Public Property SupplierArticleNo As String
        Get
            Return GetValue(Of String)("SupplierArticleNo")
        End Get
        Set(value As String)
            SetValue("SupplierArticleNo", If(value, String.Empty))
        End Set
    End Property

    <PCKAttribute(PropertyType.Text, "", 100, "Prod. varenr")>
    Public Property ProducerArticleNo As String
        Get
            Return GetValue(Of String)("ProducerArticleNo")
        End Get
        Set(value As String)
            SetValue("ProducerArticleNo", If(value, String.Empty))
        End Set
    End Property

    <PCKAttribute(PropertyType.Text, "", 150, "Lenke")>
    Public Property ExternalLink As String
        Get
            Return GetValue(Of String)("ExternalLink")
        End Get
        Set(value As String)
            SetValue("ExternalLink", If(value, String.Empty))
        End Set
    End Property

    <PCKAttribute(PropertyType.Text, "", 60, "Prisenhet")>
    Public Property PriceUnit As String
        Get
            Return GetValue(Of String)("PriceUnit")
        End Get
        Set(value As String)
            SetValue("PriceUnit", If(value, String.Empty))
        End Set
    End Property

    <PCKAttribute(PropertyType.Text, "", 80, "Lagerplass")>
    Public Property StandardLocation As String
        Get
            Return GetValue(Of String)("StandardLocation")
        End Get
        Set(value As String)
            SetValue("StandardLocation", If(value, String.Empty))
        End Set
    End Property

    ''' <summary>
    ''' This and the following Integer properties are stored as plain Integer and compared by
    ''' SetValue as such.
    ''' </summary>
    <PCKAttribute(PropertyType.Native, "", 60, "Plukklisteskriver")>
    Public Property PickingListPrinterType As Integer
        Get
            Return GetValue(Of Integer)("PickingListPrinterType")
        End Get
        Set(value As Integer)
            SetValue("PickingListPrinterType", value)
        End Set
    End Property

    ''' <summary>
    ''' Stored as Integer for the same reason as Status.
    ''' </summary>
    <PCKAttribute(PropertyType.Native, "", 60, "Begrens tilbudspris")>
    Public Property LimitOfferPrice As LimitOfferPriceEnum
        Get
            Return CType(GetValue(Of Integer)("LimitOfferPrice"), LimitOfferPriceEnum)
        End Get
        Set(value As LimitOfferPriceEnum)
            SetValue("LimitOfferPrice", CInt(value))
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "", 60, "Leveringstid")>
    Public Property PurchaseLeadTime As Integer
        Get
            Return GetValue(Of Integer)("PurchaseLeadTime")
        End Get
        Set(value As Integer)
            ' Counted in days; GetNextPurchaseInfo adds it to a purchase order's date.
            SetValue("PurchaseLeadTime", value)
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "", 60, "Forsendelsestype")>
    Public Property ShipmentType As Integer
        Get
            Return GetValue(Of Integer)("ShipmentType")
        End Get
        Set(value As Integer)
            SetValue("ShipmentType", value)
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "", 60, "Kjøpstype nett")>
    Public Property WebPurchaseType As Integer
        Get
            Return GetValue(Of Integer)("WebPurchaseType")
        End Get
        Set(value As Integer)
            SetValue("WebPurchaseType", value)
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "", 60, "Lojalitetsprogram")>
    Public Property LoyaltyProgramId As Integer
        Get
            Return GetValue(Of Integer)("LoyaltyProgramId")
        End Get
        Set(value As Integer)
            SetValue("LoyaltyProgramId", value)
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "", 60, "Lojalitetskort")>
    Public Property LoyaltyCardType As Integer
        Get
            Return GetValue(Of Integer)("LoyaltyCardType")
        End Get
        Set(value As Integer)
            SetValue("LoyaltyCardType", value)
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "", 60, "Mva-grunnlag")>
    Public Property VatBase As Integer
        Get
            Return GetValue(Of Integer)("VatBase")
        End Get
        Set(value As Integer)
            SetValue("VatBase", value)
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "", 60, "Lagerstyrt")>
    Public Property StockControl As Boolean
        Get
            Return GetValue(Of Boolean)("StockControl")
        End Get
        Set(value As Boolean)
            SetValue("StockControl", value)
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "", 60, "Farge/størrelse")>
    Public Property UseSizeColor As Boolean
        Get
            Return GetValue(Of Boolean)("UseSizeColor")
        End Get
        Set(value As Boolean)
            SetValue("UseSizeColor", value)
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "", 60, "Antall fra vekt")>
    Public Property CountFromScale As Boolean
        Get
            Return GetValue(Of Boolean)("CountFromScale")
        End Get
        Set(value As Boolean)
            SetValue("CountFromScale", value)
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "", 60, "Ikke spør om pris")>
    Public Property DoNotAskForPrice As Boolean
        Get
            Return GetValue(Of Boolean)("DoNotAskForPrice")
        End Get
        Set(value As Boolean)
            SetValue("DoNotAskForPrice", value)
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "", 60, "Utenfor omsetning")>
    Public Property ExcludeTurnover As Boolean
        Get
            Return GetValue(Of Boolean)("ExcludeTurnover")
        End Get
        Set(value As Boolean)
            SetValue("ExcludeTurnover", value)
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "", 60, "Vis på nett")>
    Public Property VisibleOnWeb As Boolean
        Get
            Return GetValue(Of Boolean)("VisibleOnWeb")
        End Get
        Set(value As Boolean)
            SetValue("VisibleOnWeb", value)
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "", 60, "Vis linjeinfo")>
    Public Property ShowOrderLineInfo As Boolean
        Get
            Return GetValue(Of Boolean)("ShowOrderLineInfo")
        End Get
        Set(value As Boolean)
            SetValue("ShowOrderLineInfo", value)
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "", 60, "Vis alternativer")>
    Public Property AutoAlternatives As Boolean
        Get
            Return GetValue(Of Boolean)("AutoAlternatives")
        End Get
        Set(value As Boolean)
            SetValue("AutoAlternatives", value)
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "", 60, "Spør om kostpris")>
    Public Property AskCostPrice As Boolean
        Get
            Return GetValue(Of Boolean)("AskCostPrice")
        End Get
        Set(value As Boolean)
            SetValue("AskCostPrice", value)
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "", 60, "Selg som komponenter")>
    Public Property SellAsComponents As Boolean
        Get
            Return GetValue(Of Boolean)("SellAsComponents")
        End Get
        Set(value As Boolean)
            SetValue("SellAsComponents", value)
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "", 60, "Ingen rabatt")>
    Public Property NoDiscount As Boolean
        Get
            Return GetValue(Of Boolean)("NoDiscount")
        End Get
        Set(value As Boolean)
            SetValue("NoDiscount", value)
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "", 60, "Skriv etiketter")>
    Public Property PrintLabels As Boolean
        Get
            Return GetValue(Of Boolean)("PrintLabels")
        End Get
        Set(value As Boolean)
            SetValue("PrintLabels", value)
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "", 60, "Skjul på faktura")>
    Public Property HideOnInvoice As Boolean
        Get
            Return GetValue(Of Boolean)("HideOnInvoice")
        End Get
        Set(value As Boolean)
            SetValue("HideOnInvoice", value)
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "", 60, "Oppdater utpris")>
    Public Property UpdateOutPrice As Boolean
        Get
            Return GetValue(Of Boolean)("UpdateOutPrice")
        End Get
        Set(value As Boolean)
            SetValue("UpdateOutPrice", value)
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "", 60, "Splitt komponent")>
    Public Property SplitComponent As Boolean
        Get
            Return GetValue(Of Boolean)("SplitComponent")
        End Get
        Set(value As Boolean)
            SetValue("SplitComponent", value)
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "", 60, "Beskrivelse til info")>
    Public Property DescriptionToInfo As Boolean
        Get
            Return GetValue(Of Boolean)("DescriptionToInfo")
        End Get
        Set(value As Boolean)
            SetValue("DescriptionToInfo", value)
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "", 60, "Anbefalt")>
    Public Property Recommended As Boolean
        Get
            Return GetValue(Of Boolean)("Recommended")
        End Get
        Set(value As Boolean)
            SetValue("Recommended", value)
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "", 60, "Skjul på nett når tom")>
    Public Property HideWebIfEmpty As Boolean
        Get
            Return GetValue(Of Boolean)("HideWebIfEmpty")
        End Get
        Set(value As Boolean)
            SetValue("HideWebIfEmpty", value)
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "", 60, "Ikke lagervare")>
    Public Property NonStockItem As Boolean
        Get
            Return GetValue(Of Boolean)("NonStockItem")
        End Get
        Set(value As Boolean)
            SetValue("NonStockItem", value)
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "", 60, "Bruk prognose")>
    Public Property UsePrognosis As Boolean
        Get
            Return GetValue(Of Boolean)("UsePrognosis")
        End Get
        Set(value As Boolean)
            SetValue("UsePrognosis", value)
        End Set
    End Property

    ''' <summary>
    ''' CurrentPurchasePrice falls back to this, and through it so does ComponentCost for an article
    ''' without components.
    ''' </summary>
    <PCKAttribute(PropertyType.Native, "n2", 80, "Innpris")>
    Public Property PurchasePrice As Decimal
        Get
            Return GetValue(Of Decimal)("PurchasePrice")
        End Get
        Set(value As Decimal)
            SetValue("PurchasePrice", value)
        End Set
    End Property

    ''' <summary>
    ''' StockValue multiplies the current Stock by this price.
    ''' </summary>
    <PCKAttribute(PropertyType.Native, "n2", 80, "Snitt innpris")>
    Public Property AveragePurchasePrice As Decimal
        Get
            Return GetValue(Of Decimal)("AveragePurchasePrice")
        End Get
        Set(value As Decimal)
            SetValue("AveragePurchasePrice", value)
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "n2", 80, "Listeinnpris")>
    Public Property ListPurchasePrice As Decimal
        Get
            Return GetValue(Of Decimal)("ListPurchasePrice")
        End Get
        Set(value As Decimal)
            SetValue("ListPurchasePrice", value)
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "n2", 80, "Valuta innpris")>
    Public Property CurrencyPurchasePrice As Decimal
        Get
            Return GetValue(Of Decimal)("CurrencyPurchasePrice")
        End Get
        Set(value As Decimal)
            SetValue("CurrencyPurchasePrice", value)
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "n2", 80, "Frakt")>
    Public Property Freight As Decimal
        Get
            Return GetValue(Of Decimal)("Freight")
        End Get
        Set(value As Decimal)
            SetValue("Freight", value)
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "n2", 80, "Frakt %")>
    Public Property FreightPercentage As Decimal
        Get
            Return GetValue(Of Decimal)("FreightPercentage")
        End Get
        Set(value As Decimal)
            SetValue("FreightPercentage", value)
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "n2", 80, "Toll %")>
    Public Property DutyPercentage As Decimal
        Get
            Return GetValue(Of Decimal)("DutyPercentage")
        End Get
        Set(value As Decimal)
            SetValue("DutyPercentage", value)
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "n2", 80, "Dekningsgrad")>
    Public Property Coverage As Decimal
        Get
            Return GetValue(Of Decimal)("Coverage")
        End Get
        Set(value As Decimal)
            SetValue("Coverage", value)
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "n2", 80, "Varsel dekningsgrad")>
    Public Property CoverageWarning As Decimal
        Get
            Return GetValue(Of Decimal)("CoverageWarning")
        End Get
        Set(value As Decimal)
            SetValue("CoverageWarning", value)
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "n2", 80, "Veil. pris")>
    Public Property SuggestedPrice As Decimal
        Get
            Return GetValue(Of Decimal)("SuggestedPrice")
        End Get
        Set(value As Decimal)
            SetValue("SuggestedPrice", value)
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "n2", 80, "Alternativ pris 1")>
    Public Property AlternativePrice As Decimal
        Get
            Return GetValue(Of Decimal)("AlternativePrice")
        End Get
        Set(value As Decimal)
            SetValue("AlternativePrice", value)
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "n2", 80, "Tilbudspris")>
    Public Property OfferPrice As Decimal
        Get
            Return GetValue(Of Decimal)("OfferPrice")
        End Get
        Set(value As Decimal)
            SetValue("OfferPrice", value)
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "n2", 80, "Nettpris")>
    Public Property WebShopPrice As Decimal
        Get
            Return GetValue(Of Decimal)("WebShopPrice")
        End Get
        Set(value As Decimal)
            SetValue("WebShopPrice", value)
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "n2", 80, "Pris følgevare")>
    Public Property ExtraArticlePrice As Decimal
        Get
            Return GetValue(Of Decimal)("ExtraArticlePrice")
        End Get
        Set(value As Decimal)
            SetValue("ExtraArticlePrice", value)
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "0.###", 80, "Mengde pr. prisenhet")>
    Public Property PriceUnitAmount As Decimal
        Get
            Return GetValue(Of Decimal)("PriceUnitAmount")
        End Get
        Set(value As Decimal)
            SetValue("PriceUnitAmount", value)
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "0.###", 80, "Innkjøpsantall")>
    Public Property PurchaseCount As Decimal
        Get
            Return GetValue(Of Decimal)("PurchaseCount")
        End Get
        Set(value As Decimal)
            SetValue("PurchaseCount", value)
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "0.###", 80, "Antall i pakning")>
    Public Property PackingCount As Decimal
        Get
            Return GetValue(Of Decimal)("PackingCount")
        End Get
        Set(value As Decimal)
            SetValue("PackingCount", value)
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "0.###", 80, "Min. lager")>
    Public Property MinimumStock As Decimal
        Get
            Return GetValue(Of Decimal)("MinimumStock")
        End Get
        Set(value As Decimal)
            SetValue("MinimumStock", value)
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "0.###", 80, "Maks. lager")>
    Public Property MaximumStock As Decimal
        Get
            Return GetValue(Of Decimal)("MaximumStock")
        End Get
        Set(value As Decimal)
            SetValue("MaximumStock", value)
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "0.###", 80, "Lagergrense nett")>
    Public Property WebStockLimit As Decimal
        Get
            Return GetValue(Of Decimal)("WebStockLimit")
        End Get
        Set(value As Decimal)
            SetValue("WebStockLimit", value)
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "0.###", 80, "Faktor")>
    Public Property Factor As Decimal
        Get
            Return GetValue(Of Decimal)("Factor")
        End Get
        Set(value As Decimal)
            SetValue("Factor", value)
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "0.###", 80, "Vekt")>
    Public Property Weight As Decimal
        Get
            Return GetValue(Of Decimal)("Weight")
        End Get
        Set(value As Decimal)
            SetValue("Weight", value)
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "0.###", 80, "Taravekt")>
    Public Property TareWeight As Decimal
        Get
            Return GetValue(Of Decimal)("TareWeight")
        End Get
        Set(value As Decimal)
            SetValue("TareWeight", value)
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "0.###", 80, "Volum")>
    Public Property Volume As Decimal
        Get
            Return GetValue(Of Decimal)("Volume")
        End Get
        Set(value As Decimal)
            SetValue("Volume", value)
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "0.###", 80, "Lengde")>
    Public Property Length As Decimal
        Get
            Return GetValue(Of Decimal)("Length")
        End Get
        Set(value As Decimal)
            SetValue("Length", value)
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "0.###", 80, "Bredde")>
    Public Property Width As Decimal
        Get
            Return GetValue(Of Decimal)("Width")
        End Get
        Set(value As Decimal)
            SetValue("Width", value)
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "0.###", 80, "Høyde")>
    Public Property Height As Decimal
        Get
            Return GetValue(Of Decimal)("Height")
        End Get
        Set(value As Decimal)
            SetValue("Height", value)
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "n2", 80, "Forsendelsesbeløp")>
    Public Property ShipmentAmount As Decimal
        Get
            Return GetValue(Of Decimal)("ShipmentAmount")
        End Get
        Set(value As Decimal)
            SetValue("ShipmentAmount", value)
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "d", 80, "Tilbud fra")>
    Public Property StartOfferPrice As Date
        Get
            ' Date.MinValue stands for no date. ResetValues sets it, a NULL column leaves it in
            ' place, and SaveMe writes it as NULL.
            Return GetValue(Of Date)("StartOfferPrice")
        End Get
        Set(value As Date)
            SetValue("StartOfferPrice", value)
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "d", 80, "Tilbud til")>
    Public Property StopOfferPrice As Date
        Get
            Return GetValue(Of Date)("StopOfferPrice")
        End Get
        Set(value As Date)
            SetValue("StopOfferPrice", value)
        End Set
    End Property

    <PCKAttribute(PropertyType.PCKObject, "", 100, "Varegruppe")>
    Public ReadOnly Property MainGroup As MainGroup
        Get
            Return GetObject(Of MainGroup)("MainGroupID", "MainGroup")
        End Get
    End Property

    <PCKAttribute(PropertyType.PCKObject, "", 100, "Varegruppe 2")>
    Public ReadOnly Property ArticleGroup2 As ArticleGroup2
        Get
            Return GetObject(Of ArticleGroup2)("ArticleGroup2ID", "ArticleGroup2")
        End Get
    End Property

    <PCKAttribute(PropertyType.PCKObject, "", 100, "Varegruppe 3")>
    Public ReadOnly Property ArticleGroup3 As ArticleGroup3
        Get
            Return GetObject(Of ArticleGroup3)("ArticleGroup3ID", "ArticleGroup3")
        End Get
    End Property

    <PCKAttribute(PropertyType.PCKObject, "", 100, "Leverandør")>
    Public ReadOnly Property Supplier As Supplier
        Get
            Return GetObject(Of Supplier)("SupplierID", "Supplier")
        End Get
    End Property

    <PCKAttribute(PropertyType.PCKObject, "", 100, "Enhet")>
    Public ReadOnly Property Unit As Unit
        Get
            Return GetObject(Of Unit)("UnitID", "Unit")
        End Get
    End Property

    <PCKAttribute(PropertyType.PCKObject, "", 100, "Valuta")>
    Public ReadOnly Property Currency As Currency
        Get
            ' CurrentPurchasePrice reads ID, ExchangeRate and ExchangeUnit from this object.
            Return GetObject(Of Currency)("CurrencyID", "Currency")
        End Get
    End Property

    <PCKAttribute(PropertyType.PCKObject, "", 100, "Produsent")>
    Public ReadOnly Property Manufacturer As Manufacturer
        Get
            Return GetObject(Of Manufacturer)("ManufacturerID", "Manufacturer")
        End Get
    End Property

    <PCKAttribute(PropertyType.PCKObject, "", 100, "Produktserie")>
    Public ReadOnly Property ProductLine As ProductLine
        Get
            Return GetObject(Of ProductLine)("ProductLineID", "ProductLine")
        End Get
    End Property

    <PCKAttribute(PropertyType.PCKObject, "", 100, "Avdeling")>
    Public ReadOnly Property Department As Department
        Get
            Return GetObject(Of Department)("DepartmentID", "Department")
        End Get
    End Property

    <PCKAttribute(PropertyType.PCKObject, "", 100, "Prosjekt")>
    Public ReadOnly Property Project As Project
        Get
            Return GetObject(Of Project)("ProjectID", "Project")
        End Get
    End Property

    <PCKAttribute(PropertyType.PCKObject, "", 100, "Objekt")>
    Public ReadOnly Property AcObject As AcObject
        Get
            Return GetObject(Of AcObject)("AcObjectID", "AcObject")
        End Get
    End Property

    <PCKBOAttribute(PropertyType.PCKObject, "", 100, "Kategori 1")>
    Public ReadOnly Property ArticleCategory1 As ArticleCategory1
        Get
            Return GetObject(Of ArticleCategory1)("ArticleCategory1ID", "ArticleCategory1")
        End Get
    End Property

    <PCKBOAttribute(PropertyType.PCKObject, "", 100, "Kategori 2")>
    Public ReadOnly Property ArticleCategory2 As ArticleCategory2
        Get
            Return GetObject(Of ArticleCategory2)("ArticleCategory2ID", "ArticleCategory2")
        End Get
    End Property

    <PCKBOAttribute(PropertyType.PCKObject, "", 100, "Kategori 3")>
    Public ReadOnly Property ArticleCategory3 As ArticleCategory3
        Get
            Return GetObject(Of ArticleCategory3)("ArticleCategory3ID", "ArticleCategory3")
        End Get
    End Property

    <PCKBOAttribute(PropertyType.PCKObject, "", 100, "Kategori 4")>
    Public ReadOnly Property ArticleCategory4 As ArticleCategory4
        Get
            Return GetObject(Of ArticleCategory4)("ArticleCategory4ID", "ArticleCategory4")
        End Get
    End Property

    <PCKBOAttribute(PropertyType.PCKObject, "", 100, "Kategori 5")>
    Public ReadOnly Property ArticleCategory5 As ArticleCategory5
        Get
            Return GetObject(Of ArticleCategory5)("ArticleCategory5ID", "ArticleCategory5")
        End Get
    End Property

    <PCKBOAttribute(PropertyType.PCKObject, "", 100, "Kategori 6")>
    Public ReadOnly Property ArticleCategory6 As ArticleCategory6
        Get
            Return GetObject(Of ArticleCategory6)("ArticleCategory6ID", "ArticleCategory6")
        End Get
    End Property

    <PCKBOAttribute(PropertyType.PCKObject, "", 100, "Kategori 7")>
    Public ReadOnly Property ArticleCategory7 As ArticleCategory7
        Get
            Return GetObject(Of ArticleCategory7)("ArticleCategory7ID", "ArticleCategory7")
        End Get
    End Property

    <PCKBOAttribute(PropertyType.PCKObject, "", 100, "Kategori 8")>
    Public ReadOnly Property ArticleCategory8 As ArticleCategory8
        Get
            Return GetObject(Of ArticleCategory8)("ArticleCategory8ID", "ArticleCategory8")
        End Get
    End Property

    <PCKBOAttribute(PropertyType.PCKObject, "", 100, "Kategori 9")>
    Public ReadOnly Property ArticleCategory9 As ArticleCategory9
        Get
            Return GetObject(Of ArticleCategory9)("ArticleCategory9ID", "ArticleCategory9")
        End Get
    End Property

    <PCKBOAttribute(PropertyType.PCKObject, "", 100, "Kategori 10")>
    Public ReadOnly Property ArticleCategory10 As ArticleCategory10
        Get
            Return GetObject(Of ArticleCategory10)("ArticleCategory10ID", "ArticleCategory10")
        End Get
    End Property

    <PCKBOAttribute(PropertyType.PCKObject, "", 100, "Kategori 11")>
    Public ReadOnly Property ArticleCategory11 As ArticleCategory11
        Get
            Return GetObject(Of ArticleCategory11)("ArticleCategory11ID", "ArticleCategory11")
        End Get
    End Property

    <PCKBOAttribute(PropertyType.PCKObject, "", 100, "Kategori 12")>
    Public ReadOnly Property ArticleCategory12 As ArticleCategory12
        Get
            Return GetObject(Of ArticleCategory12)("ArticleCategory12ID", "ArticleCategory12")
        End Get
    End Property

    <PCKBOAttribute(PropertyType.PCKObject, "", 100, "Kategori 13")>
    Public ReadOnly Property ArticleCategory13 As ArticleCategory13
        Get
            Return GetObject(Of ArticleCategory13)("ArticleCategory13ID", "ArticleCategory13")
        End Get
    End Property

    <PCKAttribute(PropertyType.PCKObject, "", 100, "Nettgruppe 1")>
    Public ReadOnly Property WebArticleGroup1 As WebArticleGroup1
        Get
            Return GetObject(Of WebArticleGroup1)("WebArticleGroup1ID", "WebArticleGroup1")
        End Get
    End Property

    <PCKAttribute(PropertyType.PCKObject, "", 100, "Nettgruppe 2")>
    Public ReadOnly Property WebArticleGroup2 As WebArticleGroup2
        Get
            Return GetObject(Of WebArticleGroup2)("WebArticleGroup2ID", "WebArticleGroup2")
        End Get
    End Property

    <PCKAttribute(PropertyType.PCKObject, "", 100, "Nettgruppe 3")>
    Public ReadOnly Property WebArticleGroup3 As WebArticleGroup3
        Get
            Return GetObject(Of WebArticleGroup3)("WebArticleGroup3ID", "WebArticleGroup3")
        End Get
    End Property

    <PCKAttribute(PropertyType.PCKObject, "", 100, "Følgevare")>
    Public ReadOnly Property ExtraArticle As Article
        Get
            ' ExtraArticle and ReplacementArticle are Articles built by GetObject with DenyCreate.
            ' An unknown number typed into them clears the link, while a found number loads that
            ' article, and its ID change reaches ExtraArticleID or ReplacementArticleID through
            ' the IdChanged handler.
            Return GetObject(Of Article)("ExtraArticleID", "ExtraArticle")
        End Get
    End Property

    <PCKAttribute(PropertyType.PCKObject, "", 100, "Erstatningsvare")>
    Public ReadOnly Property ReplacementArticle As Article
        Get
            Return GetObject(Of Article)("ReplacementArticleID", "ReplacementArticle")
        End Get
    End Property

#End Region

#Region "Lager"
    ''' <summary>
    ''' Regner ut et lagertall for en vare, eventuelt for en farge/størrelse og et lagersted (0 =
    ''' alle). Mottatt er innkjøpslinjer av type 2; solgt er ordrelinjer (type 0 og 3) på
    ''' kontantsalg, levert ordre og fakturert faktura; reservert er linjer på ordrer og ufakturerte
    ''' fakturaer som påvirker disponibelt.
    ''' </summary>
    Friend Shared Function GetStockFigure(ByVal Figure As StockFigure, ByVal ArticleID As Integer, ByVal SizeColorID As Integer, ByVal LocationID As Integer) As Decimal
        ' ArticleID 0 (an unsaved article) gives 0 without a query.
        If ArticleID = 0 Then Return 0
        ' Each template has {0} where the size/color and location conditions go. Purchase lines
        ' use the alias p and order lines use o, which is why Filter carries the alias as {1}.
        Const Received As String = "select isnull(sum(p.[Count]),0) from PurchaseOrderLines p left join Locations l on p.LocationID=l.LocationID where p.LineType=2 and p.ArticleID=@ArticleID{0}"
        Const Sold As String = "select isnull(sum(o.[Count]),0) from OrderLines o inner join Orders on o.OrderID=Orders.OrderID left join Locations l on o.LocationID=l.LocationID where (Orders.OrderType=1 or Orders.OrderType=3 or (Orders.OrderType=2 and Orders.InvoiceNo>0)) and (o.LineType=0 or o.LineType=3) and o.ArticleID=@ArticleID{0}"
        ' Reserved counts open orders (type 0) and uninvoiced type 2 orders whose template affects
        ' availability or that have no template, since the left join then gives NULL. Exempt
        ' locations are always left out here.
        Const Reserved As String = "select isnull(sum(o.[Count]),0) from OrderLines o inner join Orders on o.OrderID=Orders.OrderID left join OrderTemplates t on Orders.OrderTemplateID=t.OrderTemplateID left join Locations l on o.LocationID=l.LocationID where (Orders.OrderType=0 or (Orders.OrderType=2 and isnull(Orders.InvoiceNo,0)=0 and (t.AffectsAvailability=1 or t.AffectsAvailability is null))) and (o.LineType=0 or o.LineType=3) and (l.ExemptAvailability is null or l.ExemptAvailability=0) and o.ArticleID=@ArticleID{0}"
        Const Ordered As String = "select isnull(sum(p.ToRecieveAverage),0) from PurchaseOrderLines p inner join PurchaseOrders on PurchaseOrders.PurchaseOrderID=p.PurchaseOrderID where PurchaseOrders.OrderType=0 and PurchaseOrders.AllRecieved=0 and p.LineType=1 and p.ArticleID=@ArticleID{0}"
        Const NotExempt As String = " and (l.ExemptAvailability is null or l.ExemptAvailability=0)"
        ' Filter is itself a format string: String.Format(Filter, "", "p") fills {1} with the
        ' alias and leaves {0} unused. For example, SizeColorID 5 and LocationID 0 give " and
        ' p.SizeColorID=@SizeColorID", which then goes into {0} of the template.
        Dim Filter As String = If(SizeColorID = 0, "", " and {1}.SizeColorID=@SizeColorID") & If(LocationID = 0, "", " and {1}.LocationID=@LocationID")
        Dim Sql As String
        Select Case Figure
            Case StockFigure.Stock
                ' Stock is received minus sold over all locations, exempt ones included;
                ' reservations do not count.
                Sql = "select (" & String.Format(Received, String.Format(Filter, "", "p")) & ")-(" & String.Format(Sold, String.Format(Filter, "", "o")) & ")"
            Case StockFigure.Available
                ' Available limits received and sold to locations that are not exempt and then
                ' subtracts reserved. For example, 20 received, 8 sold and 5 reserved give 7.
                Sql = "select (" & String.Format(Received, String.Format(Filter, "", "p") & NotExempt) & ")-(" & String.Format(Sold, String.Format(Filter, "", "o") & NotExempt) & ")-(" & String.Format(Reserved, String.Format(Filter, "", "o")) & ")"
            Case StockFigure.OrderCount
                Sql = String.Format(Reserved, String.Format(Filter, "", "o"))
            Case Else
                ' Case Else covers PurchaseOrderCount: the remaining ToRecieveAverage on open
                ' purchase orders.
                Sql = String.Format(Ordered, String.Format(Filter, "", "p"))
        End Select
        Using dbc As New SqlConnection(Database.CurrentDatabase)
            Using cmd As New SqlCommand(Sql, dbc)
                ' All three parameters are added every time, and the SQL refers only to those its
                ' filter used. isnull(sum(...),0) makes each part 0 when no rows match, so
                ' ExecuteScalar returns a number for CDec.
                cmd.Parameters.AddWithValue("ArticleID", ArticleID)
                cmd.Parameters.AddWithValue("SizeColorID", SizeColorID)
                cmd.Parameters.AddWithValue("LocationID", LocationID)
                dbc.Open()
                Return CDec(cmd.ExecuteScalar)
            End Using
        End Using
    End Function
#End Region

#Region "Database"
    Friend Shared ReadOnly Property Columns As ColumnDef()
        Get
            ' The order is ArticleID first, then one column per Fields entry, then the ID columns,
            ' then Picture.
            Dim Result As New List(Of ColumnDef) From {New ColumnDef("ArticleID", "int", True, False, String.Empty)}
            For Each f In Fields
                ' The order of the checks matters. nvarchar(max) is tested before the general
                ' nvarchar rule, so Description and the Info columns get no default even though
                ' they start with "nvarchar", and datetime gets none so an empty date stays NULL.
                ' ArticleNo gets ''; the remaining nvarchar columns get '' and all others get 0.
                If f.SqlType = "nvarchar(max)" OrElse f.SqlType = "datetime" Then
                    Result.Add(New ColumnDef(f.Name, f.SqlType, False))
                ElseIf f.Name = "ArticleNo" Then
                    Result.Add(New ColumnDef(f.Name, f.SqlType, False, False, "''"))
                Else
                    Result.Add(New ColumnDef(f.Name, f.SqlType, False, False, If(f.SqlType.StartsWith("nvarchar"), "''", "0")))
                End If
            Next
            ' PostingGroupID is added here with its reference to PostingGroups, so the loop skips
            ' the first entry of ObjectColumns, which must stay PostingGroupID.
            Result.Add(New ColumnDef("PostingGroupID", "int", False, "PostingGroups", "PostingGroupID"))
            For Each c In ObjectColumns.Skip(1)
                ' ForeignTable names the referenced table where there is one; any other ID column
                ' becomes a plain int column.
                Dim Table = ForeignTable(c)
                If Table Is Nothing Then
                    Result.Add(New ColumnDef(c, "int", False))
                Else
                    Result.Add(New ColumnDef(c, "int", False, Table, c))
                End If
            Next
            ' Picture is in the table but not in ColumnNames, so the normal fetch and save leave
            ' it alone; the Image property and SaveMe read and write it separately.
            Result.Add(New ColumnDef("Picture", "varbinary(max)", False))
            Return Result.ToArray
        End Get
    End Property

    ''' <summary>
    ''' Registertabellen en ID-kolonne peker på, for registrene som opprettes før Articles.
    ''' </summary>
    Private Shared Function ForeignTable(ByVal Column As String) As String
        ' The table name is the column name without "ID" plus "s". For example, "SupplierID" gives
        ' "Supplier" + "s" = "Suppliers".
        Select Case Column
            Case "MainGroupID", "ArticleGroup2ID", "ArticleGroup3ID", "SupplierID", "UnitID", "ManufacturerID", "ProductLineID"
                Return Column.Substring(0, Column.Length - 2) & "s"
        End Select
        ' For example, "ArticleCategory1ID" (18 characters) gives Substring(15, 1) = "1", so
        ' "ArticleCategories1"; "ArticleCategory13ID" gives "13". Other columns, such as
        ' CurrencyID or DepartmentID, get Nothing.
        If Column.StartsWith("ArticleCategory") Then Return "ArticleCategories" & Column.Substring(15, Column.Length - 17)
        Return Nothing
    End Function

    Private Shared ReadOnly Property ColumnNames As IEnumerable(Of String)
        Get
            ' This one sequence orders the select list, the reader loop in FetchMe, and the insert
            ' and update statements. A new stored column therefore belongs in Fields or
            ' ObjectColumns and nowhere else.
            Return Fields.Select(Function(f) f.Name).Concat(ObjectColumns)
        End Get
    End Property

    Protected Overrides Sub InitMe()
        mSqlId = "ArticleID"
    End Sub

    Protected Overrides Sub ClearMe()
        ' Linked objects are cleared in place rather than dropped, so the same instances and their
        ' IdChanged handlers remain. The lazily loaded image, lists and receipt line are dropped
        ' for the now empty article.
        ResetValues()
        For Each o In mObjects.Values
            o.Clear()
        Next
        mImage = Nothing
        mImageLoaded = False
        mImageChanged = False
        mSizeColors = Nothing
        mEanNos = Nothing
        mAlternatives = Nothing
        mImages = Nothing
        mComponents = Nothing
        mArticleAdditions = Nothing
        mLastPurchaseOrderLine = Nothing
        SetIsValid(False)
    End Sub

    Protected Overrides Sub DeleteMe()
        ResetSqlConnection()
        ' Child rows are deleted first, and addition lines before their additions, because the
        ' inner select needs the ArticleAdditions rows. The Articles row goes last, all in one
        ' batch.
        Using cmd As New SqlCommand("delete from ArticleAdditionLines where ArticleAdditionID in (select ArticleAdditionID from ArticleAdditions where ArticleID=@ArticleID); delete from ArticleAdditions where ArticleID=@ArticleID; delete from ArticleAlternatives where ArticleID=@ArticleID; delete from Components where ParentID=@ArticleID; delete from EanNos where ArticleID=@ArticleID; delete from SizeColors where ArticleID=@ArticleID; delete from Articles where ArticleID=@ArticleID", SqlCon)
            cmd.Parameters.AddWithValue("ArticleID", mID)
            SqlCon.Open()
            Try
                cmd.ExecuteNonQuery()
            Finally
                SqlCon.Close()
            End Try
        End Using
    End Sub

    Private Function FetchArticleNo(ByVal ArticleNo As String) As Boolean
        ResetSqlConnection()
        SqlCon.Open()
        ' This uses the same select list as FetchMe, so its column-by-position loop lines up.
        Dim cmd As New SqlCommand("select ArticleID, " & String.Join(", ", ColumnNames) & " from Articles where ArticleNo=@ArticleNo", SqlCon)
        cmd.Parameters.AddWithValue("ArticleNo", ArticleNo)
        ' Passing a reader skips FetchMe's filter handling, so the Status=0 default does not apply
        ' and an inactive article is found by its number too. closeReader True closes the reader
        ' and, through CloseConnection, SqlCon. With no match this returns False and leaves the
        ' article as it was.
        Return FetchMe(cmd.ExecuteReader(CommandBehavior.CloseConnection), String.Empty, True)
    End Function

    ''' <summary>
    ''' Filteret kan slutte med ORDER BY. Varelister (SmartList) henter bare aktive varer når
    ''' filteret ikke nevner status ("status=status" gir alle).
    ''' </summary>
    Protected Overrides Function FetchMe(ByRef SqlReader As SqlDataReader, ByVal filter As String, ByVal closeReader As Boolean) As Boolean
        If SqlReader Is Nothing Then
            ' The ORDER BY is split off. For example, "MainGroupID=3 order by Name" gives OrderBy
            ' " order by Name" and filter "MainGroupID=3 ". The position is found in a lowercased
            ' copy and then used on the original text.
            filter = If(filter, String.Empty)
            Dim OrderBy As String = " order by ArticleNo"
            Dim i = filter.ToLower.LastIndexOf("order by")
            If i >= 0 Then
                OrderBy = " " & filter.Substring(i)
                filter = filter.Substring(0, i)
            End If
            ' When the reader is kept open for several rows (closeReader False), a filter that
            ' contains no "status" in any case is narrowed to active articles, so the example
            ' becomes "Status=0 and (MainGroupID=3 )". A filter of "status=status" contains the
            ' word and so returns every status.
            If Not closeReader AndAlso Not filter.ToLower.Contains("status") Then
                filter = "Status=0" & If(String.IsNullOrWhiteSpace(filter), "", " and (" & filter & ")")
            End If
            ResetSqlConnection()
            SqlCon.Open()
            Dim cmd As New SqlCommand("select ArticleID, " & String.Join(", ", ColumnNames) & " from Articles" & If(String.IsNullOrWhiteSpace(filter), "", " where " & filter) & OrderBy, SqlCon)
            SqlReader = cmd.ExecuteReader(CommandBehavior.CloseConnection)
        End If
        Dim found = SqlReader.Read()
        If found Then
            Dim oldID = mID
            mID = SqlReader.GetInt32(0)
            ' ResetValues runs first, so a NULL column gets its empty value instead of keeping the
            ' previous article's value.
            ResetValues()
            ' Column 0 is ArticleID, so i starts at 1. Position i matches the i-th name because
            ' the select list was built from the same ColumnNames sequence.
            Dim i = 1
            For Each c In ColumnNames
                If Not IsDBNull(SqlReader(i)) Then mValues(c) = SqlReader(i)
                i += 1
            Next
            ' Koblingene skjemaet er bundet til beholdes og følger den hentede varen.
            For Each o In mObjects
                ' Linked objects take the fetched IDs. If that raises IdChanged, the handler's
                ' SetValue sees an equal Integer and returns without marking the article changed.
                o.Value.ID = GetValue(Of Integer)(o.Key)
            Next
            ' The image, lists and last receipt are dropped so that they load lazily for the newly
            ' read article.
            mImage = Nothing
            mImageLoaded = False
            mImageChanged = False
            mSizeColors = Nothing
            mEanNos = Nothing
            mAlternatives = Nothing
            mImages = Nothing
            mComponents = Nothing
            mArticleAdditions = Nothing
            mLastPurchaseOrderLine = Nothing
            ' Validity, state and the changed flag are set after all values, overriding whatever
            ' was set along the way.
            SetIsValid([Error] = String.Empty)
            SetObjectState(IObjectBase.ObjectStateEnum.Unchanged)
            SetIsChanged(False)
            If oldID <> mID Then OnIdChanged()
            ' An empty property name is the usual PropertyChanged signal that every property may
            ' have changed.
            OnPropertyChange(String.Empty)
        End If
        ' Closing on a missing row ends a read loop, and with CloseConnection the connection
        ' closes too.
        If closeReader OrElse Not found Then SqlReader.Close()
        Return found
    End Function

    Protected Overrides Sub SaveMe()
        ResetSqlConnection()
        Using cmd As SqlCommand = SqlCon.CreateCommand
            ' The insert returns the new identity and the update selects @ArticleID back, so
            ' ExecuteScalar gives the ID in both branches.
            If mID = 0 Then
                cmd.CommandText = "insert into Articles (" & String.Join(", ", ColumnNames) & ") values (" & String.Join(", ", ColumnNames.Select(Function(c) "@" & c)) & "); select cast(scope_identity() as int)"
            Else
                cmd.CommandText = "update Articles set " & String.Join(", ", ColumnNames.Select(Function(c) c & "=@" & c)) & " where ArticleID=@ArticleID; select @ArticleID"
            End If
            cmd.Parameters.AddWithValue("ArticleID", mID)
            For Each f In Fields
                Dim Value = mValues(f.Name)
                ' Date.MinValue is written as NULL; every other value is written as it is.
                cmd.Parameters.AddWithValue(f.Name, If(TypeOf Value Is Date AndAlso CDate(Value) = Date.MinValue, DBNull.Value, Value))
            Next
            For Each c In ObjectColumns
                ' ID 0 means no link and is written as NULL, because the foreign keys declared in
                ' Columns would find no row with ID 0.
                cmd.Parameters.AddWithValue(c, If(CInt(mValues(c)) = 0, CObj(DBNull.Value), mValues(c)))
            Next
            SqlCon.Open()
            Try
                Dim oldID = mID
                mID = CInt(cmd.ExecuteScalar)
                ' Picture is written by a second command on the same open connection, after mID
                ' holds the stored ID, and only when Image was assigned.
                If mImageChanged Then
                    cmd.Parameters.Clear()
                    cmd.CommandText = "update Articles set Picture=@Picture where ArticleID=@ArticleID"
                    cmd.Parameters.AddWithValue("ArticleID", mID)
                    If mImage Is Nothing Then
                        cmd.Parameters.Add("Picture", SqlDbType.VarBinary, -1).Value = DBNull.Value
                    Else
                        Using ms As New IO.MemoryStream
                            ' A bitmap built in memory reports MemoryBmp as its format, so it is
                            ' stored as PNG; an image read from data keeps its own format.
                            mImage.Save(ms, If(mImage.RawFormat.Guid = Imaging.ImageFormat.MemoryBmp.Guid, Imaging.ImageFormat.Png, mImage.RawFormat))
                            ' Size -1 makes the parameter varbinary(max).
                            cmd.Parameters.Add("Picture", SqlDbType.VarBinary, -1).Value = ms.ToArray
                        End Using
                    End If
                    cmd.ExecuteNonQuery()
                    ' The flag is reset only after the update has run, so a failure leaves the
                    ' picture pending for the next save.
                    mImageChanged = False
                End If
                ' OnIdChanged comes after the picture update, so listeners see an article whose
                ' row and picture are both written.
                If oldID <> mID Then OnIdChanged()
            Finally
                SqlCon.Close()
            End Try
        End Using
        ' AcceptChanges runs only on lists that were loaded, after the article row is written and
        ' the connection is closed.
        If mSizeColors IsNot Nothing Then mSizeColors.AcceptChanges()
        If mEanNos IsNot Nothing Then mEanNos.AcceptChanges()
        If mAlternatives IsNot Nothing Then mAlternatives.AcceptChanges()
        If mComponents IsNot Nothing Then mComponents.AcceptChanges()
        If mImages IsNot Nothing Then mImages.AcceptChanges()
        If mArticleAdditions IsNot Nothing Then mArticleAdditions.AcceptChanges()
    End Sub

    ''' <summary>
    ''' Slipper varebildet.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        ' mImageLoaded is reset as well, so a later read of Image loads the picture from the
        ' database again.
        If mImage IsNot Nothing Then mImage.Dispose()
        mImage = Nothing
        mImageLoaded = False
    End Sub
#End Region
End Class
