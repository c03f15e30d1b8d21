Imports System.Data.SqlClient
Imports PELLANOR

''' <summary>
''' En farge/størrelse på en vare (tabellen SizeColors), med egne strekkoder og egen beholdning.
''' </summary>
<PCKClass("Color.Name,Size.Name,Stock,AvailableStock", "", "Farge/størrelse", "Farger/størrelser")>
Public Class SizeColor
    Inherits ObjectBase
    Implements IChild

    ''' <summary>
    ''' FetchMe and FillChild share this select. Its column order must match the ordinals 0 to 8
    ''' that ReadRow reads.
    ''' </summary>
    Private Const SelectSql As String = "select SizeColorID, ArticleID, SizeID, ColorID, Discontinued, MinimumStock, MaximumStock, SupplierArtNo, SizeInfo from SizeColors"

    ''' <summary>
    ''' mArticleID, mSizeID and mColorID are what gets saved and what the stock figures use. The
    ''' matching object fields are built lazily from them and are dropped on each ReadRow.
    ''' </summary>
    Private mArticleID As Integer
    Private mArticle As Article
    Private mSizeID As Integer
    Private mSize As Size
    Private mColorID As Integer
    Private mColor As PCKColor
    Private mDiscontinued As Boolean
    Private mMinimumStock As Decimal
    Private mMaximumStock As Decimal
    Private mSupplierArtNo As String = String.Empty
    Private mSizeInfo As String = String.Empty
    ''' <summary>
    ''' This stays Nothing until EanNos is first read. SaveMe touches the barcodes only when the
    ''' list exists.
    ''' </summary>
    Private mEanNos As SmartList(Of EanNo)

    Public Sub New()
        Init()
    End Sub

    Public Sub New(ByVal ID As Integer)
        Me.New()
        Me.ID = ID
    End Sub

    ''' <summary>
    ''' Keeping the Article object lets SaveMe copy its ID at save time. An article that gets its ID
    ''' after this object was created still links correctly.
    ''' </summary>
    Public Sub New(ByVal Article As Article)
        Me.New()
        mArticle = Article
    End Sub

#Region "Propertys"
    <PCKAttribute(PropertyType.PCKObject, "", 100, "Vare")>
    Public ReadOnly Property Article As Article
        Get
            ' The article is built from mArticleID on first access, with SetDenyCreate(True) set
            ' on it.
            If mArticle Is Nothing Then
                mArticle = New Article(mArticleID)
                mArticle.SetDenyCreate(True)
            End If
            Return mArticle
        End Get
    End Property

    <PCKAttribute(PropertyType.PCKObject, "", 100, "Farge")>
    Public ReadOnly Property Color As PCKColor
        Get
            ' The handler is attached after the ID is assigned, so that first assignment is not
            ' routed back. Later ID changes on the color object flow into mColorID through
            ' ColorIdChanged.
            If mColor Is Nothing Then
                mColor = New PCKColor
                mColor.ID = mColorID
                mColor.SetDenyCreate(True)
                AddHandler mColor.IdChanged, AddressOf ColorIdChanged
            End If
            Return mColor
        End Get
    End Property

    <PCKAttribute(PropertyType.PCKObject, "", 100, "Størrelse")>
    Public ReadOnly Property Size As Size
        Get
            ' This works the same way as Color: it is built from mSizeID, and later ID changes
            ' reach mSizeID through SizeIdChanged.
            If mSize Is Nothing Then
                mSize = New Size
                mSize.ID = mSizeID
                mSize.SetDenyCreate(True)
                AddHandler mSize.IdChanged, AddressOf SizeIdChanged
            End If
            Return mSize
        End Get
    End Property

    Private Sub ColorIdChanged(ByVal sender As Object, ByVal e As IdChangedEventArgs)
        ' The linked color's current ID is copied into mColorID. A property change is raised only
        ' when ChangeProperty returns True.
        If ChangeProperty(mColorID, mColor.ID) Then OnPropertyChange("Color")
    End Sub

    Private Sub SizeIdChanged(ByVal sender As Object, ByVal e As IdChangedEventArgs)
        ' The new size ID is copied the same way, so saving picks up the choice made on the Size
        ' object.
        If ChangeProperty(mSizeID, mSize.ID) Then OnPropertyChange("Size")
    End Sub

    ''' <summary>
    ''' Utgått: selges ut, men vises ikke i fargevalget når den ikke er disponibel.
    ''' </summary>
    <PCKAttribute(PropertyType.Native, "", 60, "Utgått")>
    Public Property Discontinued As Boolean
        Get
            Return mDiscontinued
        End Get
        Set(value As Boolean)
            If ChangeProperty(mDiscontinued, value) Then OnPropertyChange("Discontinued")
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "0.###", 70, "Min. lager")>
    Public Property MinimumStock As Decimal
        Get
            Return mMinimumStock
        End Get
        Set(value As Decimal)
            If ChangeProperty(mMinimumStock, value) Then OnPropertyChange("MinimumStock")
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "0.###", 70, "Maks. lager")>
    Public Property MaximumStock As Decimal
        Get
            Return mMaximumStock
        End Get
        Set(value As Decimal)
            If ChangeProperty(mMaximumStock, value) Then OnPropertyChange("MaximumStock")
        End Set
    End Property

    <PCKAttribute(PropertyType.Text, "", 100, "Lev. varenr")>
    Public Property SupplierArtNo As String
        Get
            Return mSupplierArtNo
        End Get
        Set(value As String)
            If ChangeProperty(mSupplierArtNo, If(value, String.Empty)) Then OnPropertyChange("SupplierArtNo")
        End Set
    End Property

    <PCKAttribute(PropertyType.Text, "", 100, "Størrelsesinfo")>
    Public Property SizeInfo As String
        Get
            Return mSizeInfo
        End Get
        Set(value As String)
            If ChangeProperty(mSizeInfo, If(value, String.Empty)) Then OnPropertyChange("SizeInfo")
        End Set
    End Property

    <PCKAttribute(PropertyType.List, "", 100, "Strekkoder")>
    Public ReadOnly Property EanNos As SmartList(Of EanNo)
        Get
            If mEanNos Is Nothing Then
                ' The list is given this object and whether the row already exists in the database
                ' (mID > 0).
                mEanNos = New SmartList(Of EanNo)(Me, mID > 0)
                AddHandler mEanNos.IsChangedChanged, AddressOf EanNosIsChangedChanged
            End If
            Return mEanNos
        End Get
    End Property

    Private Sub EanNosIsChangedChanged(ByVal sender As Object, ByVal e As IsChangedChangedEventArgs)
        ' Only a change to True is passed on. When the list returns to unchanged, this object
        ' stays marked modified.
        If e.NewState Then
            SetObjectState(IObjectBase.ObjectStateEnum.Modified)
            SetIsChanged(True)
        End If
    End Sub

    <PCKAttribute(PropertyType.Native, "0.###", 70, "Saldo", True)>
    Public ReadOnly Property Stock As Decimal
        Get
            ' Every read queries GetStockFigure with the article and this row's ID; nothing is
            ' cached. The Global.PCKBO prefix is needed because Article here would mean this
            ' class's Article property, not the type.
            Return Global.PCKBO.Article.GetStockFigure(Global.PCKBO.Article.StockFigure.Stock, mArticleID, mID, 0)
        End Get
    End Property

    <PCKAttribute(PropertyType.Native, "0.###", 70, "Disponibelt", True)>
    Public ReadOnly Property AvailableStock As Decimal
        Get
            Return Global.PCKBO.Article.GetStockFigure(Global.PCKBO.Article.StockFigure.Available, mArticleID, mID, 0)
        End Get
    End Property

    <PCKAttribute(PropertyType.Native, "0.###", 70, "I ordre", True)>
    Public ReadOnly Property OrderCount As Decimal
        Get
            Return Global.PCKBO.Article.GetStockFigure(Global.PCKBO.Article.StockFigure.OrderCount, mArticleID, mID, 0)
        End Get
    End Property

    <PCKAttribute(PropertyType.Native, "0.###", 70, "I bestilling", True)>
    Public ReadOnly Property PurchaseOrderCount As Decimal
        Get
            Return Global.PCKBO.Article.GetStockFigure(Global.PCKBO.Article.StockFigure.PurchaseOrderCount, mArticleID, mID, 0)
        End Get
    End Property

    <PCKAttribute(PropertyType.Text, "", 200, "Feil", True)>
    Public ReadOnly Property [Error] As String
        Get
            ' At least one of color or size must be set. For example, color 3 with size 0 passes,
            ' while both at 0 give this message. SaveMe throws it as a WarningException.
            If mColorID = 0 AndAlso mSizeID = 0 Then Return "Farge eller størrelse må angis"
            Return String.Empty
        End Get
    End Property

    ''' <summary>
    ''' "Farge Størrelse", slik fargen/størrelsen står i importfiler.
    ''' </summary>
    Public Overrides Function ToString() As String
        ' Reading Color and Size builds those objects if they do not exist yet. With names "Rød"
        ' and "M" the result is "Rød M". With an empty size name, Trim removes the trailing space
        ' and leaves "Rød".
        Return (Color.Name & " " & Size.Name).Trim
    End Function
#End Region

#Region "Database"
    Friend Shared ReadOnly Property Columns As ColumnDef()
        Get
            ' ArticleID, SizeID and ColorID are declared against the key columns of Articles,
            ' Sizes and Colors.
            Return New ColumnDef() {
                New ColumnDef("SizeColorID", "int", True, False, String.Empty),
                New ColumnDef("ArticleID", "int", False, "Articles", "ArticleID"),
                New ColumnDef("SizeID", "int", False, "Sizes", "SizeID"),
                New ColumnDef("ColorID", "int", False, "Colors", "ColorID"),
                New ColumnDef("Discontinued", "bit", False, False, "0"),
                New ColumnDef("MinimumStock", "decimal(18,4)", False),
                New ColumnDef("MaximumStock", "decimal(18,4)", False),
                New ColumnDef("SupplierArtNo", "nvarchar(50)", False),
                New ColumnDef("SizeInfo", "nvarchar(100)", False)}
        End Get
    End Property

    Protected Overrides Sub InitMe()
        mSqlId = "SizeColorID"
    End Sub

    Protected Overrides Sub ClearMe()
        mArticleID = 0
        mSizeID = 0
        mColorID = 0
        ' Existing Size and Color objects are cleared in place rather than dropped, so the
        ' IdChanged handlers stay attached. mArticle is left as it is.
        If mSize IsNot Nothing Then mSize.Clear()
        If mColor IsNot Nothing Then mColor.Clear()
        mDiscontinued = False
        mMinimumStock = 0
        mMaximumStock = 0
        mSupplierArtNo = String.Empty
        mSizeInfo = String.Empty
        ' Dropping the barcode list means the next EanNos read builds a fresh one.
        mEanNos = Nothing
    End Sub

    Protected Overrides Sub DeleteMe()
        ResetSqlConnection()
        ' Barcodes are deleted before the SizeColors row in one batch, so no EanNos rows are left
        ' pointing at the removed ID.
        Using cmd As New SqlCommand("delete from EanNos where SizeColorID=@SizeColorID; delete from SizeColors where SizeColorID=@SizeColorID", SqlCon)
            cmd.Parameters.AddWithValue("SizeColorID", mID)
            SqlCon.Open()
            Try
                cmd.ExecuteNonQuery()
            Finally
                SqlCon.Close()
            End Try
        End Using
    End Sub

    Protected Overrides Function FetchMe(ByRef SqlReader As SqlDataReader, ByVal filter As String, ByVal closeReader As Boolean) As Boolean
        If SqlReader Is Nothing Then
            ResetSqlConnection()
            SqlCon.Open()
            ' If(filter, "") lets a null filter reach ToLower. "order by SizeColorID" is added
            ' unless the filter has its own ordering.
            Dim cmd As New SqlCommand(SelectSql & If(String.IsNullOrEmpty(filter), "", " where " & filter) & If(If(filter, "").ToLower.Contains("order by"), "", " order by SizeColorID"), SqlCon)
            SqlReader = cmd.ExecuteReader(CommandBehavior.CloseConnection)
        End If
        Return ReadRow(SqlReader, closeReader)
    End Function

    ''' <summary>
    ''' This loads the children of Parent by its ArticleID. The reader is kept open, since
    ''' closeReader is False, until ReadRow finds no more rows. Repeated calls with the same reader
    ''' fill one SizeColor per row.
    ''' </summary>
    Private Function FillChild(ByRef SqlDataReader As SqlDataReader, ByVal Parent As IObjectBase) As Boolean Implements IChild.fill
        If SqlDataReader Is Nothing Then
            ResetSqlConnection()
            SqlCon.Open()
            Dim cmd As New SqlCommand(SelectSql & " where ArticleID=@ArticleID order by SizeColorID", SqlCon)
            cmd.Parameters.AddWithValue("ArticleID", Parent.ID)
            SqlDataReader = cmd.ExecuteReader(CommandBehavior.CloseConnection)
        End If
        Return ReadRow(SqlDataReader, False)
    End Function

    Private Function ReadRow(ByVal SqlReader As SqlDataReader, ByVal closeReader As Boolean) As Boolean
        Dim found = SqlReader.Read()
        If found Then
            Dim oldID = mID
            mID = SqlReader.GetInt32(0)
            ' Database nulls come back as 0 or an empty string. Zero IDs and limits that SaveMe
            ' wrote as NULL are read back as 0.
            mArticleID = IsNull(SqlReader(1), 0)
            mSizeID = IsNull(SqlReader(2), 0)
            mColorID = IsNull(SqlReader(3), 0)
            mDiscontinued = IsNull(SqlReader(4), False)
            mMinimumStock = IsNull(SqlReader(5), 0D)
            mMaximumStock = IsNull(SqlReader(6), 0D)
            mSupplierArtNo = IsNull(SqlReader(7), String.Empty)
            mSizeInfo = IsNull(SqlReader(8), String.Empty)
            ' A cached article is kept only if it matches the loaded ArticleID, so an Article that
            ' loads its own children keeps its link. Size, Color and EanNos are always dropped and
            ' are rebuilt from the new IDs on next access.
            If mArticle IsNot Nothing AndAlso mArticle.ID <> mArticleID Then mArticle = Nothing
            mSize = Nothing
            mColor = Nothing
            mEanNos = Nothing
            SetObjectState(IObjectBase.ObjectStateEnum.Unchanged)
            SetIsChanged(False)
            If oldID <> mID Then OnIdChanged()
            OnPropertyChange(String.Empty)
        End If
        If closeReader OrElse Not found Then SqlReader.Close()
        Return found
    End Function

    Protected Overrides Sub SaveMe()
        ' Validation happens before any database work, so an invalid row never reaches the table.
        If [Error] <> String.Empty Then Throw New ComponentModel.WarningException([Error])
        ' The ID is taken from the Article object when there is one, so an article saved after
        ' this object was created is still referenced.
        If mArticle IsNot Nothing Then mArticleID = mArticle.ID
        ResetSqlConnection()
        Using cmd As SqlCommand = SqlCon.CreateCommand
            If mID = 0 Then
                cmd.CommandText = "insert into SizeColors (ArticleID, SizeID, ColorID, Discontinued, MinimumStock, MaximumStock, SupplierArtNo, SizeInfo) values (@ArticleID, @SizeID, @ColorID, @Discontinued, @MinimumStock, @MaximumStock, @SupplierArtNo, @SizeInfo); select cast(scope_identity() as int)"
            Else
                cmd.CommandText = "update SizeColors set ArticleID=@ArticleID, SizeID=@SizeID, ColorID=@ColorID, Discontinued=@Discontinued, MinimumStock=@MinimumStock, MaximumStock=@MaximumStock, SupplierArtNo=@SupplierArtNo, SizeInfo=@SizeInfo where SizeColorID=@SizeColorID; select @SizeColorID"
            End If
            cmd.Parameters.AddWithValue("SizeColorID", mID)
            ' Zero IDs are written as NULL.
            cmd.Parameters.AddWithValue("ArticleID", If(mArticleID = 0, CObj(DBNull.Value), mArticleID))
            cmd.Parameters.AddWithValue("SizeID", If(mSizeID = 0, CObj(DBNull.Value), mSizeID))
            cmd.Parameters.AddWithValue("ColorID", If(mColorID = 0, CObj(DBNull.Value), mColorID))
            cmd.Parameters.AddWithValue("Discontinued", mDiscontinued)
            ' A zero limit is stored as NULL; ReadRow turns NULL back into 0.
            cmd.Parameters.AddWithValue("MinimumStock", If(mMinimumStock = 0, CObj(DBNull.Value), mMinimumStock))
            cmd.Parameters.AddWithValue("MaximumStock", If(mMaximumStock = 0, CObj(DBNull.Value), mMaximumStock))
            cmd.Parameters.AddWithValue("SupplierArtNo", mSupplierArtNo)
            cmd.Parameters.AddWithValue("SizeInfo", mSizeInfo)
            SqlCon.Open()
            Try
                Dim oldID = mID
                ' ExecuteScalar returns the new key for an insert and the existing key for an
                ' update.
                mID = CInt(cmd.ExecuteScalar)
                If oldID <> mID Then OnIdChanged()
            Finally
                SqlCon.Close()
            End Try
        End Using
        ' This runs only after the row has its ID. Each barcode in the list is given this
        ' SizeColor before the list's AcceptChanges is called.
        If mEanNos IsNot Nothing Then
            For Each e As EanNo In mEanNos
                e.SetSizeColor(Me)
            Next
            mEanNos.AcceptChanges()
        End If
    End Sub
#End Region
End Class
