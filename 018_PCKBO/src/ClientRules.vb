Imports System.Data.SqlClient
Imports PELLANOR

''' <summary>
''' En regel for PCKLink-importen (tabellen ClientRules): for varer i hovedgruppen og/eller
''' varegruppe 2 (tom = alle) beholdes den lokale utprisen og/eller innprisen.
''' </summary>
<PCKClass("MainGroup,ArticleGroup2,DoNotImportPrice,DoNotImportPurchasePrice", "", "Importregel", "Importregler")>
Public Class ClientRules
    Inherits ObjectBase

    ''' <summary>
    ''' Both group IDs use 0 as a wildcard: 0 means every main group, or every article group 2.
    ''' </summary>
    Private mMainGroupID As Integer
    Private mArticleGroup2ID As Integer
    ''' <summary>
    ''' These two flags tell the import which local prices to keep for the articles this rule
    ''' matches.
    ''' </summary>
    Private mDoNotImportPrice As Boolean
    Private mDoNotImportPurchasePrice As Boolean

    ''' <summary>
    ''' Only Init is called here. The fields' default values, 0 and False, already equal what
    ''' ClearMe sets.
    ''' </summary>
    Public Sub New()
        Init()
    End Sub

#Region "Propertys"
    <PCKAttribute(PropertyType.Native, "", 60, "Hovedgruppe")>
    Public Property MainGroupID As Integer
        Get
            Return mMainGroupID
        End Get
        Set(value As Integer)
            If ChangeProperty(mMainGroupID, value) Then OnPropertyChange("MainGroupID")
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "", 60, "Varegruppe 2")>
    Public Property ArticleGroup2ID As Integer
        Get
            Return mArticleGroup2ID
        End Get
        Set(value As Integer)
            If ChangeProperty(mArticleGroup2ID, value) Then OnPropertyChange("ArticleGroup2ID")
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "", 60, "Behold utpris")>
    Public Property DoNotImportPrice As Boolean
        Get
            Return mDoNotImportPrice
        End Get
        Set(value As Boolean)
            If ChangeProperty(mDoNotImportPrice, value) Then OnPropertyChange("DoNotImportPrice")
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "", 60, "Behold innpris")>
    Public Property DoNotImportPurchasePrice As Boolean
        Get
            Return mDoNotImportPurchasePrice
        End Get
        Set(value As Boolean)
            If ChangeProperty(mDoNotImportPurchasePrice, value) Then OnPropertyChange("DoNotImportPurchasePrice")
        End Set
    End Property

    ''' <summary>
    ''' Sann når regelen gjelder varen.
    ''' </summary>
    Public Function HasRule(ByVal Article As Article) As Boolean
        ' Each half passes when its ID is 0 or equals the article's group ID. For example,
        ' MainGroupID 5 with ArticleGroup2ID 0 matches every article whose MainGroup.ID is 5, and
        ' both at 0 match every article. Because of OrElse, a group is read from the article only
        ' when a non-zero ID has to be compared.
        Return (mMainGroupID = 0 OrElse Article.MainGroup.ID = mMainGroupID) AndAlso (mArticleGroup2ID = 0 OrElse Article.ArticleGroup2.ID = mArticleGroup2ID)
    End Function
#End Region

