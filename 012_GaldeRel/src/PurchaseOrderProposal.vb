' Builds purchase-order proposal lines, one per article or per size/color variant, for which the
' computed available stock or sales prognosis falls below zero or below minimum stock. Each line
' carries a suggested order quantity rounded to the purchase unit. GetProposalLines runs four SQL
' queries, appends caller filters taken from GetPossibleFilters, and fills instances directly
' through their private fields, bypassing the stock-loading constructor. The other constructor and
' ArticleIdChanged instead read stock figures from lazily loaded Article or SizeColor objects, so
' changing a line's article re-derives its stock. The lines live in memory only: delete, fetch and
' save all throw.
Imports PCKBO
Imports System.ComponentModel

''' <summary>
''' Each name in the first attribute argument is a public property of this class.
''' </summary>
<PELLANOR.PCKClass("Supplier,Article.ArticleNo,Description,CurrentStock,PurchaseOrderCount,SalesOrderCount,AvailableStock,Prognosis,ProposalReason,SuggestedCount", "Supplier.Name", "Forslagslinje", "Forslagslinjer")>
Public Class PurchaseOrderProposal
    Inherits PELLANOR.ObjectBase
    ''' <summary>
    ''' Raised by ArticleIdChanged when the new article uses size/color variants. The handler writes
    ''' SizeColorID, and optionally Count, back into the args, and that is how the variant gets
    ''' picked.
    ''' </summary>
    Public Event ChooseSizeColor As EventHandler(Of PCKBO.ChooseSizeColorEventArgs)

    ''' <summary>
    ''' Used by GetProposalLines, which sets the private fields itself. Nothing is loaded here, so
    ''' the stock fields stay zero until assigned.
    ''' </summary>
    Sub New()
    End Sub

    ''' <summary>
    ''' Builds a line for one article and, when SizeColorId is above zero, for one of its variants.
    ''' Stock figures come from that object through the lazy Article or SizeColor property, which
    ''' creates and caches it on first access.
    ''' </summary>
    Sub New(ArticleId As Integer, SizeColorId As Integer, SupplierId As Integer)
        MyBase.New()
        mArticleId = ArticleId
        mSupplierId = SupplierId
        mSizeColorId = SizeColorId

        If mSizeColorId > 0 Then
            mCurrentStock = SizeColor.Stock
            mPurchaseOrderCount = SizeColor.PurchaseOrderCount
            mSalesOrderCount = SizeColor.OrderCount
        Else
            mCurrentStock = Article.Stock
            mPurchaseOrderCount = Article.PurchaseOrderCount
            mSalesOrderCount = Article.OrderCount
        End If
        ' Available stock is stock plus incoming minus reserved, but negative stock is left out.
        ' With stock -4, 10 on purchase order and 3 on sales order, the result is 7, not 3.
        If mCurrentStock < 0 Then 'Negative lager - ikke bruk bestillinger
            mAvailableStock = mPurchaseOrderCount - mSalesOrderCount
        Else
            mAvailableStock = mCurrentStock + mPurchaseOrderCount - mSalesOrderCount
        End If
        ' Prognosis and suggestion are not computed here, and the proposal reason keeps its
        ' default. Only GetProposalLines fills them.
        mPrognosis = 0
        mSuggestedCount = 0
    End Sub

#Region "Properties"
    Private mDescription As String
    Private mSizeColorId As Integer
    Private mSizeColor As PCKBO.SizeColor
    Private mSupplierId As Integer
    Private mSupplier As PCKBO.Supplier
    Private mArticleId As Integer
    Private mArticle As PCKBO.Article
    ''' <summary>
    ''' In GetProposalLines, current stock is query column 2 minus column 3. In the constructor and
    ''' ArticleIdChanged it is the loaded object's Stock.
    ''' </summary>
    Private mCurrentStock As Decimal
    Private mAvailableStock As Decimal
    Private mPurchaseOrderCount As Decimal
    Private mSalesOrderCount As Decimal
    Private mPrognosis As Decimal
    Private mPrognosisSource As PrognosisSourceEnum
    Private mSuggestedCount As Decimal
    Private mProposalReason As PurchaseOrderProposalReasonEnum


    ''' <summary>
    ''' Created on first read with DenyCreate set, then cached. Its IdChanged is routed to
    ''' ArticleIdChanged, so giving this article a new ID re-derives the line's supplier, variant
    ''' and stock figures.
    ''' </summary>
    <PELLANOR.PCKAttribute(PELLANOR.PropertyType.PCKObject, , 100, "Vare")> Public ReadOnly Property Article As PCKBO.Article
        Get
            If mArticle Is Nothing Then
                mArticle = New PCKBO.Article(mArticleId)
                mArticle.SetDenyCreate(True)
                AddHandler mArticle.IdChanged, AddressOf ArticleIdChanged
            End If
            Return mArticle
        End Get
    End Property

    ''' <summary>
    ''' Same lazy pattern as Article, but an ID change only marks the line changed through
    ''' ObjectIdChanged and does not recompute stock.
    ''' </summary>
    <PELLANOR.PCKAttribute(PELLANOR.PropertyType.PCKObject, , 100, "Frg/str")> Public ReadOnly Property SizeColor As PCKBO.SizeColor
        Get
            If mSizeColor Is Nothing Then
                mSizeColor = New PCKBO.SizeColor(mSizeColorId)
                mSizeColor.SetDenyCreate(True)
                AddHandler mSizeColor.IdChanged, AddressOf ObjectIdChanged
            End If
            Return mSizeColor
        End Get
    End Property

    <PELLANOR.PCKAttribute(PELLANOR.PropertyType.PCKString, , 100, "Beskrivelse")> Public Property Description As String
        Get
            ' Nothing means the text is not yet built, and ArticleIdChanged resets it to Nothing
            ' so the next read rebuilds it from the new article. ClearMe sets it to an empty
            ' string instead, which this check does not treat as unbuilt.
            If mDescription Is Nothing Then
                If mSizeColorId > 0 Then
                    ' For a variant, the text is the article name, color name and size name
                    ' separated by spaces.
                    mDescription = Article.Name & " " & SizeColor.Color.Name & " " & SizeColor.Size.Name
                Else
                    mDescription = Article.Name
                End If
            End If
            Return mDescription
        End Get
        Set(ByVal value As String)
            If MyBase.ChangeProperty(mDescription, value) Then
                MyBase.OnPropertyChange("Description")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Lazily created like Article. ArticleIdChanged pushes a new ID into it only if it already
    ''' exists; otherwise the first read creates it from the updated mSupplierId.
    ''' </summary>
    <PELLANOR.PCKAttribute(PELLANOR.PropertyType.PCKObject, , 100, "Leverandør")> Public ReadOnly Property Supplier As PCKBO.Supplier
        Get
            If mSupplier Is Nothing Then
                mSupplier = New PCKBO.Supplier(mSupplierId)
                mSupplier.SetDenyCreate(True)
                AddHandler mSupplier.IdChanged, AddressOf ObjectIdChanged
            End If
            Return mSupplier
        End Get
    End Property

    <PELLANOR.PCKAttribute(PELLANOR.PropertyType.PCKString, "n", 70, "Disp. i dag")> Public ReadOnly Property CurrentStock As Decimal
        Get
            Return mCurrentStock
        End Get
    End Property

    <PELLANOR.PCKAttribute(PELLANOR.PropertyType.PCKString, "n", 70, "Beregnet disp.")> Public ReadOnly Property AvailableStock As Decimal
        Get
            Return mAvailableStock
        End Get
    End Property

    <PELLANOR.PCKAttribute(PELLANOR.PropertyType.PCKString, "n", 70, "Prognose")> Public ReadOnly Property Prognosis As Decimal
        Get
            Return mPrognosis
        End Get
    End Property

    <PELLANOR.PCKAttribute(PELLANOR.PropertyType.PCKString, , 100, "Prognosekilde")> Public ReadOnly Property PrognosisSource As PrognosisSourceEnum
        Get
            Return mPrognosisSource
        End Get
    End Property

    <PELLANOR.PCKAttribute(PELLANOR.PropertyType.PCKString, "n", 70, "I bestilling")> Public ReadOnly Property PurchaseOrderCount As Decimal
        Get
            Return mPurchaseOrderCount
        End Get
    End Property

    <PELLANOR.PCKAttribute(PELLANOR.PropertyType.PCKString, "n", 70, "I ordre")> Public ReadOnly Property SalesOrderCount As Decimal
        Get
            Return mSalesOrderCount
        End Get
    End Property

    ''' <summary>
    ''' The only writable figure. The suggestion can be edited without recomputing stock, reason or
    ''' prognosis, and this setter raises no property-change notification.
    ''' </summary>
    <PELLANOR.PCKAttribute(PELLANOR.PropertyType.PCKString, "n", 70, "Forslag")> Public Property SuggestedCount As Decimal
        Get
            Return mSuggestedCount
        End Get
        Set(value As Decimal)
            mSuggestedCount = value
        End Set
    End Property

    <PELLANOR.PCKAttribute(PELLANOR.PropertyType.PCKString, , 130, "Forslagsgrunn")> Public ReadOnly Property ProposalReason As PurchaseOrderProposalReasonEnum
        Get
            Return mProposalReason
        End Get
    End Property
