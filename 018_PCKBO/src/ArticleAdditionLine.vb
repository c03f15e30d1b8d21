Imports System.Data.SqlClient
Imports PELLANOR

''' <summary>
''' En linje i et varetillegg (tabellen ArticleAdditionLines): en vare, eller en varegruppe 2, som
''' kan velges, med pris, pristype, antall og om varens faktor brukes.
''' </summary>
<PCKClass("Article,ArticleGroup2,Price,PriceType,Count,ApplyFactor", "", "Varetilleggslinje", "Varetilleggslinjer")>
Public Class ArticleAdditionLine
    Inherits ObjectBase
    Implements IChild

    ''' <summary>
    ''' Parent addition. When it is set, SaveMe copies its current ID into mArticleAdditionID. Lines
    ''' created before the parent was saved still get its ID this way.
    ''' </summary>
    Private mArticleAddition As ArticleAddition
    Private mArticleAdditionID As Integer
    Private mArticleID As Integer
    ''' <summary>
    ''' Article and ArticleGroup2 objects are built lazily from the stored IDs. ClearMe and FetchMe
    ''' set them to Nothing, so the next access builds them from the current IDs.
    ''' </summary>
    Private mArticle As Article
    Private mArticleGroup2ID As Integer
    Private mArticleGroup2 As ArticleGroup2
    Private mPrice As Decimal
    Private mPriceType As Integer
    Private mCount As Decimal
    Private mApplyFactor As Boolean

    Public Sub New()
        Init()
    End Sub

    Public Sub New(ByVal ArticleAddition As ArticleAddition)
        Me.New()
        mArticleAddition = ArticleAddition
    End Sub

#Region "Propertys"
    <PCKAttribute(PropertyType.PCKObject, "", 150, "Vare")>
    Public ReadOnly Property Article As Article
        Get
            If mArticle Is Nothing Then
                ' Built from the stored ID even when that is 0. The IdChanged handler copies the
                ' article's new ID into mArticleID. A "Article" change is raised only when
                ' ChangeProperty reports a different value.
                mArticle = New Article(mArticleID)
                mArticle.SetDenyCreate(True)
                AddHandler mArticle.IdChanged, Sub(s, e) If ChangeProperty(mArticleID, mArticle.ID) Then OnPropertyChange("Article")
            End If
            Return mArticle
        End Get
    End Property

    ''' <summary>
    ''' Varegruppen (2) som kan velges fra når linjen ikke har en vare. Settes varegruppenummeret,
    ''' hentes gruppen med det nummeret.
    ''' </summary>
    <PCKAttribute(PropertyType.PCKObject, "", 150, "Varegruppe 2")>
    Public ReadOnly Property ArticleGroup2 As ArticleGroup2
        Get
            If mArticleGroup2 Is Nothing Then
                mArticleGroup2 = New ArticleGroup2(mArticleGroup2ID)
                mArticleGroup2.SetDenyCreate(True)
                ' Same pattern as Article: the group's ID is copied into mArticleGroup2ID when it
                ' changes.
                AddHandler mArticleGroup2.IdChanged, Sub(s, e) If ChangeProperty(mArticleGroup2ID, mArticleGroup2.ID) Then OnPropertyChange("ArticleGroup2")
                ' Also watches the group number, so typing a number can look the group up; see
                ' ArticleGroup2NoChanged.
                AddHandler mArticleGroup2.PropertyChanged, AddressOf ArticleGroup2NoChanged
            End If
            Return mArticleGroup2
        End Get
    End Property

    Private Sub ArticleGroup2NoChanged(ByVal sender As Object, ByVal e As ComponentModel.PropertyChangedEventArgs)
        ' Acts only when ArticleGroup2No changes while the group has no ID. Once a group is loaded
        ' (ID > 0), later number edits are ignored here.
        If e.PropertyName <> "ArticleGroup2No" OrElse mArticleGroup2.ID > 0 Then Return
        Dim no = mArticleGroup2.ArticleGroup2No
        ' Single quotes are doubled so the number can sit inside the filter string. If no group
        ' has that number, the group is cleared. If the fetch gives the group an ID, that ID
        ' reaches mArticleGroup2ID through the IdChanged handler above.
        If Not mArticleGroup2.Fetch("ArticleGroup2No='" & no.Replace("'", "''") & "'") Then mArticleGroup2.Clear()
    End Sub

    <PCKAttribute(PropertyType.Native, "n2", 70, "Pris")>
    Public Property Price As Decimal
        Get
            Return mPrice
        End Get
        Set(value As Decimal)
            If ChangeProperty(mPrice, value) Then OnPropertyChange("Price")
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "0", 50, "Pristype")>
    Public Property PriceType As Integer
        Get
            Return mPriceType
        End Get
        Set(value As Integer)
            If ChangeProperty(mPriceType, value) Then OnPropertyChange("PriceType")
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "0.###", 50, "Antall")>
    Public Property Count As Decimal
        Get
            Return mCount
        End Get
        Set(value As Decimal)
            If ChangeProperty(mCount, value) Then OnPropertyChange("Count")
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "", 50, "Bruk faktor")>
    Public Property ApplyFactor As Boolean
        Get
            Return mApplyFactor
        End Get
        Set(value As Boolean)
            If ChangeProperty(mApplyFactor, value) Then OnPropertyChange("ApplyFactor")
        End Set
    End Property

    <PCKAttribute(PropertyType.Text, "", 150, "Feil", True)>
    Public ReadOnly Property [Error] As String
        Get
            ' At least one of article or group is required; nothing here rejects a line that has
            ' both.
            If mArticleID = 0 AndAlso mArticleGroup2ID = 0 Then Return "Vare eller varegruppe mangler"
            Return String.Empty
        End Get
    End Property
