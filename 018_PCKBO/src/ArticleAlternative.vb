Imports System.Data.SqlClient
Imports PELLANOR

''' <summary>
''' Et alternativ som kan velges på en vare (tabellen ArticleAlternatives), med prisendringen
''' alternativet gir.
''' </summary>
<PCKClass("Alternative,PriceChange", "Alternative", "Alternativ", "Alternativer")>
Public Class ArticleAlternative
    Inherits ObjectBase
    Implements IChild

    ''' <summary>
    ''' The owning article is fixed for this object's lifetime. SaveMe reads its ID at save time to
    ''' fill ArticleID, so the article must already have an ID before an alternative is inserted.
    ''' </summary>
    Private ReadOnly mArticle As Article
    Private mAlternative As String = String.Empty
    ''' <summary>
    ''' The amount this alternative adds to or subtracts from the article's price. Columns stores it
    ''' as decimal(18,4), while the attribute displays it with format n2.
    ''' </summary>
    Private mPriceChange As Decimal

    Public Sub New(ByVal Article As Article)
        mArticle = Article
        Init()
    End Sub

#Region "Propertys"
    <PCKAttribute(PropertyType.Text, "", 150, "Alternativ")>
    Public Property Alternative As String
        Get
            Return mAlternative
        End Get
        Set(value As String)
            ' A Nothing value is stored as String.Empty, so the getter never returns Nothing.
            ' Validity is judged on the incoming value, so a blank or whitespace-only alternative
            ' marks the object invalid.
            If ChangeProperty(mAlternative, If(value, String.Empty)) Then
                SetIsValid(Not String.IsNullOrWhiteSpace(value))
                OnPropertyChange("Alternative")
            End If
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "n2", 80, "Prisendring")>
    Public Property PriceChange As Decimal
        Get
            Return mPriceChange
        End Get
        Set(value As Decimal)
            If ChangeProperty(mPriceChange, value) Then OnPropertyChange("PriceChange")
        End Set
    End Property
#End Region

#Region "Database"
    ''' <summary>
    ''' The table shape is an identity key, an ArticleID referencing Articles.ArticleID, a
    ''' 50-character text, and a price change that defaults to 0.
    ''' </summary>
    Friend Shared ReadOnly Property Columns As ColumnDef()
        Get
            Return New ColumnDef() {
                New ColumnDef("ArticleAlternativeID", "int", True, False, String.Empty),
                New ColumnDef("ArticleID", "int", False, "Articles", "ArticleID"),
                New ColumnDef("Alternative", "nvarchar(50)", False),
                New ColumnDef("PriceChange", "decimal(18,4)", False, False, "0")}
        End Get
    End Property

    Protected Overrides Sub InitMe()
        ' The key column name matches the parameter name used in DeleteMe and SaveMe.
        mSqlId = "ArticleAlternativeID"
    End Sub

    Protected Overrides Sub ClearMe()
        mAlternative = String.Empty
        mPriceChange = 0
    End Sub

    Protected Overrides Sub DeleteMe()
        ResetSqlConnection()
        ' Only the row whose key equals mID is removed. The Finally block closes the connection
        ' even if the command throws.
        Using cmd As New SqlCommand("delete from ArticleAlternatives where ArticleAlternativeID=@ArticleAlternativeID", SqlCon)
            cmd.Parameters.AddWithValue("ArticleAlternativeID", mID)
            SqlCon.Open()
            Try
                cmd.ExecuteNonQuery()
            Finally
                SqlCon.Close()
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Loads the next row into this object. When SqlReader is Nothing, a new query is opened: "
    ''' where " plus the filter is appended if a filter is given, and key ordering is added unless
    ''' the filter already contains "order by" in any letter case. For example, filter "PriceChange
    ''' &gt; 0" gives "... where PriceChange &gt; 0 order by ArticleAlternativeID". The reader goes
    ''' back ByRef so the caller can keep calling to walk the rows.
    ''' </summary>
    Protected Overrides Function FetchMe(ByRef SqlReader As SqlDataReader, ByVal filter As String, ByVal closeReader As Boolean) As Boolean
        If SqlReader Is Nothing Then
            ResetSqlConnection()
            SqlCon.Open()
            Dim cmd As New SqlCommand("select ArticleAlternativeID, Alternative, PriceChange from ArticleAlternatives" & If(String.IsNullOrEmpty(filter), "", " where " & filter) & If(If(filter, "").ToLower.Contains("order by"), "", " order by ArticleAlternativeID"), SqlCon)
            ' CloseConnection ties SqlCon to the reader, so closing the reader below also closes
            ' the connection.
            SqlReader = cmd.ExecuteReader(CommandBehavior.CloseConnection)
        End If
        Dim found = SqlReader.Read()
        If found Then
            ' The previous key is kept so IdChanged fires only when the loaded row has a different
            ' ID.
            Dim oldID = mID
            mID = SqlReader.GetInt32(0)
            mAlternative = IsNull(SqlReader(1), String.Empty)
            mPriceChange = IsNull(SqlReader(2), 0D)
            SetObjectState(IObjectBase.ObjectStateEnum.Unchanged)
            SetIsChanged(False)
            SetIsValid(True)
            If oldID <> mID Then OnIdChanged()
            OnPropertyChange(String.Empty)
        End If
        ' The reader stays open for the next row unless closeReader is set or no row was read. A
        ' False return therefore always leaves the reader closed.
        If closeReader OrElse Not found Then SqlReader.Close()
        Return found
    End Function

    ''' <summary>
    ''' On the first call, opens a reader over the parent's alternatives by ArticleID in key order;
    ''' later calls reuse that reader. closeReader is False, so each call advances one row until
    ''' FetchMe returns False.
    ''' </summary>
    Private Function FillChild(ByRef SqlDataReader As SqlDataReader, ByVal Parent As IObjectBase) As Boolean Implements IChild.fill
        If SqlDataReader Is Nothing Then
            ResetSqlConnection()
            SqlCon.Open()
            Dim cmd As New SqlCommand("select ArticleAlternativeID, Alternative, PriceChange from ArticleAlternatives where ArticleID=@ArticleID order by ArticleAlternativeID", SqlCon)
            cmd.Parameters.AddWithValue("ArticleID", Parent.ID)
            SqlDataReader = cmd.ExecuteReader(CommandBehavior.CloseConnection)
        End If
        Return FetchMe(SqlDataReader, Nothing, False)
    End Function

    Protected Overrides Sub SaveMe()
        ResetSqlConnection()
        Using cmd As SqlCommand = SqlCon.CreateCommand
            ' An ID of 0 means the row is not yet stored, so it is inserted and scope_identity()
            ' returns the new key. Otherwise the row is updated and the same ID is selected back,
            ' so ExecuteScalar yields the key in both cases.
            If mID = 0 Then
                cmd.CommandText = "insert into ArticleAlternatives (ArticleID, Alternative, PriceChange) values (@ArticleID, @Alternative, @PriceChange); select cast(scope_identity() as int)"
            Else
                cmd.CommandText = "update ArticleAlternatives set Alternative=@Alternative, PriceChange=@PriceChange where ArticleAlternativeID=@ArticleAlternativeID; select @ArticleAlternativeID"
            End If
            ' All parameters are added for both statements. Each statement ignores the parameter
            ' it does not reference.
            cmd.Parameters.AddWithValue("ArticleAlternativeID", mID)
            cmd.Parameters.AddWithValue("ArticleID", mArticle.ID)
            cmd.Parameters.AddWithValue("Alternative", mAlternative)
            cmd.Parameters.AddWithValue("PriceChange", mPriceChange)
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
