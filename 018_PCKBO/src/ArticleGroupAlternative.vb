Imports System.Data.SqlClient
Imports PELLANOR

''' <summary>
''' Et alternativ til varene i en varegruppe (tabellen ArticleGroupAlternatives), med
''' prisendringen alternativet gir.
''' </summary>
<PCKClass("Alternative,PriceChange", "Alternative", "Alternativ", "Alternativer")>
Public Class ArticleGroupAlternative
    Inherits ObjectBase
    Implements IChild

    ''' <summary>
    ''' The group whose ID is written as MainGroupID when a new row is inserted. Only the
    ''' constructor that takes a group sets it, so after the parameterless constructor it is
    ''' Nothing.
    ''' </summary>
    Private ReadOnly mMainGroup As MainGroup
    Private mAlternative As String
    Private mPriceChange As Decimal

    ''' <summary>
    ''' Uten gruppe; rutenettet kan bare legge til nye rader i en liste når typen har denne
    ''' konstruktøren (listen lager dem med gruppen).
    ''' </summary>
    Public Sub New()
        Init()
    End Sub

    Public Sub New(ByVal MainGroup As MainGroup)
        mMainGroup = MainGroup
        Init()
    End Sub

#Region "Propertys"
    <PCKAttribute(PropertyType.Text, "", 150, "Alternativ")>
    Public Property Alternative As String
        Get
            Return mAlternative
        End Get
        Set(value As String)
            ' Validity follows the alternative text alone. Nothing, an empty string or whitespace
            ' such as "  " marks the object invalid, and any other text marks it valid.
            ' PriceChange never affects validity.
            If ChangeProperty(mAlternative, value) Then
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
    ''' Table layout for ArticleGroupAlternatives. The key is an int identity. MainGroupID refers to
    ''' MainGroups.MainGroupID. The alternative text is limited to 50 characters in the database.
    ''' PriceChange is stored with four decimals and defaults to 0.
    ''' </summary>
    Friend Shared ReadOnly Property Columns As ColumnDef()
        Get
            Return New ColumnDef() {
                New ColumnDef("ArticleGroupAlternativeID", "int", True, False, String.Empty),
                New ColumnDef("MainGroupID", "int", False, "MainGroups", "MainGroupID"),
                New ColumnDef("Alternative", "nvarchar(50)", False),
                New ColumnDef("PriceChange", "decimal(18,4)", False, False, "0")}
        End Get
    End Property

    Protected Overrides Sub InitMe()
        ' The key column name used by the base class, matching the first entry in Columns.
        mSqlId = "ArticleGroupAlternativeID"
    End Sub

    Protected Overrides Sub ClearMe()
        ' mMainGroup is read-only, so clearing keeps the object tied to its group.
        mAlternative = String.Empty
        mPriceChange = 0
    End Sub

    Protected Overrides Sub DeleteMe()
        ResetSqlConnection()
        ' The shared connection is opened only for this command and closed in Finally, even when
        ' the delete throws.
        Using cmd As New SqlCommand("delete from ArticleGroupAlternatives where ArticleGroupAlternativeID=@ArticleGroupAlternativeID", SqlCon)
            cmd.Parameters.AddWithValue("ArticleGroupAlternativeID", mID)
            SqlCon.Open()
            Try
                cmd.ExecuteNonQuery()
            Finally
                SqlCon.Close()
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Reads one row per call. With no reader, it runs the select and hands the reader back through
    ''' ByRef, so later calls continue with the next row. CommandBehavior.CloseConnection makes
    ''' closing the reader close the connection too.
    ''' </summary>
    Protected Overrides Function FetchMe(ByRef SqlReader As SqlDataReader, ByVal filter As String, ByVal closeReader As Boolean) As Boolean
        If SqlReader Is Nothing Then
            ResetSqlConnection()
            SqlCon.Open()
            ' The filter is placed after "where" as it stands. If it contains "order by" in any
            ' case, the default ordering by ArticleGroupAlternativeID is left out, so
            ' "MainGroupID=3 order by Alternative" supplies its own order. MainGroupID is not
            ' selected, so a fetched object keeps the group it was built with.
            Dim cmd As New SqlCommand("select ArticleGroupAlternativeID, Alternative, PriceChange from ArticleGroupAlternatives" & If(String.IsNullOrEmpty(filter), "", " where " & filter) & If(filter IsNot Nothing AndAlso filter.ToLower.Contains("order by"), "", " order by ArticleGroupAlternativeID"), SqlCon)
            SqlReader = cmd.ExecuteReader(CommandBehavior.CloseConnection)
        End If
        Dim found = SqlReader.Read()
        If found Then
            ' The old key is kept so OnIdChanged fires only when the row's key differs. Re-reading
            ' ID 7 into an object already at 7 raises no ID change.
            Dim oldID = mID
            mID = SqlReader.GetInt32(0)
            mAlternative = IsNull(SqlReader(1), String.Empty)
            mPriceChange = IsNull(SqlReader(2), 0D)
            ' A loaded row is marked unchanged and valid, even when its Alternative is blank in
            ' the table.
            SetObjectState(IObjectBase.ObjectStateEnum.Unchanged)
            SetIsChanged(False)
            SetIsValid(True)
            If oldID <> mID Then OnIdChanged()
            OnPropertyChange(String.Empty)
        End If
        ' With closeReader False, the reader stays open for the next call until Read returns
        ' False. At that point it is closed here, and the connection closes with it.
        If closeReader OrElse Not found Then SqlReader.Close()
        Return found
    End Function

    ''' <summary>
    ''' Leser gruppens alternativer ett for ett; første kall (uten leser) kjører spørringen.
    ''' </summary>
    Public Function Fill(ByRef SqlDataReader As SqlDataReader, ByVal Parent As IObjectBase) As Boolean Implements IChild.fill
        ' The first call, with no reader, selects only the rows whose MainGroupID equals
        ' Parent.ID, ordered by key. Each later call passes the same reader back and gets the next
        ' row.
        If SqlDataReader Is Nothing Then
            ResetSqlConnection()
            SqlCon.Open()
            Dim cmd As New SqlCommand("select ArticleGroupAlternativeID, Alternative, PriceChange from ArticleGroupAlternatives where MainGroupID=@MainGroupID order by ArticleGroupAlternativeID", SqlCon)
            cmd.Parameters.AddWithValue("MainGroupID", Parent.ID)
            SqlDataReader = cmd.ExecuteReader(CommandBehavior.CloseConnection)
        End If
        ' The reader is already set here, so FetchMe skips its own query, ignores the filter and
        ' never closes early.
        Return FetchMe(SqlDataReader, Nothing, False)
    End Function

    Protected Overrides Sub SaveMe()
        ResetSqlConnection()
        Using cmd As SqlCommand = SqlCon.CreateCommand
            ' mID = 0 means the row has never been saved, so it is inserted and scope_identity
            ' returns the new key. Otherwise it is updated and the key is selected back, so
            ' ExecuteScalar yields an int in both cases.
            If mID = 0 Then
                cmd.CommandText = "insert into ArticleGroupAlternatives (MainGroupID, Alternative, PriceChange) values (@MainGroupID, @Alternative, @PriceChange); select cast(scope_identity() as int)"
            Else
                cmd.CommandText = "update ArticleGroupAlternatives set Alternative=@Alternative, PriceChange=@PriceChange where ArticleGroupAlternativeID=@ArticleGroupAlternativeID; select @ArticleGroupAlternativeID"
            End If
            ' Both key parameters are always added, and each statement uses only the ones it
            ' names. The update never sets MainGroupID, so saving cannot move a row to another
            ' group.
            cmd.Parameters.AddWithValue("ArticleGroupAlternativeID", mID)
            cmd.Parameters.AddWithValue("MainGroupID", mMainGroup.ID)
            cmd.Parameters.AddWithValue("Alternative", If(mAlternative, String.Empty))
            cmd.Parameters.AddWithValue("PriceChange", mPriceChange)
            SqlCon.Open()
            Try
                Dim oldID = mID
                ' After an insert, mID goes from 0 to the new identity, for example 42, and
                ' OnIdChanged fires. An update returns the same key and raises nothing.
                mID = CInt(cmd.ExecuteScalar)
                If oldID <> mID Then OnIdChanged()
            Finally
                SqlCon.Close()
            End Try
        End Using
    End Sub
#End Region
End Class