#End Region

#Region "Database"
    Friend Shared ReadOnly Property Columns As ColumnDef()
        Get
            ' ArticleID and ArticleGroup2ID get no default. SaveMe writes NULL for them when they
            ' are 0, and FetchMe reads NULL back as 0.
            Return New ColumnDef() {
                New ColumnDef("ArticleAdditionLineID", "int", True, False, String.Empty),
                New ColumnDef("ArticleAdditionID", "int", False, "ArticleAdditions", "ArticleAdditionID"),
                New ColumnDef("ArticleID", "int", False),
                New ColumnDef("ArticleGroup2ID", "int", False),
                New ColumnDef("Price", "decimal(18,4)", False, False, "0"),
                New ColumnDef("PriceType", "int", False, False, "0"),
                New ColumnDef("Count", "decimal(18,4)", False, False, "0"),
                New ColumnDef("ApplyFactor", "bit", False, False, "0")}
        End Get
    End Property

    Protected Overrides Sub InitMe()
        mSqlId = "ArticleAdditionLineID"
    End Sub

    Protected Overrides Sub ClearMe()
        mArticleAdditionID = 0
        mArticleID = 0
        ' The cached objects are dropped together with their IDs, so later access builds them from
        ' 0.
        mArticle = Nothing
        mArticleGroup2ID = 0
        mArticleGroup2 = Nothing
        mPrice = 0
        mPriceType = 0
        mCount = 0
        mApplyFactor = False
    End Sub

    Protected Overrides Sub DeleteMe()
        ResetSqlConnection()
        Using cmd As New SqlCommand("delete from ArticleAdditionLines where ArticleAdditionLineID=@ID", SqlCon)
            cmd.Parameters.AddWithValue("ID", mID)
            SqlCon.Open()
            Try
                cmd.ExecuteNonQuery()
            Finally
                SqlCon.Close()
            End Try
        End Using
    End Sub

    Private Function FillChild(ByRef SqlReader As SqlDataReader, ByVal Parent As IObjectBase) As Boolean Implements IChild.fill
        mArticleAddition = DirectCast(Parent, ArticleAddition)
        ' Reads the next line of the parent addition from a shared reader, leaving it open for the
        ' following siblings.
        Return FetchMe(SqlReader, "ArticleAdditionID=" & Parent.ID, False)
    End Function

    Protected Overrides Function FetchMe(ByRef SqlReader As SqlDataReader, ByVal filter As String, ByVal closeReader As Boolean) As Boolean
        If SqlReader Is Nothing Then
            ResetSqlConnection()
            SqlCon.Open()
            ' Count is bracketed because COUNT is a SQL keyword. Lines come back in
            ' ArticleAdditionLineID order.
            Dim cmd As New SqlCommand("select ArticleAdditionLineID, ArticleAdditionID, ArticleID, ArticleGroup2ID, Price, PriceType, [Count], ApplyFactor from ArticleAdditionLines" & If(String.IsNullOrWhiteSpace(filter), "", " where " & filter) & " order by ArticleAdditionLineID", SqlCon)
            SqlReader = cmd.ExecuteReader(CommandBehavior.CloseConnection)
        End If
        Dim found = SqlReader.Read()
        If found Then
            Dim oldID = mID
            mID = SqlReader.GetInt32(0)
            mArticleAdditionID = IsNull(SqlReader(1), 0)
            mArticleID = IsNull(SqlReader(2), 0)
            mArticleGroup2ID = IsNull(SqlReader(3), 0)
            mPrice = IsNull(SqlReader(4), 0D)
            mPriceType = IsNull(SqlReader(5), 0)
            mCount = IsNull(SqlReader(6), 0D)
            mApplyFactor = IsNull(SqlReader(7), False)
            ' Cached objects are dropped so Article and ArticleGroup2 are rebuilt from the IDs
            ' just read; otherwise they would still show the previous row's article or group.
            mArticle = Nothing
            mArticleGroup2 = Nothing
            SetObjectState(IObjectBase.ObjectStateEnum.Unchanged)
            SetIsChanged(False)
            If oldID <> mID Then OnIdChanged()
            OnPropertyChange(String.Empty)
        End If
        ' The reader is closed when asked to or when exhausted, so a parent filling its list until
        ' False leaves nothing open.
        If closeReader OrElse Not found Then SqlReader.Close()
        Return found
    End Function

    Protected Overrides Sub SaveMe()
        ' The parent's ID is read at save time, so a parent saved before its lines passes on its
        ' newly assigned ID.
        If mArticleAddition IsNot Nothing Then mArticleAdditionID = mArticleAddition.ID
        ResetSqlConnection()
        Using cmd As SqlCommand = SqlCon.CreateCommand
            If mID = 0 Then
                ' The insert returns scope_identity and the update returns @ID, giving
                ' ExecuteScalar one ID to read either way.
                cmd.CommandText = "insert into ArticleAdditionLines (ArticleAdditionID, ArticleID, ArticleGroup2ID, Price, PriceType, [Count], ApplyFactor) values (@ArticleAdditionID, @ArticleID, @ArticleGroup2ID, @Price, @PriceType, @Count, @ApplyFactor); select cast(scope_identity() as int)"
            Else
                cmd.CommandText = "update ArticleAdditionLines set ArticleAdditionID=@ArticleAdditionID, ArticleID=@ArticleID, ArticleGroup2ID=@ArticleGroup2ID, Price=@Price, PriceType=@PriceType, [Count]=@Count, ApplyFactor=@ApplyFactor where ArticleAdditionLineID=@ID; select @ID"
            End If
            cmd.Parameters.AddWithValue("ID", mID)
            cmd.Parameters.AddWithValue("ArticleAdditionID", mArticleAdditionID)
            ' 0 means "not set" and is stored as NULL. CObj gives both branches the type Object,
            ' so If can return either DBNull or the integer. For example, a line with article 0
            ' and group 7 is saved as NULL and 7.
            cmd.Parameters.AddWithValue("ArticleID", If(mArticleID = 0, CObj(DBNull.Value), mArticleID))
            cmd.Parameters.AddWithValue("ArticleGroup2ID", If(mArticleGroup2ID = 0, CObj(DBNull.Value), mArticleGroup2ID))
            cmd.Parameters.AddWithValue("Price", mPrice)
            cmd.Parameters.AddWithValue("PriceType", mPriceType)
            cmd.Parameters.AddWithValue("Count", mCount)
            cmd.Parameters.AddWithValue("ApplyFactor", mApplyFactor)
            SqlCon.Open()
            Try
                Dim oldID = mID
                mID = CInt(cmd.ExecuteScalar)
                ' For a new line this raises IdChanged, with mID going from 0 to the identity just
                ' assigned.
                If oldID <> mID Then OnIdChanged()
            Finally
                SqlCon.Close()
            End Try
        End Using
    End Sub
#End Region
End Class