#End Region

#Region "Funksjoner"

    ''' <summary>
    ''' Resets the IDs and figures and clears any child objects already created rather than
    ''' discarding them, so their IdChanged subscriptions stay attached.
    ''' </summary>
    Protected Overrides Sub ClearMe()
        mDescription = String.Empty
        mArticleId = 0
        If mArticle IsNot Nothing Then mArticle.Clear()
        mSupplierId = 0
        If mSupplier IsNot Nothing Then mSupplier.Clear()
        mSizeColorId = 0
        If mSizeColor IsNot Nothing Then mSizeColor.Clear()
        mSalesOrderCount = 0
        mPurchaseOrderCount = 0
        mAvailableStock = 0
        mPrognosis = 0
        mSuggestedCount = 0
        mProposalReason = PurchaseOrderProposalReasonEnum.NotSuggested
    End Sub

    ''' <summary>
    ''' Proposal lines exist only as results of GetProposalLines or the constructors, so delete,
    ''' fetch and save are refused with a WarningException.
    ''' </summary>
    Protected Overrides Sub DeleteMe()
        Throw New WarningException("Cannot delete PurchaseSuggestionLines")
    End Sub

    Protected Overrides Function FetchMe(ByRef reader As SqlClient.SqlDataReader, filter As String, closeReader As Boolean) As Boolean
        Throw New WarningException("Cannot fetch PurchaseSuggestionLines")
    End Function

    Protected Overrides Sub InitMe()
    End Sub

    Protected Overrides Sub SaveMe()
        Throw New WarningException("Cannot save PurchaseSuggestionLines")
    End Sub

