Imports System.Data.SqlClient
Imports PELLANOR

''' <summary>
''' En del av en sammensatt vare (tabellen Components): varen (Parent) består av Count stk. av
''' komponentvaren (Article).
''' </summary>
<PCKClass("Article.ArticleNo,Article.Name,Count,CalculatedCost", "Article.ArticleNo", "Komponent", "Komponenter")>
Public Class Component
    Inherits ObjectBase
    Implements IChild

    ''' <summary>
    ''' FetchMe and FillChild share this select, so ReadRow can rely on columns 0 to 3 in this
    ''' order. Count is bracketed because COUNT is also a SQL function name.
    ''' </summary>
    Private Const SelectSql As String = "select ComponentID, ParentID, ArticleID, [Count] from Components"

    Private mParent As Article
    Private mParentID As Integer
    Private mArticle As Article
    Private mArticleID As Integer
    ''' <summary>
    ''' The default count is 1 here and in ClearMe, but a NULL count read from the database becomes
    ''' 0.
    ''' </summary>
    Private mCount As Decimal = 1

    Public Sub New()
        Init()
    End Sub

    ''' <summary>
    ''' Only the object is stored. mParentID is taken from it in SaveMe, so the parent can still be
    ''' unsaved when this is called.
    ''' </summary>
    Public Sub New(ByVal Parent As Article)
        Me.New()
        mParent = Parent
    End Sub