#Region "Database"
    ''' <summary>
    ''' Column list for ClientRules. Every column after the key carries "0" as its default text,
    ''' matching the wildcard and False values of a cleared rule.
    ''' </summary>
    Friend Shared ReadOnly Property Columns As ColumnDef()
        Get
            Return New ColumnDef() {
                New ColumnDef("ClientRulesID", "int", True, False, String.Empty),
                New ColumnDef("MainGroupID", "int", False, False, "0"),
                New ColumnDef("ArticleGroup2ID", "int", False, False, "0"),
                New ColumnDef("DoNotImportPrice", "bit", False, False, "0"),
                New ColumnDef("DoNotImportPurchasePrice", "bit", False, False, "0")}
        End Get
    End Property

    Protected Overrides Sub InitMe()
        ' Names ClientRulesID as the key column for this type.
        mSqlId = "ClientRulesID"
    End Sub

    ''' <summary>
    ''' Neither ClearMe nor FetchMe touches IsValid for this type.
    ''' </summary>
    Protected Overrides Sub ClearMe()
        mMainGroupID = 0
        mArticleGroup2ID = 0
        mDoNotImportPrice = False
        mDoNotImportPurchasePrice = False
    End Sub

    Protected Overrides Sub DeleteMe()
        ResetSqlConnection()
        ' The row is deleted by its key. Finally closes the connection even when the command
        ' throws.
        Using cmd As New SqlCommand("delete from ClientRules where ClientRulesID=@ID", SqlCon)
            cmd.Parameters.AddWithValue("ID", mID)
            SqlCon.Open()
            Try
                cmd.ExecuteNonQuery()
            Finally
                SqlCon.Close()
            End Try
        End Using
    End Sub

    Protected Overrides Function FetchMe(ByRef SqlReader As SqlDataReader, ByVal filter As String, ByVal closeReader As Boolean) As Boolean
        ' With no reader passed in, a new query is opened. With a reader passed in, the next row
        ' of that reader is read.
        If SqlReader Is Nothing Then
            ResetSqlConnection()
            SqlCon.Open()
            ' A filter that is not blank is added after " where " as SQL text. Rows always come
            ' back ordered by ClientRulesID.
            Dim cmd As New SqlCommand("select ClientRulesID, MainGroupID, ArticleGroup2ID, DoNotImportPrice, DoNotImportPurchasePrice from ClientRules" & If(String.IsNullOrWhiteSpace(filter), "", " where " & filter) & " order by ClientRulesID", SqlCon)
            ' CloseConnection makes closing the reader also close SqlCon.
            SqlReader = cmd.ExecuteReader(CommandBehavior.CloseConnection)
        End If
        Dim found = SqlReader.Read()
        If found Then
            Dim oldID = mID
            mID = SqlReader.GetInt32(0)
            mMainGroupID = IsNull(SqlReader(1), 0)
            mArticleGroup2ID = IsNull(SqlReader(2), 0)
            mDoNotImportPrice = IsNull(SqlReader(3), False)
            mDoNotImportPurchasePrice = IsNull(SqlReader(4), False)
            SetObjectState(IObjectBase.ObjectStateEnum.Unchanged)
            SetIsChanged(False)
            If oldID <> mID Then OnIdChanged()
            OnPropertyChange(String.Empty)
        End If
        ' The reader stays open between calls unless the caller asks for it to close or no row was
        ' left.
        If closeReader OrElse Not found Then SqlReader.Close()
        Return found
    End Function

    Protected Overrides Sub SaveMe()
        ResetSqlConnection()
        Using cmd As SqlCommand = SqlCon.CreateCommand
            ' mID 0 means a new row. The insert returns scope_identity and the update returns @ID,
            ' so ExecuteScalar always yields the key.
            If mID = 0 Then
                cmd.CommandText = "insert into ClientRules (MainGroupID, ArticleGroup2ID, DoNotImportPrice, DoNotImportPurchasePrice) values (@MainGroupID, @ArticleGroup2ID, @DoNotImportPrice, @DoNotImportPurchasePrice); select cast(scope_identity() as int)"
            Else
                cmd.CommandText = "update ClientRules set MainGroupID=@MainGroupID, ArticleGroup2ID=@ArticleGroup2ID, DoNotImportPrice=@DoNotImportPrice, DoNotImportPurchasePrice=@DoNotImportPurchasePrice where ClientRulesID=@ID; select @ID"
            End If
            cmd.Parameters.AddWithValue("ID", mID)
            ' The group IDs are written as plain numbers, so a wildcard 0 is stored as 0, not
            ' NULL.
            cmd.Parameters.AddWithValue("MainGroupID", mMainGroupID)
            cmd.Parameters.AddWithValue("ArticleGroup2ID", mArticleGroup2ID)
            cmd.Parameters.AddWithValue("DoNotImportPrice", mDoNotImportPrice)
            cmd.Parameters.AddWithValue("DoNotImportPurchasePrice", mDoNotImportPurchasePrice)
            SqlCon.Open()
            Try
                Dim oldID = mID
                mID = CInt(cmd.ExecuteScalar)
                ' Only an insert changes mID, so only a new rule raises OnIdChanged.
                If oldID <> mID Then OnIdChanged()
            Finally
                SqlCon.Close()
            End Try
        End Using
    End Sub
#End Region
End Class