#End Region

#Region "Events"

    ''' <summary>
    ''' Runs when the cached Article gets a new ID. Order matters: the supplier and variant IDs are
    ''' settled first, then the description cache is dropped and stock is reloaded, so every derived
    ''' value reads the new article.
    ''' </summary>
    Public Sub ArticleIdChanged(sender As Object, e As PELLANOR.IdChangedEventArgs)
        SetIsChanged(True)
        SetObjectState(PELLANOR.IObjectBase.ObjectStateEnum.DataChanged)
        ' The line follows the new article's supplier. An existing Supplier object is re-pointed;
        ' otherwise the next Supplier read builds one from this ID.
        mSupplierId = mArticle.Supplier.ID
        If mSupplier IsNot Nothing Then
            mSupplier.ID = mSupplierId
        End If
        ' For variant articles, the choice is left to whichever handler listens to
        ' ChooseSizeColor. The returned SizeColorID decides whether stock is read from the variant
        ' (when above zero) or from the article.
        If mArticle.UseSizeColor Then
            Dim ea As New PCKBO.ChooseSizeColorEventArgs
            ea.Article = mArticle
            RaiseEvent ChooseSizeColor(Me, ea)
            mSizeColorId = ea.SizeColorID
            If ea.Count <> 0 Then
                mSuggestedCount = ea.Count
            End If
        Else
            mSizeColorId = 0
        End If
        ' Re-points an existing SizeColor object. When none exists yet, the SizeColor read below
        ' creates it with the new ID.
        If mSizeColor IsNot Nothing Then
            mSizeColor.ID = mSizeColorId
        End If
        mDescription = Nothing
        ' Same stock rule as the constructor, including leaving negative current stock out of the
        ' available figure.
        If mSizeColorId > 0 Then
            mCurrentStock = SizeColor.Stock
            mPurchaseOrderCount = SizeColor.PurchaseOrderCount
            mSalesOrderCount = SizeColor.OrderCount
        Else
            mCurrentStock = Article.Stock
            mPurchaseOrderCount = Article.PurchaseOrderCount
            mSalesOrderCount = Article.OrderCount
        End If
        If mCurrentStock < 0 Then 'Negative lager - ikke bruk bestillinger
            mAvailableStock = mPurchaseOrderCount - mSalesOrderCount
        Else
            mAvailableStock = mCurrentStock + mPurchaseOrderCount - mSalesOrderCount
        End If
        mPrognosis = 0
        mSuggestedCount = 0
        ' An empty property name is passed because description, supplier, variant and all stock
        ' figures may have changed together.
        OnPropertyChange("")
    End Sub

    ''' <summary>
    ''' Handler for Supplier and SizeColor ID changes. It marks the line changed and notifies,
    ''' without recomputing any figure.
    ''' </summary>
    Public Sub ObjectIdChanged(sender As Object, e As PELLANOR.IdChangedEventArgs)
        SetIsChanged(True)
        SetObjectState(PELLANOR.IObjectBase.ObjectStateEnum.DataChanged)
        OnPropertyChange("")
    End Sub

#End Region

#Region "Static functions"

    ''' <summary>
    ''' Returns the filters a caller can pass to GetProposalLines, each pairing a label with the
    ''' column it applies to. The article filter uses Articles.ArticleID because the variant queries
    ''' also join SizeColors, which has its own ArticleId column, so a bare name would be ambiguous
    ''' there.
    ''' </summary>
    Public Shared Function GetPossibleFilters() As ArrayList
        Dim retVal As New ArrayList
        retVal.Add(New StatisticsFilter(Of PCKBO.MainGroup)("Varegruppe", "MainGroupID"))
        retVal.Add(New StatisticsFilter(Of PCKBO.ArticleGroup2)("Varegruppe2", "ArticleGroup2ID"))
        retVal.Add(New StatisticsFilter(Of PCKBO.ArticleGroup3)("Varegruppe3", "ArticleGroup3ID"))
        retVal.Add(New StatisticsFilter(Of PCKBO.Supplier)("Leverandør", "SupplierID"))
        retVal.Add(New StatisticsFilter(Of PCKBO.Article)("Vare", "Articles.ArticleID"))
        retVal.Add(New StatisticsFilter(Of PCKBO.PostingGroup)("Hovedgruppe", "PostingGroupID"))
        retVal.Add(New StatisticsFilter(Of PCKBO.ProductLine)("Produktserie", "ProductLineID"))
        Return retVal
    End Function

    ''' <summary>
    ''' Runs four queries in turn: articles without variants with and without prognosis, then
    ''' variants with and without prognosis. Only rows for which a proposal reason is found are
    ''' kept. Every query returns the same thirteen columns (IDs, six summed counts, minimum,
    ''' maximum, purchase unit, a prognosis flag and the supplier ID), so one reading loop serves
    ''' them all.
    ''' </summary>
    Public Shared Function GetProposalLines(ByDate As DateTime, Filters As ArrayList) As PELLANOR.SmartList(Of PurchaseOrderProposal)
        Dim retVal As New PELLANOR.SmartList(Of PurchaseOrderProposal)

        Dim c As New SqlClient.SqlConnection(PELLANOR.Database.CurrentDatabase)
        Dim cmd As SqlClient.SqlCommand = c.CreateCommand

        ' TDLY to BDLY is the same period one year earlier, and LP to TD is a window of equal
        ' length ending now. With ByDate 30 days ahead, Subtract gives -30 days, so LP lies 30
        ' days before now.
        cmd.Parameters.AddWithValue("ByDate", ByDate)
        cmd.Parameters.AddWithValue("TDLY", Now().AddYears(-1))
        cmd.Parameters.AddWithValue("BDLY", ByDate.AddYears(-1))
        cmd.Parameters.AddWithValue("TD", Now())
        cmd.Parameters.AddWithValue("LP", Now().AddDays(Now.Subtract(ByDate).Days))

        Dim SqlList As New List(Of String)

        ' Column 2 sums purchase-order lines of line type 2, and column 3 sums order lines of
        ' order types 1 and 3 and of type 2 with an invoice number, both outside
        ' availability-exempt locations. Their difference is the current stock. Column 4 is the
        ' outstanding average quantity on purchase orders not fully received, column 5 is open
        ' order lines that affect availability, and columns 6 and 7 are invoiced quantities in the
        ' two prognosis windows.
        SqlList.Add("Select ArticleID, null, m.c, s.c, b.c, a.c, pl.c, p.c, isnull(MinimumStock,0), isnull(MaximumStock,0), isnull(PurchaseCount,0), cast(1 as bit), isnull(SupplierId,0) from articles " &
                    "left join (select articleid as cid, sum([count]) as C from purchaseorderlines left join locations on purchaseorderlines.locationid=locations.locationid where (locations.ExemptAvailability is null or locations.ExemptAvailability=0) and linetype=2 group by articleid) " &
                    "as m on articles.articleid=m.cid " &
                    "left join (select articleid as sid, sum([count]) as C from orderlines inner join orders on orderlines.orderid=orders.orderid left join locations on orderlines.locationid=locations.locationid where (locations.ExemptAvailability is null or locations.ExemptAvailability=0) and (OrderType=1 or OrderType=3 or (OrderType=2 and InvoiceNo>0)) and (LineType=0 or LineType=3) group by articleid) " &
                    "as S on articles.articleid=s.sid " &
                    "left join (select articleid as bid, sum([ToRecieveAverage]) as c from purchaseorderlines inner join purchaseorders on purchaseorders.purchaseorderid=purchaseorderlines.purchaseorderid where ordertype=0 and AllRecieved=0 and linetype=1 group by articleid) " &
                    "as b on articles.articleid=b.bid " &
                    "left join (select articleid as aid, sum([count]) as c from orderlines inner join orders on orderlines.orderid=orders.orderid left join OrderTemplates on Orders.OrderTemplateID=OrderTemplates.OrderTemplateID left join locations on orderlines.locationid=locations.locationid where (locations.ExemptAvailability is null or locations.ExemptAvailability=0) and (OrderType=0 or (OrderType=2 and (InvoiceNo is null or InvoiceNo=0) and (AffectsAvailability=1 or AffectsAvailability is null))) and (LineType=0 or Linetype=3) group by articleid) " &
                    "as a on articles.articleid=a.aid " &
                    "left join (select articleid as sid, sum([count]) as C from orderlines inner join orders on orderlines.orderid=orders.orderid where invoicedate between @TDLY and @BDLY and (OrderType=1 or OrderType=3 or (OrderType=2 and InvoiceNo>0)) and (LineType=0 or LineType=3) group by articleid) " &
                    "as PL on articles.articleid=PL.sid " &
                    "left join (select articleid as sid, sum([count]) as C from orderlines inner join orders on orderlines.orderid=orders.orderid where invoicedate between @LP and @TD and (OrderType=1 or OrderType=3 or (OrderType=2 and InvoiceNo>0)) and (LineType=0 or LineType=3) group by articleid) " &
                    "as P on articles.articleid=P.sid " &
                    "where stockcontrol=1 and usesizecolor=0 and status=0 and UsePrognosis=1")
        ' Articles without prognosis. Columns 6 and 7 are literal zeros and the flag in column 11
        ' is false, so the loop never reads them as prognosis.
        SqlList.Add("Select ArticleID, null, m.c, s.c, b.c, a.c, 0, 0, isnull(MinimumStock,0), isnull(MaximumStock,0), isnull(PurchaseCount,0), cast(0 as bit), isnull(SupplierId,0) from articles " &
                    "left join (select articleid as cid, sum([count]) as C from purchaseorderlines left join locations on purchaseorderlines.locationid=locations.locationid where (locations.ExemptAvailability is null or locations.ExemptAvailability=0) and linetype=2 group by articleid) " &
                    "as m on articles.articleid=m.cid " &
                    "left join (select articleid as sid, sum([count]) as C from orderlines inner join orders on orderlines.orderid=orders.orderid left join locations on orderlines.locationid=locations.locationid where (locations.ExemptAvailability is null or locations.ExemptAvailability=0) and (OrderType=1 or OrderType=3 or (OrderType=2 and InvoiceNo>0)) and (LineType=0 or LineType=3) group by articleid) " &
                    "as S on articles.articleid=s.sid " &
                    "left join (select articleid as bid, sum([ToRecieveAverage]) as c from purchaseorderlines inner join purchaseorders on purchaseorders.purchaseorderid=purchaseorderlines.purchaseorderid where ordertype=0 and AllRecieved=0 and linetype=1 group by articleid) " &
                    "as b on articles.articleid=b.bid " &
                    "left join (select articleid as aid, sum([count]) as c from orderlines inner join orders on orderlines.orderid=orders.orderid left join OrderTemplates on Orders.OrderTemplateID=OrderTemplates.OrderTemplateID left join locations on orderlines.locationid=locations.locationid where (locations.ExemptAvailability is null or locations.ExemptAvailability=0) and (OrderType=0 or (OrderType=2 and (InvoiceNo is null or InvoiceNo=0) and (AffectsAvailability=1 or AffectsAvailability is null))) and (LineType=0 or Linetype=3) group by articleid) " &
                    "as a on articles.articleid=a.aid " &
                    "left join (select articleid as sid, sum([count]) as C from orderlines inner join orders on orderlines.orderid=orders.orderid where invoicedate between @TDLY and @BDLY and (OrderType=1 or OrderType=3 or (OrderType=2 and InvoiceNo>0)) and (LineType=0 or LineType=3) group by articleid) " &
                    "as PL on articles.articleid=PL.sid " &
                    "left join (select articleid as sid, sum([count]) as C from orderlines inner join orders on orderlines.orderid=orders.orderid where invoicedate between @LP and @TD and (OrderType=1 or OrderType=3 or (OrderType=2 and InvoiceNo>0)) and (LineType=0 or LineType=3) group by articleid) " &
                    "as P on articles.articleid=P.sid " &
                    "where stockcontrol=1 and usesizecolor=0 and status=0 and (UsePrognosis is null or UsePrognosis=0)")

        ' Variant queries left-join SizeColors, so an article with no variant rows still yields
        ' one row with a null SizeColorId. Each subquery join matches when the variant ID is null
        ' on both sides or the IDs are equal. Variant minimum and maximum stock fall back to the
        ' article's values, and discontinued variants are excluded.
        SqlList.Add("Select Articles.ArticleID, SizeColorId, m.c, s.c, b.c, a.c, pl.c, p.c, isnull(SizeColors.MinimumStock, isnull(Articles.MinimumStock,0)), isnull(SizeColors.MaximumStock, isnull(Articles.MaximumStock,0)), isnull(PurchaseCount,0), cast(1 as bit), isnull(SupplierId,0) from articles " &
                    "left join SizeColors on Articles.Articleid=SizeColors.ArticleId " &
                    "left join (select articleid as cid, sizecolorid as scid, sum([count]) as C from purchaseorderlines left join locations on purchaseorderlines.locationid=locations.locationid where (locations.ExemptAvailability is null or locations.ExemptAvailability=0) and linetype=2 group by articleid, sizecolorid) " &
                    "as m on articles.articleid=m.cid and ((sizecolors.sizecolorid is null and m.scid is null) or sizecolors.sizecolorid=m.scid) " &
                    "left join (select articleid as sid, sizecolorid as scid, sum([count]) as C from orderlines inner join orders on orderlines.orderid=orders.orderid left join locations on orderlines.locationid=locations.locationid where (locations.ExemptAvailability is null or locations.ExemptAvailability=0) and (OrderType=1 or OrderType=3 or (OrderType=2 and InvoiceNo>0)) and (LineType=0 or LineType=3) group by articleid, sizecolorid) " &
                    "as S on articles.articleid=s.sid and ((sizecolors.sizecolorid is null and s.scid is null) or sizecolors.sizecolorid=s.scid) " &
                    "left join (select articleid as bid, sizecolorid as scid, sum([ToRecieveAverage]) as c from purchaseorderlines inner join purchaseorders on purchaseorders.purchaseorderid=purchaseorderlines.purchaseorderid where ordertype=0 and AllRecieved=0 and linetype=1 group by articleid, sizecolorid) " &
                    "as b on articles.articleid=b.bid and ((sizecolors.sizecolorid is null and b.scid is null) or sizecolors.sizecolorid=b.scid) " &
                    "left join (select articleid as aid, sizecolorid as scid, sum([count]) as c from orderlines inner join orders on orderlines.orderid=orders.orderid left join OrderTemplates on Orders.OrderTemplateID=OrderTemplates.OrderTemplateID left join locations on orderlines.locationid=locations.locationid where (locations.ExemptAvailability is null or locations.ExemptAvailability=0) and (OrderType=0 or (OrderType=2 and (InvoiceNo is null or InvoiceNo=0) and (AffectsAvailability=1 or AffectsAvailability is null))) and (LineType=0 or Linetype=3) group by articleid, SizeColorID) " &
                    "as a on articles.articleid=a.aid and ((sizecolors.sizecolorid is null and a.scid is null) or sizecolors.sizecolorid=a.scid) " &
                    "left join (select articleid as sid, sizecolorid as scid, sum([count]) as C from orderlines inner join orders on orderlines.orderid=orders.orderid where invoicedate between @TDLY and @BDLY and (OrderType=1 or OrderType=3 or (OrderType=2 and InvoiceNo>0)) and (LineType=0 or LineType=3) group by articleid, sizecolorid) " &
                    "as PL on articles.articleid=PL.sid and ((sizecolors.sizecolorid is null and pl.scid is null) or sizecolors.sizecolorid=pl.scid) " &
                    "left join (select articleid as sid, sizecolorid as scid, sum([count]) as C from orderlines inner join orders on orderlines.orderid=orders.orderid where invoicedate between @LP and @TD and (OrderType=1 or OrderType=3 or (OrderType=2 and InvoiceNo>0)) and (LineType=0 or LineType=3) group by articleid, sizecolorid) " &
                    "as P on articles.articleid=P.sid and ((sizecolors.sizecolorid is null and p.scid is null) or sizecolors.sizecolorid=p.scid) " &
                    "where stockcontrol=1 and usesizecolor=1 and status=0 and UsePrognosis=1 and (sizecolors.discontinued is null or sizecolors.discontinued=0)")
        ' Variant counterpart of the second query, again with zero prognosis columns and a false
        ' flag.
        SqlList.Add("Select Articles.ArticleID, SizeColorId, m.c, s.c, b.c, a.c, 0, 0, isnull(SizeColors.MinimumStock, isnull(Articles.MinimumStock,0)), isnull(SizeColors.MaximumStock, isnull(Articles.MaximumStock,0)), isnull(PurchaseCount,0), cast(0 as bit), isnull(SupplierId,0) from articles " &
                    "left join SizeColors on Articles.Articleid=SizeColors.ArticleId " &
                    "left join (select articleid as cid, sizecolorid as scid, sum([count]) as C from purchaseorderlines left join locations on purchaseorderlines.locationid=locations.locationid  where (locations.ExemptAvailability is null or locations.ExemptAvailability=0) and linetype=2 group by articleid, sizecolorid) " &
                    "as m on articles.articleid=m.cid and ((sizecolors.sizecolorid is null and m.scid is null) or sizecolors.sizecolorid=m.scid) " &
                    "left join (select articleid as sid, sizecolorid as scid, sum([count]) as C from orderlines inner join orders on orderlines.orderid=orders.orderid left join locations on orderlines.locationid=locations.locationid where (locations.ExemptAvailability is null or locations.ExemptAvailability=0) and (OrderType=1 or OrderType=3 or (OrderType=2 and InvoiceNo>0)) and (LineType=0 or LineType=3) group by articleid, sizecolorid) " &
                    "as S on articles.articleid=s.sid and ((sizecolors.sizecolorid is null and s.scid is null) or sizecolors.sizecolorid=s.scid) " &
                    "left join (select articleid as bid, sizecolorid as scid, sum([ToRecieveAverage]) as c from purchaseorderlines inner join purchaseorders on purchaseorders.purchaseorderid=purchaseorderlines.purchaseorderid where ordertype=0 and AllRecieved=0 and linetype=1 group by articleid, sizecolorid) " &
                    "as b on articles.articleid=b.bid and ((sizecolors.sizecolorid is null and b.scid is null) or sizecolors.sizecolorid=b.scid) " &
                    "left join (select articleid as aid, sizecolorid as scid, sum([count]) as c from orderlines inner join orders on orderlines.orderid=orders.orderid left join OrderTemplates on Orders.OrderTemplateID=OrderTemplates.OrderTemplateID left join locations on orderlines.locationid=locations.locationid where (locations.ExemptAvailability is null or locations.ExemptAvailability=0) and (OrderType=0 or (OrderType=2 and (InvoiceNo is null or InvoiceNo=0) and (AffectsAvailability=1 or AffectsAvailability is null))) and (LineType=0 or Linetype=3) group by articleid, SizeColorID) " &
                    "as a on articles.articleid=a.aid and ((sizecolors.sizecolorid is null and a.scid is null) or sizecolors.sizecolorid=a.scid) " &
                    "left join (select articleid as sid, sizecolorid as scid, sum([count]) as C from orderlines inner join orders on orderlines.orderid=orders.orderid where invoicedate between @TDLY and @BDLY and (OrderType=1 or OrderType=3 or (OrderType=2 and InvoiceNo>0)) and (LineType=0 or LineType=3) group by articleid, sizecolorid) " &
                    "as PL on articles.articleid=PL.sid and ((sizecolors.sizecolorid is null and pl.scid is null) or sizecolors.sizecolorid=pl.scid) " &
                    "left join (select articleid as sid, sizecolorid as scid, sum([count]) as C from orderlines inner join orders on orderlines.orderid=orders.orderid where invoicedate between @LP and @TD and (OrderType=1 or OrderType=3 or (OrderType=2 and InvoiceNo>0)) and (LineType=0 or LineType=3) group by articleid, sizecolorid) " &
                    "as P on articles.articleid=P.sid and ((sizecolors.sizecolorid is null and p.scid is null) or sizecolors.sizecolorid=p.scid) " &
                    "where stockcontrol=1 and usesizecolor=1 and status=0 and (UsePrognosis is null or UsePrognosis=0) and (sizecolors.discontinued is null or sizecolors.discontinued=0)")

        c.Open()
        For Each Lst As String In SqlList
            Dim SqlCmd As String = Lst
            cmd.CommandText = SqlCmd
            ' Each filter's SQL text is appended right after the base WHERE condition, so it must
            ' start with its own connector. The same filters apply to all four queries, and the
            ' items are read late-bound from the ArrayList.
            For i As Integer = 0 To Filters.Count - 1
                cmd.CommandText &= Filters(i).SqlWhereString
            Next
            Dim reader As SqlClient.SqlDataReader = cmd.ExecuteReader
            Do While reader.Read
                ' Fields are set directly, so the stock-loading constructor and the lazy objects
                ' are bypassed. Article, Supplier and SizeColor load only if they are read later.
                Dim PropLine As New PurchaseOrderProposal
                PropLine.mArticleId = reader.GetInt32(0)
                PropLine.mSupplierId = reader.GetInt32(12)
                ' A null column 1 leaves the variant ID at zero, which the class treats as an
                ' article-level line.
                If Not reader.IsDBNull(1) Then
                    PropLine.mSizeColorId = reader.GetInt32(1)
                End If

                PropLine.mCurrentStock = IsNull(reader.Item(2), 0) - IsNull(reader.Item(3), 0)
                PropLine.mPurchaseOrderCount = IsNull(reader.Item(4), 0)
                PropLine.mSalesOrderCount = IsNull(reader.Item(5), 0)
                If PropLine.mCurrentStock < 0 Then 'Negativt lager - ikke bruke bestilte varer i beregning av tilgjengelig lager
                    PropLine.mAvailableStock = PropLine.mPurchaseOrderCount - PropLine.mSalesOrderCount
                Else
                    PropLine.mAvailableStock = PropLine.mCurrentStock + PropLine.mPurchaseOrderCount - PropLine.mSalesOrderCount
                End If
                ' Prognosis prefers the same period last year, falls back to the recent window,
                ' and is zero when both are null. A false flag marks prognosis as not in use
                ' regardless of the columns.
                If reader.GetBoolean(11) Then 'Prognosefordeling
                    If reader.IsDBNull(6) Then
                        If reader.IsDBNull(7) Then
                            PropLine.mPrognosis = 0
                            PropLine.mPrognosisSource = PrognosisSourceEnum.NoPrognosis
                        Else
                            PropLine.mPrognosis = reader.GetDecimal(7)
                            PropLine.mPrognosisSource = PrognosisSourceEnum.LastPeriod
                        End If
                    Else
                        PropLine.mPrognosis = reader.GetDecimal(6)
                        PropLine.mPrognosisSource = PrognosisSourceEnum.SamePeriodLastYear
                    End If
                Else
                    PropLine.mPrognosis = 0
                    PropLine.mPrognosisSource = PrognosisSourceEnum.PrognosisNotInUse
                End If
                Dim MinimumStock As Decimal = reader.GetDecimal(8)
                ' The first matching test wins. With available 8, prognosis 12 and minimum 5, 8 -
                ' 12 = -4, so the reason is PrognosisUnderZero even though 8 is above the minimum.
                ' If no test matches, the reason keeps the enum default of 0 and the line is
                ' dropped below.
                If PropLine.AvailableStock < 0 Then
                    PropLine.mProposalReason = PurchaseOrderProposalReasonEnum.AvailableStockUnderZero
                ElseIf PropLine.AvailableStock - PropLine.Prognosis < 0 Then
                    PropLine.mProposalReason = PurchaseOrderProposalReasonEnum.PrognosisUnderZero
                ElseIf PropLine.AvailableStock < MinimumStock Then
                    PropLine.mProposalReason = PurchaseOrderProposalReasonEnum.AvailableStockUnderMinimim
                ElseIf PropLine.AvailableStock - PropLine.Prognosis < MinimumStock Then
                    PropLine.mProposalReason = PurchaseOrderProposalReasonEnum.PrognisisUnderMinimum
                End If
                If PropLine.mProposalReason > 0 Then
                    Dim MaximumStock As Decimal = reader.GetDecimal(9)
                    Dim PurchaseCount As Decimal = reader.GetDecimal(10)
                    ' A purchase unit of zero is treated as one so the divisions below cannot
                    ' divide by zero.
                    If PurchaseCount = 0 Then
                        PurchaseCount = 1
                    End If
                    ' With a maximum set, the order fills up to it, rounded down to whole purchase
                    ' units: maximum 100, stock 37 and unit 10 give floor(63/10)*10 = 60. Negative
                    ' stock is ignored, giving floor(100/10)*10 = 100.
                    If MaximumStock > 0 Then
                        If PropLine.mCurrentStock < 0 Then
                            PropLine.mSuggestedCount = Math.Floor(MaximumStock / PurchaseCount) * PurchaseCount
                        Else
                            PropLine.mSuggestedCount = Math.Floor((MaximumStock - PropLine.CurrentStock) / PurchaseCount) * PurchaseCount
                        End If
                    Else
                        ' Without a maximum, the order covers the shortfall to minimum stock, plus
                        ' the prognosis for sources ordered after PrognosisNotInUse, rounded up:
                        ' prognosis 20, minimum 10, available 5 and unit 6 give ceil(25/6)*6 = 30.
                        If PropLine.PrognosisSource > PrognosisSourceEnum.PrognosisNotInUse Then
                            PropLine.mSuggestedCount = Math.Ceiling((PropLine.Prognosis + MinimumStock - PropLine.AvailableStock) / PurchaseCount) * PurchaseCount
                        Else
                            PropLine.mSuggestedCount = Math.Ceiling((MinimumStock - PropLine.AvailableStock) / PurchaseCount) * PurchaseCount
                        End If
                    End If
                    retVal.Add(PropLine)
                End If
            Loop
            ' Each reader is closed before the next query reuses the same command and open
            ' connection.
            reader.Close()
        Next
        c.Close()

        Return retVal
    End Function

#End Region

End Class
