Imports System.Data.SqlClient
Imports PELLANOR

''' <summary>
''' En favorittvare for en ansatt (tabellen FavouriteArticles); ansatt 0 betyr alle ansatte.
''' </summary>
<PCKClass("Article", "Article", "Favorittvare", "Favorittvarer")>
Public Class FavouriteArticle
    Inherits ObjectBase

    ''' <summary>
    ''' Both objects are created once and kept for the life of the favourite. ClearMe clears them
    ''' instead of replacing them, so the IdChanged handler added in the constructor stays attached
    ''' to the same Article.
    ''' </summary>
    Private mEmployee As New Employee
    Private mArticle As New Article

    Public Sub New()
        Init()
        ' A new favourite starts invalid and only becomes valid once its article gets an ID above
        ' 0.
        SetIsValid(False)
        AddHandler mArticle.IdChanged, AddressOf ArticleIdChanged
    End Sub

    ''' <summary>
    ''' En favoritt må ha en vare.
    ''' </summary>
    Private Sub ArticleIdChanged(ByVal sender As Object, ByVal e As IdChangedEventArgs)
        ' Validity follows the article ID: an ID of 0 (no article) or lower makes the favourite
        ' invalid again.
        SetIsValid(mArticle.ID > 0)
    End Sub

    <PCKAttribute(PropertyType.PCKObject, "", 150, "Ansatt")>
    Public ReadOnly Property Employee As Employee
        Get
            Return mEmployee
        End Get
    End Property

    <PCKAttribute(PropertyType.PCKObject, "", 150, "Vare", False, True)>
    Public ReadOnly Property Article As Article
        Get
            Return mArticle
        End Get
    End Property

#Region "Database"
    Friend Shared ReadOnly Property Columns As ColumnDef()
        Get
            Return New ColumnDef() {
                New ColumnDef("FavouriteArticleID", "int", True, False, String.Empty),
                New ColumnDef("EmployeeID", "int", False, False, "0"),
                New ColumnDef("ArticleID", "int", False, False, "0")}
        End Get
    End Property

    Protected Overrides Sub InitMe()
        mSqlId = "FavouriteArticleID"
    End Sub

    Protected Overrides Sub ClearMe()
        mEmployee.Clear()
        mArticle.Clear()
    End Sub

    ''' <summary>
    ''' Only this one row is removed, chosen by mID; the employee and the article are not touched.
    ''' </summary>
    Protected Overrides Sub DeleteMe()
        ResetSqlConnection()
        Using cmd As New SqlCommand("delete from FavouriteArticles where FavouriteArticleID=@FavouriteArticleID", SqlCon)
            cmd.Parameters.AddWithValue("FavouriteArticleID", mID)
            SqlCon.Open()
            Try
                cmd.ExecuteNonQuery()
            Finally
                SqlCon.Close()
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Without a reader, a query is opened with the filter text placed as-is after "where". If the
    ''' filter contains "order by", the default ordering is left out so the filter's own ordering is
    ''' used. Each call reads one row. The caller passes the same reader back to read the next row,
    ''' and CloseConnection makes closing the reader also close SqlCon.
    ''' </summary>
    Protected Overrides Function FetchMe(ByRef SqlReader As SqlDataReader, ByVal filter As String, ByVal closeReader As Boolean) As Boolean
        If SqlReader Is Nothing Then
            ResetSqlConnection()
            SqlCon.Open()
            Dim cmd As New SqlCommand("select FavouriteArticleID, EmployeeID, ArticleID from FavouriteArticles" & If(String.IsNullOrEmpty(filter), "", " where " & filter) & If(filter IsNot Nothing AndAlso filter.ToLower.Contains("order by"), "", " order by FavouriteArticleID"), SqlCon)
            SqlReader = cmd.ExecuteReader(CommandBehavior.CloseConnection)
        End If
        Dim found = SqlReader.Read()
        If found Then
            Dim oldID = mID
            mID = SqlReader.GetInt32(0)
            ' NULL columns are read as 0, which for the employee means all employees.
            mEmployee.ID = IsNull(SqlReader(1), 0)
            mArticle.ID = IsNull(SqlReader(2), 0)
            SetObjectState(IObjectBase.ObjectStateEnum.Unchanged)
            SetIsChanged(False)
            ' A row read from the table counts as valid even if its ArticleID is 0.
            SetIsValid(True)
            If oldID <> mID Then OnIdChanged()
            OnPropertyChange(String.Empty)
        End If
        ' The reader is closed when the caller asks for it, or when no row is left, so a loop that
        ' reads to the end always ends with it closed.
        If closeReader OrElse Not found Then SqlReader.Close()
        Return found
    End Function

    Protected Overrides Sub SaveMe()
        ResetSqlConnection()
        Using cmd As SqlCommand = SqlCon.CreateCommand
            ' ID 0 means the row is new. The insert returns the new identity and the update
            ' returns the same ID, so ExecuteScalar gives the row ID in both cases.
            If mID = 0 Then
                cmd.CommandText = "insert into FavouriteArticles (EmployeeID, ArticleID) values (@EmployeeID, @ArticleID); select cast(scope_identity() as int)"
            Else
                cmd.CommandText = "update FavouriteArticles set EmployeeID=@EmployeeID, ArticleID=@ArticleID where FavouriteArticleID=@FavouriteArticleID; select @FavouriteArticleID"
            End If
            cmd.Parameters.AddWithValue("FavouriteArticleID", mID)
            cmd.Parameters.AddWithValue("EmployeeID", mEmployee.ID)
            cmd.Parameters.AddWithValue("ArticleID", mArticle.ID)
            SqlCon.Open()
            Try
                Dim oldID = mID
                mID = CInt(cmd.ExecuteScalar)
                ' IdChanged is raised only on the first save, when the ID goes from 0 to the new
                ' identity.
                If oldID <> mID Then OnIdChanged()
            Finally
                SqlCon.Close()
            End Try
        End Using
    End Sub
#End Region
End Class