#Region "Propertys"
    <PCKAttribute(PropertyType.PCKObject, "", 100, "Sammensatt vare")>
    Public ReadOnly Property Parent As Article
        Get
            ' Built lazily from mParentID with SetDenyCreate(True). Unlike Article, it gets no
            ' IdChanged handler, so a parent change is picked up only at SaveMe.
            If mParent Is Nothing Then
                mParent = New Article(mParentID)
                mParent.SetDenyCreate(True)
            End If
            Return mParent
        End Get
    End Property

    <PCKAttribute(PropertyType.PCKObject, "", 100, "Vare")>
    Public ReadOnly Property Article As Article
        Get
            If mArticle Is Nothing Then
                mArticle = New Article(mArticleID)
                mArticle.SetDenyCreate(True)
                ' A named handler is used rather than a lambda so ReadRow can detach it before
                ' dropping the cached article.
                AddHandler mArticle.IdChanged, AddressOf Article_IdChanged
            End If
            Return mArticle
        End Get
    End Property

    ''' <summary>
    ''' Unlike the other classes here, this marks the component Modified and changed without
    ''' checking whether the key differs. It is valid only for a positive ID.
    ''' </summary>
    Private Sub Article_IdChanged(ByVal sender As Object, ByVal e As EventArgs)
        mArticleID = mArticle.ID
        SetObjectState(IObjectBase.ObjectStateEnum.Modified)
        SetIsChanged(True)
        SetIsValid(mArticleID > 0)
        OnPropertyChange("Article")
        ' CalculatedCost depends on the article, so it is raised together with Article.
        OnPropertyChange("CalculatedCost")
    End Sub

    <PCKAttribute(PropertyType.Native, "0.######", 60, "Antall")>
    Public Property Count As Decimal
        Get
            Return mCount
        End Get
        Set(value As Decimal)
            If ChangeProperty(mCount, value) Then
                OnPropertyChange("Count")
                ' CalculatedCost is raised because it is Count times the article cost.
                OnPropertyChange("CalculatedCost")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Kost for antallet: antall ganger komponentvarens kost.
    ''' </summary>
    <PCKAttribute(PropertyType.Native, "n2", 70, "Kost", True)>
    Public ReadOnly Property CalculatedCost As Decimal
        Get
            ' Reading this builds the Article object if none is cached. For example, Count 2.5
            ' with a ComponentCost of 40 gives 100.
            Return mCount * Article.ComponentCost
        End Get
    End Property
#End Region

#Region "Database"
    ''' <summary>
    ''' ParentID and ArticleID both reference Articles.ArticleID. Count uses six decimals, matching
    ''' the display format "0.######".
    ''' </summary>
    Friend Shared ReadOnly Property Columns As ColumnDef()
        Get
            Return New ColumnDef() {
                New ColumnDef("ComponentID", "int", True, False, String.Empty),
                New ColumnDef("ParentID", "int", False, "Articles", "ArticleID"),
                New ColumnDef("ArticleID", "int", False, "Articles", "ArticleID"),
                New ColumnDef("Count", "decimal(18,6)", False, False, "0")}
        End Get
    End Property

    Protected Overrides Sub InitMe()
        mSqlId = "ComponentID"
    End Sub

    ''' <summary>
    ''' mParent is not reset here, so a component created for a parent keeps that parent object.
    ''' </summary>
    Protected Overrides Sub ClearMe()
        mParentID = 0
        mArticleID = 0
        mArticle = Nothing
        mCount = 1
    End Sub

    Protected Overrides Sub DeleteMe()
        ResetSqlConnection()
        Using cmd As New SqlCommand("delete from Components where ComponentID=@ComponentID", SqlCon)
            cmd.Parameters.AddWithValue("ComponentID", mID)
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
            ' A null filter is treated as empty. A filter that already contains "order by", in any
            ' case, suppresses the default order. For example, "ParentID=5 order by ArticleID"
            ' becomes "... where ParentID=5 order by ArticleID".
            Dim cmd As New SqlCommand(SelectSql & If(String.IsNullOrEmpty(filter), "", " where " & filter) & If(If(filter, "").ToLower.Contains("order by"), "", " order by ComponentID"), SqlCon)
            SqlReader = cmd.ExecuteReader(CommandBehavior.CloseConnection)
        End If
        Return ReadRow(SqlReader, closeReader)
    End Function

    ''' <summary>
    ''' The parent's key is passed as a parameter, and ReadRow is called with False. The reader
    ''' therefore stays open and the caller passes it back to fetch each next row until none is
    ''' found.
    ''' </summary>
    Private Function FillChild(ByRef SqlDataReader As SqlDataReader, ByVal Parent As IObjectBase) As Boolean Implements IChild.fill
        If SqlDataReader Is Nothing Then
            ResetSqlConnection()
            SqlCon.Open()
            Dim cmd As New SqlCommand(SelectSql & " where ParentID=@ID order by ComponentID", SqlCon)
            cmd.Parameters.AddWithValue("ID", Parent.ID)
            SqlDataReader = cmd.ExecuteReader(CommandBehavior.CloseConnection)
        End If
        Return ReadRow(SqlDataReader, False)
    End Function

    ''' <summary>
    ''' Shared by FetchMe and FillChild to load one row and reset change tracking.
    ''' </summary>
    Private Function ReadRow(ByVal SqlReader As SqlDataReader, ByVal closeReader As Boolean) As Boolean
        Dim found = SqlReader.Read()
        If found Then
            Dim oldID = mID
            mID = SqlReader.GetInt32(0)
            mParentID = IsNull(SqlReader(1), 0)
            mArticleID = IsNull(SqlReader(2), 0)
            mCount = IsNull(SqlReader(3), 0D)
            ' The cached parent is kept when it already has the row's parent key. Otherwise it is
            ' dropped so the Parent property rebuilds it.
            If mParent IsNot Nothing AndAlso mParent.ID <> mParentID Then mParent = Nothing
            ' The handler is removed before the cached article is dropped, so that article can no
            ' longer write its ID into this component.
            If mArticle IsNot Nothing Then
                RemoveHandler mArticle.IdChanged, AddressOf Article_IdChanged
                mArticle = Nothing
            End If
            ' A row read from the database is marked valid even when its ArticleID is 0. SaveMe is
            ' what rejects a missing article.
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
        ' Keys are refreshed from the cached objects, then a component without an article raises a
        ' WarningException before any connection is opened.
        If mParent IsNot Nothing Then mParentID = mParent.ID
        If mArticle IsNot Nothing Then mArticleID = mArticle.ID
        If mArticleID = 0 Then Throw New ComponentModel.WarningException("Komponenten mangler vare")
        ResetSqlConnection()
        Using cmd As SqlCommand = SqlCon.CreateCommand
            ' An insert returns scope_identity() and an update returns @ComponentID, so
            ' ExecuteScalar gives the key either way.
            If mID = 0 Then
                cmd.CommandText = "insert into Components (ParentID, ArticleID, [Count]) values (@ParentID, @ArticleID, @Count); select cast(scope_identity() as int)"
            Else
                cmd.CommandText = "update Components set ParentID=@ParentID, ArticleID=@ArticleID, [Count]=@Count where ComponentID=@ComponentID; select @ComponentID"
            End If
            cmd.Parameters.AddWithValue("ComponentID", mID)
            cmd.Parameters.AddWithValue("ParentID", mParentID)
            cmd.Parameters.AddWithValue("ArticleID", mArticleID)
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
