Imports System.Data.SqlClient
Imports PELLANOR

''' <summary>
''' En linje på en ordre fra håndterminal (tabellen HandheldOrderLines).
''' </summary>
<PCKClass("Article.ArticleNo,Description,Count", "", "Håndterminallinje", "Håndterminallinjer")>
Public Class HandheldOrderLine
    Inherits ObjectBase
    Implements IChild

    ''' <summary>
    ''' The parent order is set only by the second constructor. When it is Nothing, SaveMe writes
    ''' HandheldOrderID as NULL.
    ''' </summary>
    Private mOrder As HandheldOrder
    ''' <summary>
    ''' The article and the size/colour are stored as IDs. The objects for them are built only when
    ''' the properties are read.
    ''' </summary>
    Private mArticleID As Integer
    Private mArticle As Article
    Private mSizeColorID As Integer
    Private mSizeColor As SizeColor
    Private mCount As Decimal
    Private mDescription As String = String.Empty

    Public Sub New()
        Init()
    End Sub

    Public Sub New(ByVal Order As HandheldOrder)
        Me.New()
        mOrder = Order
    End Sub

#Region "Propertys"
    <PCKAttribute(PropertyType.PCKObject, "", 100, "Vare")>
    Public ReadOnly Property Article As Article
        Get
            If mArticle Is Nothing Then
                ' The Article is built from the stored ID on first read. Its IdChanged handler
                ' copies any new ID back into mArticleID so that SaveMe writes it.
                mArticle = New Article(mArticleID)
                mArticle.SetDenyCreate(True)
                AddHandler mArticle.IdChanged, AddressOf ArticleIdChanged
            End If
            Return mArticle
        End Get
    End Property

    Private Sub ArticleIdChanged(ByVal sender As Object, ByVal e As IdChangedEventArgs)
        ' Changing the article object's ID marks the line changed and raises "Article".
        If ChangeProperty(mArticleID, mArticle.ID) Then OnPropertyChange("Article")
    End Sub

    <PCKAttribute(PropertyType.PCKObject, "", 100, "Farge/størrelse")>
    Public ReadOnly Property SizeColor As SizeColor
        Get
            If mSizeColor Is Nothing Then
                ' The size/colour object is built lazily in the same way, and its handler keeps
                ' mSizeColorID in step with it.
                mSizeColor = New SizeColor(mSizeColorID)
                mSizeColor.SetDenyCreate(True)
                AddHandler mSizeColor.IdChanged, AddressOf SizeColorIdChanged
            End If
            Return mSizeColor
        End Get
    End Property

    Private Sub SizeColorIdChanged(ByVal sender As Object, ByVal e As IdChangedEventArgs)
        If ChangeProperty(mSizeColorID, mSizeColor.ID) Then OnPropertyChange("SizeColor")
    End Sub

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
    ''' Teksten fra håndterminalen, ellers varens navn.
    ''' </summary>
    <PCKAttribute(PropertyType.Text, "", 200, "Beskrivelse")>
    Public Property Description As String
        Get
            ' An empty stored text falls back to the article's name, which builds the Article
            ' object if needed. Saving still writes the stored text, so a line with no text of its
            ' own keeps "" in the table. For example, a stored "" and the article name "Skjorte"
            ' read as "Skjorte" but save as "".
            If mDescription = String.Empty Then Return Article.Name
            Return mDescription
        End Get
        Set(value As String)
            ' Nothing is stored as an empty string, so a line set to Nothing also shows the
            ' article name.
            If ChangeProperty(mDescription, If(value, String.Empty)) Then OnPropertyChange("Description")
        End Set
    End Property
#End Region

#Region "Database"
    Friend Shared ReadOnly Property Columns As ColumnDef()
        Get
            ' Count holds four decimals (decimal(18,4)), while the display format "0.###" shows at
            ' most three.
            Return New ColumnDef() {
                New ColumnDef("HandheldOrderLineID", "int", True, False, String.Empty),
                New ColumnDef("HandheldOrderID", "int", False, "HandheldOrders", "HandheldOrderID"),
                New ColumnDef("ArticleID", "int", False, "Articles", "ArticleID"),
                New ColumnDef("SizeColorID", "int", False, "SizeColors", "SizeColorID"),
                New ColumnDef("Count", "decimal(18,4)", False, False, "0"),
                New ColumnDef("Description", "nvarchar(200)", False)}
        End Get
    End Property

    Protected Overrides Sub InitMe()
        mSqlId = "HandheldOrderLineID"
    End Sub

    Protected Overrides Sub ClearMe()
        mArticleID = 0
        ' Existing objects are cleared, not discarded, so their IdChanged handlers stay attached.
        If mArticle IsNot Nothing Then mArticle.Clear()
        mSizeColorID = 0
        If mSizeColor IsNot Nothing Then mSizeColor.Clear()
        mCount = 0
        mDescription = String.Empty
    End Sub

    Protected Overrides Sub DeleteMe()
        ResetSqlConnection()
        Using cmd As New SqlCommand("delete from HandheldOrderLines where HandheldOrderLineID=@HandheldOrderLineID", SqlCon)
            cmd.Parameters.AddWithValue("HandheldOrderLineID", mID)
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
            ' This uses the same raw-filter and default-ordering rule as the other FetchMe
            ' methods. All reading goes through ReadRow.
            Dim cmd As New SqlCommand("select HandheldOrderLineID, ArticleID, SizeColorID, [Count], Description from HandheldOrderLines" & If(String.IsNullOrEmpty(filter), "", " where " & filter) & If(If(filter, "").ToLower.Contains("order by"), "", " order by HandheldOrderLineID"), SqlCon)
            SqlReader = cmd.ExecuteReader(CommandBehavior.CloseConnection)
        End If
        Return ReadRow(SqlReader, closeReader)
    End Function

    ''' <summary>
    ''' Loads the lines of a parent one row per call, opening a reader on the parent's ID the first
    ''' time. The reader is closed only when the rows run out.
    ''' </summary>
    Private Function FillChild(ByRef SqlDataReader As SqlDataReader, ByVal Parent As IObjectBase) As Boolean Implements IChild.fill
        If SqlDataReader Is Nothing Then
            ResetSqlConnection()
            SqlCon.Open()
            Dim cmd As New SqlCommand("select HandheldOrderLineID, ArticleID, SizeColorID, [Count], Description from HandheldOrderLines where HandheldOrderID=@HandheldOrderID order by HandheldOrderLineID", SqlCon)
            cmd.Parameters.AddWithValue("HandheldOrderID", Parent.ID)
            SqlDataReader = cmd.ExecuteReader(CommandBehavior.CloseConnection)
        End If
        Return ReadRow(SqlDataReader, False)
    End Function

    Private Function ReadRow(ByVal SqlReader As SqlDataReader, ByVal closeReader As Boolean) As Boolean
        Dim found = SqlReader.Read()
        If found Then
            Dim oldID = mID
            mID = SqlReader.GetInt32(0)
            mArticleID = IsNull(SqlReader(1), 0)
            mSizeColorID = IsNull(SqlReader(2), 0)
            ' 0D gives a Decimal default, so mCount gets a decimal 0 when Count is NULL.
            mCount = IsNull(SqlReader(3), 0D)
            mDescription = IsNull(SqlReader(4), String.Empty)
            ' The cached objects are dropped so the next property read builds them from the IDs
            ' just read. The old handlers go away with the old objects.
            mArticle = Nothing
            mSizeColor = Nothing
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
                ' The insert sets the parent order, but the update leaves HandheldOrderID as it
                ' is, so a saved line stays on its first order.
                cmd.CommandText = "insert into HandheldOrderLines (HandheldOrderID, ArticleID, SizeColorID, [Count], Description) values (@HandheldOrderID, @ArticleID, @SizeColorID, @Count, @Description); select cast(scope_identity() as int)"
            Else
                cmd.CommandText = "update HandheldOrderLines set ArticleID=@ArticleID, SizeColorID=@SizeColorID, [Count]=@Count, Description=@Description where HandheldOrderLineID=@HandheldOrderLineID; select @HandheldOrderLineID"
            End If
            cmd.Parameters.AddWithValue("HandheldOrderLineID", mID)
            cmd.Parameters.AddWithValue("HandheldOrderID", If(mOrder Is Nothing, CObj(DBNull.Value), mOrder.ID))
            ' ID 0 is written as NULL in the ArticleID and SizeColorID reference columns instead
            ' of pointing at a missing row.
            cmd.Parameters.AddWithValue("ArticleID", If(mArticleID = 0, CObj(DBNull.Value), mArticleID))
            cmd.Parameters.AddWithValue("SizeColorID", If(mSizeColorID = 0, CObj(DBNull.Value), mSizeColorID))
            cmd.Parameters.AddWithValue("Count", mCount)
            cmd.Parameters.AddWithValue("Description", mDescription)
            SqlCon.Open()
            Try
                Dim oldID = mID
                ' The insert and the update both return the line ID, and IdChanged is raised only
                ' when a new line gets its ID.
                mID = CInt(cmd.ExecuteScalar)
                If oldID <> mID Then OnIdChanged()
            Finally
                SqlCon.Close()
            End Try
        End Using
    End Sub
#End Region
End Class
