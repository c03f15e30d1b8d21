Imports System.Data.SqlClient
Imports PELLANOR

''' <summary>
''' En linje på en lageroverføring (tabellen PurchaseOrderLines, LineType 1): varen, fargen/størrelsen
''' og antallet som flyttes.
''' </summary>
<PCKClass("ArticleNo,Description,Count", "", "Overføringslinje", "Overføringslinjer")>
Public Class StockTransferOrderLine
    Inherits ObjectBase
    Implements IChild

    ''' <summary>
    ''' This is the owning order. It is Nothing when the line is made with the parameterless
    ''' constructor, and then no choose events are raised and the line is saved with a NULL
    ''' location.
    ''' </summary>
    Private mOrder As StockTransferOrder
    Private mPurchaseOrderID As Integer
    Private mArticleID As Integer
    Private mArticle As Article
    Private mSizeColorID As Integer
    Private mCount As Decimal
    Private mSerialNumbers As SmartList(Of SerialNumber)

    Public Sub New()
        Init()
    End Sub

    Public Sub New(ByVal Order As StockTransferOrder)
        Me.New()
        mOrder = Order
        ' For a new order this is 0. SaveMe on the order later sets the real ID through
        ' SetPurchaseOrderID.
        mPurchaseOrderID = Order.ID
    End Sub

#Region "Propertys"
    Public ReadOnly Property Article As Article
        Get
            ' The article is built on first read. SetArticle and FetchMe set it back to Nothing,
            ' so the next read builds it from the new ID.
            If mArticle Is Nothing Then
                mArticle = New Article(mArticleID)
                mArticle.SetDenyCreate(True)
            End If
            Return mArticle
        End Get
    End Property

    ''' <summary>
    ''' Varenummeret. Settes det, slås varen opp på varenummer eller strekkode, ellers på deler av
    ''' navn eller varenummer (flere treff gir ChooseArticle). En vare med farge/størrelse gir
    ''' ChooseSizeColor, en vare med serienummer SerialNumbersWanted.
    ''' </summary>
    <PCKAttribute(PropertyType.Text, "", 100, "Varenr")>
    Public Property ArticleNo As String
        Get
            If mArticleID = 0 Then Return String.Empty
            Return Article.ArticleNo
        End Get
        Set(value As String)
            value = If(value, String.Empty).Trim
            ' An empty value, or the number the line already has (compared ignoring case, so
            ' "abc1" matches "ABC1"), changes nothing.
            If value = String.Empty OrElse (mArticleID > 0 AndAlso String.Equals(value, Article.ArticleNo, StringComparison.OrdinalIgnoreCase)) Then Return
            ' The lookup goes first by exact article number, then by GTIN-13 EAN, and last by a
            ' LIKE search on number or name.
            Dim found As New Article(value)
            If found.ID = 0 Then
                Dim ean As New EanNo
                If ean.Fetch(EanNo.GetGTIN13WhereClause(value)) Then found = ean.Article
            End If
            If found.ID = 0 Then
                ' Single quotes are doubled so the value stays inside the SQL literal: O'Neil
                ' becomes '%O''Neil%'.
                Dim pattern = "'%" & value.Replace("'", "''") & "%'"
                Dim hits As New SmartList(Of Article)("ArticleNo like " & pattern & " or Name like " & pattern)
                ' A single hit is taken directly. Several hits go to the order's handler, which
                ' may pick one. With no hits, no pick or no order, the ID stays 0 and the warning
                ' below is thrown.
                If hits.Count = 1 Then
                    found = hits(0)
                ElseIf hits.Count > 1 AndAlso mOrder IsNot Nothing Then
                    Dim e As New ChooseArticleEventArgs(hits, "Flere varer inneholder " & value)
                    mOrder.OnChooseArticle(Me, e)
                    If e.Article IsNot Nothing Then found = e.Article
                End If
            End If
            ' Throwing here leaves the line's earlier article, colour/size and count as they were.
            If found.ID = 0 Then Throw New ComponentModel.WarningException("Fant ikke varen " & value)
            ' Setting the same article again keeps its colour/size. A different article starts at
            ' 0 and asks for a choice if it uses colour/size.
            Dim sc As Integer = If(found.ID = mArticleID, mSizeColorID, 0)
            If sc = 0 AndAlso found.UseSizeColor AndAlso mOrder IsNot Nothing Then
                Dim e As New ChooseSizeColorEventArgs(found)
                mOrder.OnChooseSizeColor(Me, e)
                sc = e.SizeColorID
                If e.Count <> 0 Then Count = e.Count
            End If
            SetArticle(found.ID, sc)
            ' Math.Truncate runs before Math.Abs, so a Count of 3.7 gives three slots and -2 gives
            ' two. Existing slots are never removed.
            If found.SerialNumbers = Article.SerialNumbersEnum.UseSerialNumbers AndAlso mOrder IsNot Nothing Then
                ' Én plass per enhet, som fylles i registreringen.
                Do While SerialNumbers.Count < Math.Abs(Math.Truncate(mCount))
                    SerialNumbers.Add(New SerialNumber)
                Loop
                mOrder.OnSerialNumbersWanted(Me)
            End If
        End Set
    End Property

    ''' <summary>
    ''' IsValid follows ArticleID &gt; 0, and the line is marked Modified and changed so the order's
    ''' list sees it.
    ''' </summary>
    Friend Sub SetArticle(ByVal ArticleID As Integer, ByVal SizeColorID As Integer)
        mArticleID = ArticleID
        mSizeColorID = SizeColorID
        mArticle = Nothing
        SetIsValid(ArticleID > 0)
        SetObjectState(IObjectBase.ObjectStateEnum.Modified)
        SetIsChanged(True)
        OnPropertyChange(String.Empty)
    End Sub

    Public ReadOnly Property SizeColorID As Integer
        Get
            Return mSizeColorID
        End Get
    End Property

    <PCKAttribute(PropertyType.Text, "", 200, "Beskrivelse", True)>
    Public ReadOnly Property Description As String
        Get
            If mArticleID = 0 Then Return String.Empty
            ' The description is the article name alone, or the name followed by colour and size
            ' when the line has a colour/size.
            If mSizeColorID = 0 Then Return Article.Name
            Dim sc As New SizeColor(mSizeColorID)
            Return Article.Name & " " & sc.Color.Name & " " & sc.Size.Name
        End Get
    End Property

    <PCKAttribute(PropertyType.Native, "0.###", 60, "Antall")>
    Public Property Count As Decimal
        Get
            Return mCount
        End Get
        Set(value As Decimal)
            If ChangeProperty(mCount, value) Then OnPropertyChange("Count")
        End Set
    End Property

    ''' <summary>
    ''' Serienumrene som flyttes (registreres når linjen lages).
    ''' </summary>
    Public ReadOnly Property SerialNumbers As SmartList(Of SerialNumber)
        Get
            ' The list is built on first read. FetchMe sets it back to Nothing and loads no serial
            ' numbers.
            If mSerialNumbers Is Nothing Then mSerialNumbers = New SmartList(Of SerialNumber)
            Return mSerialNumbers
        End Get
    End Property

    Friend Sub SetPurchaseOrderID(ByVal PurchaseOrderID As Integer)
        If ChangeProperty(mPurchaseOrderID, PurchaseOrderID) Then OnPropertyChange("PurchaseOrderID")
    End Sub
#End Region

#Region "Database"
    Protected Overrides Sub InitMe()
        mSqlId = "PurchaseOrderLineID"
    End Sub

    Protected Overrides Sub ClearMe()
        mPurchaseOrderID = 0
        mArticleID = 0
        mArticle = Nothing
        mSizeColorID = 0
        mCount = 0
        mSerialNumbers = Nothing
        SetIsValid(False)
    End Sub

    Protected Overrides Sub DeleteMe()
        ResetSqlConnection()
        Using cmd As New SqlCommand("delete from PurchaseOrderLines where PurchaseOrderLineID=@PurchaseOrderLineID", SqlCon)
            cmd.Parameters.AddWithValue("PurchaseOrderLineID", mID)
            SqlCon.Open()
            Try
                cmd.ExecuteNonQuery()
            Finally
                SqlCon.Close()
            End Try
        End Using
    End Sub

    Private Function FillChild(ByRef SqlReader As SqlDataReader, ByVal Parent As IObjectBase) As Boolean Implements IChild.fill
        ' SmartList.Fill calls this method. It ties the line to its order and reads only that
        ' order's LineType 1 rows, leaving the reader open so the next line can read the next row.
        mOrder = DirectCast(Parent, StockTransferOrder)
        Return FetchMe(SqlReader, "PurchaseOrderID=" & Parent.ID & " and LineType=1", False)
    End Function

    Protected Overrides Function FetchMe(ByRef SqlReader As SqlDataReader, ByVal filter As String, ByVal closeReader As Boolean) As Boolean
        If SqlReader Is Nothing Then
            ResetSqlConnection()
            SqlCon.Open()
            ' Sorting by PurchaseOrderLineID gives the lines in the order they were inserted.
            Dim cmd As New SqlCommand("select PurchaseOrderLineID, PurchaseOrderID, ArticleID, SizeColorID, [Count] from PurchaseOrderLines" & If(String.IsNullOrEmpty(filter), "", " where " & filter) & " order by PurchaseOrderLineID", SqlCon)
            SqlReader = cmd.ExecuteReader(CommandBehavior.CloseConnection)
        End If
        Dim found = SqlReader.Read()
        If found Then
            Dim oldID = mID
            mID = SqlReader.GetInt32(0)
            mPurchaseOrderID = IsNull(SqlReader(1), 0)
            mArticleID = IsNull(SqlReader(2), 0)
            mSizeColorID = IsNull(SqlReader(3), 0)
            mCount = IsNull(SqlReader(4), 0D)
            mArticle = Nothing
            mSerialNumbers = Nothing
            ' A fetched line counts as valid without checking whether its article still exists.
            SetIsValid(True)
            SetObjectState(IObjectBase.ObjectStateEnum.Unchanged)
            SetIsChanged(False)
            If oldID <> mID Then OnIdChanged()
            OnPropertyChange(String.Empty)
        End If
        If closeReader OrElse Not found Then SqlReader.Close()
        Return found
    End Function

    Protected Overrides Sub SaveMe()
        ResetSqlConnection()
        Using cmd As SqlCommand = SqlCon.CreateCommand
            If mID = 0 Then
                ' LineType 1 marks this row as a transfer line, and its price and cost columns are
                ' 0.
                cmd.CommandText = "insert into PurchaseOrderLines (PurchaseOrderID, ArticleID, SizeColorID, LocationID, LineType, [Count], ToRecieveAverage, Price, Discount, Freight) values (@PurchaseOrderID, @ArticleID, @SizeColorID, @LocationID, 1, @Count, 0, 0, 0, 0); select cast(scope_identity() as int)"
            Else
                cmd.CommandText = "update PurchaseOrderLines set PurchaseOrderID=@PurchaseOrderID, ArticleID=@ArticleID, SizeColorID=@SizeColorID, LocationID=@LocationID, [Count]=@Count where PurchaseOrderLineID=@PurchaseOrderLineID; select @PurchaseOrderLineID"
            End If
            cmd.Parameters.AddWithValue("PurchaseOrderLineID", mID)
            cmd.Parameters.AddWithValue("PurchaseOrderID", If(mPurchaseOrderID = 0, CObj(DBNull.Value), mPurchaseOrderID))
            cmd.Parameters.AddWithValue("ArticleID", If(mArticleID = 0, CObj(DBNull.Value), mArticleID))
            cmd.Parameters.AddWithValue("SizeColorID", If(mSizeColorID = 0, CObj(DBNull.Value), mSizeColorID))
            ' A line's LocationID is the order's to-location, or NULL when the line has no order
            ' or the order has no to-location.
            cmd.Parameters.AddWithValue("LocationID", If(mOrder Is Nothing OrElse mOrder.ToLocation.ID = 0, CObj(DBNull.Value), mOrder.ToLocation.ID))
            cmd.Parameters.AddWithValue("Count", mCount)
            SqlCon.Open()
            Try
                Dim oldID = mID
                mID = CInt(cmd.ExecuteScalar)
                If oldID <> mID Then OnIdChanged()
            Finally
                SqlCon.Close()
            End Try
        End Using
    End Sub
#End Region
End Class
