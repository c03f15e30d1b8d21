Imports System.Data.SqlClient
Imports PELLANOR

''' <summary>
''' Felles for de tretten varekategoriene (ArticleCategory1..13): kategori N har navnet sitt i
''' tabellen ArticleCategoriesN med nøkkelen ArticleCategoryNID. Overskriften på kategorien står
''' på varens egenskap ArticleCategoryN.
''' </summary>
Public MustInherit Class ArticleCategory
    Inherits ObjectBase

    ''' <summary>
    ''' The table name comes from the category number; for example, No 7 gives "ArticleCategories7".
    ''' It is concatenated with mSqlId into every SQL statement below.
    ''' </summary>
    Private ReadOnly mTable As String
    Private mName As String = String.Empty

    ''' <summary>
    ''' mSqlId is set here rather than in InitMe because it depends on No; for example, No 3 gives
    ''' "ArticleCategory3ID". Both names are in place before Init runs.
    ''' </summary>
    Protected Sub New(ByVal No As Integer)
        mTable = "ArticleCategories" & No
        mSqlId = "ArticleCategory" & No & "ID"
        Init()
    End Sub

    ''' <summary>
    ''' The name is written straight to the field, bypassing ChangeProperty, so no change notice or
    ''' validity update is raised.
    ''' </summary>
    Protected Sub New(ByVal No As Integer, ByVal Name As String)
        Me.New(No)
        mName = Name
    End Sub

    Public Overrides Function ToString() As String
        Return mName
    End Function

#Region "Propertys"
    <PCKAttribute(PropertyType.Text, "", 150, "Navn")>
    Public Property Name As String
        Get
            Return mName
        End Get
        Set(value As String)
            If ChangeProperty(mName, value) Then
                SetIsValid(Not String.IsNullOrWhiteSpace(value))
                OnPropertyChange("Name")
            End If
        End Set
    End Property
#End Region

#Region "Database"
    ''' <summary>
    ''' The column list is per category number. The key column follows the same pattern as mSqlId;
    ''' for example, No 12 gives ArticleCategory12ID.
    ''' </summary>
    Friend Shared ReadOnly Property Columns(ByVal No As Integer) As ColumnDef()
        Get
            Return New ColumnDef() {
                New ColumnDef("ArticleCategory" & No & "ID", "int", True, False, String.Empty),
                New ColumnDef("Name", "nvarchar(50)", False)}
        End Get
    End Property

    ''' <summary>
    ''' Left empty because the constructor has already set mTable and mSqlId.
    ''' </summary>
    Protected Overrides Sub InitMe()
    End Sub

    Protected Overrides Sub ClearMe()
        mName = String.Empty
    End Sub

    Protected Overrides Sub DeleteMe()
        ResetSqlConnection()
        ' The parameter is named @ID rather than after the column, because the column name changes
        ' with the category number.
        Using cmd As New SqlCommand("delete from " & mTable & " where " & mSqlId & "=@ID", SqlCon)
            cmd.Parameters.AddWithValue("ID", mID)
            SqlCon.Open()
            Try
                cmd.ExecuteNonQuery()
            Finally
                SqlCon.Close()
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Follows the same reader-walking contract as the other FetchMe methods, but builds the query
    ''' from mTable and mSqlId. A Nothing filter skips the "order by" check and gets the default key
    ''' ordering.
    ''' </summary>
    Protected Overrides Function FetchMe(ByRef SqlReader As SqlDataReader, ByVal filter As String, ByVal closeReader As Boolean) As Boolean
        If SqlReader Is Nothing Then
            ResetSqlConnection()
            SqlCon.Open()
            Dim cmd As New SqlCommand("select " & mSqlId & ", Name from " & mTable & If(String.IsNullOrEmpty(filter), "", " where " & filter) & If(filter IsNot Nothing AndAlso filter.ToLower.Contains("order by"), "", " order by " & mSqlId), SqlCon)
            SqlReader = cmd.ExecuteReader(CommandBehavior.CloseConnection)
        End If
        Dim found = SqlReader.Read()
        If found Then
            Dim oldID = mID
            mID = SqlReader.GetInt32(0)
            mName = IsNull(SqlReader(1), String.Empty)
            SetObjectState(IObjectBase.ObjectStateEnum.Unchanged)
            SetIsChanged(False)
            SetIsValid(True)
            If oldID <> mID Then OnIdChanged()
            OnPropertyChange(String.Empty)
        End If
        ' A False return always leaves the reader, and through CloseConnection the connection,
        ' closed.
        If closeReader OrElse Not found Then SqlReader.Close()
        Return found
    End Function

    Protected Overrides Sub SaveMe()
        ResetSqlConnection()
        Using cmd As SqlCommand = SqlCon.CreateCommand
            ' An ID of 0 triggers an insert that returns the new identity; otherwise an update
            ' selects @ID back. mID is replaced either way.
            If mID = 0 Then
                cmd.CommandText = "insert into " & mTable & " (Name) values (@Name); select cast(scope_identity() as int)"
            Else
                cmd.CommandText = "update " & mTable & " set Name=@Name where " & mSqlId & "=@ID; select @ID"
            End If
            cmd.Parameters.AddWithValue("ID", mID)
            ' A Nothing name is sent as an empty string, matching the value ClearMe sets.
            cmd.Parameters.AddWithValue("Name", If(mName, String.Empty))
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
