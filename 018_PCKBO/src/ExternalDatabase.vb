Imports System.Data.SqlClient
Imports PELLANOR

''' <summary>
''' En annen GaldeRel-database (f.eks. en sentral varebase) som varer kan hentes og oppdateres fra
''' (tabellen ExternalDatabases). Den leses med samme SQL-bruker som den gjeldende databasen.
''' </summary>
<PCKClass("SortOrder,Name", "SortOrder", "Ekstern database", "Eksterne databaser")>
Public Class ExternalDatabase
    Inherits ObjectBase

    ''' <summary>
    ''' Hva søketeksten til GetArticle sammenlignes med. All: varenr, leverandørs varenr og
    ''' strekkode; IncoherentOnly: som All, men bare når treffet er entydig (én vare).
    ''' </summary>
    Public Enum GetArticleValueType
        ''' <summary>
        ''' All and IncoherentOnly share the combined condition in GetArticle. IncoherentOnly
        ''' differs only in returning Nothing when more than one row matches.
        ''' </summary>
        All
        IncoherentOnly
        ''' <summary>
        ''' ArticleNo compares with the article number only, while Barcode matches only through the
        ''' EanNos subquery. In UpdateArticles, every value other than ArticleNo takes the barcode
        ''' path.
        ''' </summary>
        ArticleNo
        Barcode
    End Enum

    ''' <summary>
    ''' Hva søketeksten til ListArticles sammenlignes med. All: varenr, leverandørs varenr, NOBB-nr
    ''' og strekkode.
    ''' </summary>
    Public Enum ListArticlesValueType
        ''' <summary>
        ''' This is the only value, and ListArticles always builds the same combined condition
        ''' whatever is passed.
        ''' </summary>
        All
    End Enum

    ''' <summary>
    ''' Feltene UpdateArticles kan oppdatere.
    ''' </summary>
    <Flags>
    <ComponentModel.TypeConverter(GetType(PCKBOEnumConverter))>
    Public Enum UpdatableFields
        ''' <summary>
        ''' The values are single bits, so fields combine with Or. For example, Name Or SalesPrice
        ''' is 3, and CopyFields tests each bit with HasFlag.
        ''' </summary>
        <PCKBO(PropertyType.Text, "", 0, "Ingen")> None = 0
        <PCKBO(PropertyType.Text, "", 0, "Navn")> Name = 1
        <PCKBO(PropertyType.Text, "", 0, "Salgspris")> SalesPrice = 2
        <PCKBO(PropertyType.Text, "", 0, "Innpris")> PurchasePrice = 4
        <PCKBO(PropertyType.Text, "", 0, "Lev. varenr")> SupplierArticleNo = 8
        <PCKBO(PropertyType.Text, "", 0, "Beskrivelse")> Description = 16
    End Enum

    ''' <summary>
    ''' Framdrift mens UpdateArticles går.
    ''' </summary>
    Public Shared Event StatusUpdated(ByVal Text As String)

    ''' <summary>
    ''' This select is shared by every article read from the external database. The left joins keep
    ''' articles that lack a posting group or a VAT row, leaving Percentage NULL for them. The text
    ''' ends in "where ", so each caller must append a condition. CopyFields and NewArticle read its
    ''' columns by name.
    ''' </summary>
    Private Const ArticleSql As String = "select a.ArticleNo, a.Name, a.NetPrice, a.PurchasePrice, a.SupplierArticleNo, a.NobbNo, a.ProducerArticleNo, a.Description, a.ArticleID, v.Percentage from Articles a left join PostingGroups p on a.PostingGroupID=p.PostingGroupID left join Vats v on p.Vat1ID=v.VatID where "

    Private mSortOrder As Integer
    Private mName As String = String.Empty
    Private mServer As String = String.Empty
    Private mDatabase As String = String.Empty
    Private mVerifyArticleForm As Boolean
    Private mVerifyOrdersForm As Boolean
    Private mVerifyPurchaseForm As Boolean
    Private mVerifyReceiveForm As Boolean
    Private mVerifyEDI As Boolean
    Private mOverwriteLocalArticleNo As Boolean
    Private mSyncByArticleNo As Boolean
    ''' <summary>
    ''' Loaded lazily by PostingGroups and reset to Nothing in ClearMe and FetchMe, so it is reread
    ''' for whichever record is current.
    ''' </summary>
    Private mPostingGroups As SmartList(Of ExtDbPostingGroupDefault)

    Public Sub New()
        Init()
        ' A new record starts invalid. The Name setter makes it valid once the name has non-blank
        ' text, and FetchMe marks every loaded record valid.
        SetIsValid(False)
    End Sub

#Region "Propertys"
    <PCKAttribute(PropertyType.Native, "", 50, "Rekkefølge")>
    Public Property SortOrder As Integer
        Get
            Return mSortOrder
        End Get
        Set(value As Integer)
            ' Each setter raises a property change only when ChangeProperty reports that the value
            ' differs.
            If ChangeProperty(mSortOrder, value) Then OnPropertyChange("SortOrder")
        End Set
    End Property

    <PCKAttribute(PropertyType.Text, "", 150, "Navn")>
    Public Property Name As String
        Get
            Return mName
        End Get
        Set(value As String)
            ' Nothing becomes an empty string. The name is stored untrimmed, but validity is
            ' judged on the trimmed text, so a name of only spaces leaves the record invalid.
            If ChangeProperty(mName, If(value, String.Empty)) Then
                SetIsValid(mName.Trim <> String.Empty)
                OnPropertyChange("Name")
            End If
        End Set
    End Property

    <PCKAttribute(PropertyType.Text, "", 150, "Server")>
    Public Property Server As String
        Get
            Return mServer
        End Get
        Set(value As String)
            ' Server and database are trimmed before the comparison, so adding leading or trailing
            ' spaces does not count as a change.
            If ChangeProperty(mServer, If(value, String.Empty).Trim) Then OnPropertyChange("Server")
        End Set
    End Property

    <PCKAttribute(PropertyType.Text, "", 150, "Database")>
    Public Property Database As String
        Get
            Return mDatabase
        End Get
        Set(value As String)
            If ChangeProperty(mDatabase, If(value, String.Empty).Trim) Then OnPropertyChange("Database")
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "", 60, "Spør i varebildet")>
    Public Property VerifyArticleForm As Boolean
        Get
            Return mVerifyArticleForm
        End Get
        Set(value As Boolean)
            If ChangeProperty(mVerifyArticleForm, value) Then OnPropertyChange("VerifyArticleForm")
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "", 60, "Spør i ordrebildet")>
    Public Property VerifyOrdersForm As Boolean
        Get
            Return mVerifyOrdersForm
        End Get
        Set(value As Boolean)
            If ChangeProperty(mVerifyOrdersForm, value) Then OnPropertyChange("VerifyOrdersForm")
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "", 60, "Spør i innkjøp")>
    Public Property VerifyPurchaseForm As Boolean
        Get
            Return mVerifyPurchaseForm
        End Get
        Set(value As Boolean)
            If ChangeProperty(mVerifyPurchaseForm, value) Then OnPropertyChange("VerifyPurchaseForm")
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "", 60, "Spør i varemottak")>
    Public Property VerifyReceiveForm As Boolean
        Get
            Return mVerifyReceiveForm
        End Get
        Set(value As Boolean)
            If ChangeProperty(mVerifyReceiveForm, value) Then OnPropertyChange("VerifyReceiveForm")
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "", 60, "Spør ved EDI")>
    Public Property VerifyEDI As Boolean
        Get
            Return mVerifyEDI
        End Get
        Set(value As Boolean)
            If ChangeProperty(mVerifyEDI, value) Then OnPropertyChange("VerifyEDI")
        End Set
    End Property

    ''' <summary>
    ''' Ved oppdatering etter strekkode får den lokale varen varenummeret fra den eksterne databasen.
    ''' </summary>
    <PCKAttribute(PropertyType.Native, "", 60, "Overskriv lokalt varenr")>
    Public Property OverwriteLocalArticleNo As Boolean
        Get
            Return mOverwriteLocalArticleNo
        End Get
        Set(value As Boolean)
            If ChangeProperty(mOverwriteLocalArticleNo, value) Then OnPropertyChange("OverwriteLocalArticleNo")
        End Set
    End Property

    ''' <summary>
    ''' Varene oppdateres etter varenummer (ellers etter strekkode).
    ''' </summary>
    <PCKAttribute(PropertyType.Native, "", 60, "Synkroniser på varenr")>
    Public Property SyncByArticleNo As Boolean
        Get
            Return mSyncByArticleNo
        End Get
        Set(value As Boolean)
            If ChangeProperty(mSyncByArticleNo, value) Then OnPropertyChange("SyncByArticleNo")
        End Set
    End Property

    <PCKAttribute(PropertyType.List, "", 100, "Bokføringsgrupper")>
    Public ReadOnly Property PostingGroups As SmartList(Of ExtDbPostingGroupDefault)
        Get
            ' The list is created on first access. The second argument is True only for a record
            ' that has been saved (ID above 0).
            If mPostingGroups Is Nothing Then mPostingGroups = New SmartList(Of ExtDbPostingGroupDefault)(Me, mID > 0)
            Return mPostingGroups
        End Get
    End Property
#End Region

#Region "Varer fra den eksterne databasen"
    Private Function ConnectionString() As String
        ' Starts from the current database's connection string and replaces only the server and
        ' the catalog, so every other setting carries over unchanged.
        Dim b As New SqlConnectionStringBuilder(PELLANOR.Database.CurrentDatabase)
        b.DataSource = mServer
        b.InitialCatalog = mDatabase
        Return b.ToString
    End Function

    ''' <summary>
    ''' Leser varer fra den eksterne databasen; Where bruker parameteren @Search.
    ''' </summary>
    Private Function ReadArticles(ByVal Where As String, ByVal Search As String) As DataTable
        ' SqlDataAdapter.Fill opens and closes the closed connection itself. The rows come sorted
        ' by article number, and that order decides which row callers take as Rows(0). A Search of
        ' Nothing is bound as an empty string.
        Dim Result As New DataTable
        Using dbc As New SqlConnection(ConnectionString)
            Using cmd As New SqlCommand(ArticleSql & Where & " order by a.ArticleNo", dbc)
                cmd.Parameters.AddWithValue("Search", If(Search, String.Empty))
                Using da As New SqlDataAdapter(cmd)
                    da.Fill(Result)
                End Using
            End Using
        End Using
        Return Result
    End Function

    Private Shared Function BarcodeWhere(ByVal EanNos As List(Of String)) As String
        ' The barcode condition is a subquery on EanNos built by EanNo.GetGTIN13WhereClause from
        ' the given codes, not from @Search. An article matches when any of its barcode rows
        ' satisfies that clause.
        Return "a.ArticleID in (select ArticleID from EanNos where " & EanNo.GetGTIN13WhereClause(EanNos) & ")"
    End Function

    ''' <summary>
    ''' Strekkodene på varen i den eksterne databasen.
    ''' </summary>
    Private Function ReadEanNos(ByVal ExternalArticleID As Integer) As List(Of String)
        Dim Result As New List(Of String)
        Using dbc As New SqlConnection(ConnectionString)
            ' Only barcodes without a size or colour are read, in EanNoID order.
            Using cmd As New SqlCommand("select EanNo from EanNos where ArticleID=@ArticleID and SizeColorID is null order by EanNoID", dbc)
                cmd.Parameters.AddWithValue("ArticleID", ExternalArticleID)
                dbc.Open()
                Using r = cmd.ExecuteReader
                    While r.Read
                        Result.Add(r.GetString(0))
                    End While
                End Using
            End Using
        End Using
        Return Result
    End Function

    ''' <summary>
    ''' Den lokale bokføringsgruppen for en mva-sats i den eksterne databasen: den første med samme
    ''' sats, ellers den første i lista.
    ''' </summary>
    Private Function LocalPostingGroupID(ByVal VatPercentage As Object) As Integer
        ' Each entry's PostingGroup may be built from its stored ID on access. Example: an
        ' external rate of 25 with defaults for groups at 15 and 25 returns the second group's ID.
        ' A NULL rate fails every comparison and falls through to the first entry, and an empty
        ' list gives 0.
        For Each d As ExtDbPostingGroupDefault In PostingGroups
            If Not IsDBNull(VatPercentage) AndAlso d.PostingGroup.Vat1.Percentage = CDec(VatPercentage) Then Return d.PostingGroup.ID
        Next
        If PostingGroups.Count > 0 Then Return PostingGroups(0).PostingGroup.ID
        Return 0
    End Function

    Private Shared Sub CopyFields(ByVal Row As DataRow, ByVal Article As Article, ByVal Fields As UpdatableFields)
        ' Only flagged fields are copied, with NULL becoming an empty string or 0. Unflagged
        ' fields keep the article's current values.
        If Fields.HasFlag(UpdatableFields.Name) Then Article.Name = IsNull(Row("Name"), String.Empty)
        If Fields.HasFlag(UpdatableFields.SalesPrice) Then Article.NetPrice = IsNull(Row("NetPrice"), 0D)
        If Fields.HasFlag(UpdatableFields.PurchasePrice) Then Article.PurchasePrice = IsNull(Row("PurchasePrice"), 0D)
        If Fields.HasFlag(UpdatableFields.SupplierArticleNo) Then Article.SupplierArticleNo = IsNull(Row("SupplierArticleNo"), String.Empty)
        If Fields.HasFlag(UpdatableFields.Description) Then Article.Description = IsNull(Row("Description"), String.Empty)
    End Sub

    ''' <summary>
    ''' En ny (ulagret) vare med feltene fra raden.
    ''' </summary>
    Private Function NewArticle(ByVal Row As DataRow) As Article
        Dim a As New Article
        ' ArticleNo is assigned without the NULL handling used for the other columns.
        a.ArticleNo = Row("ArticleNo")
        CopyFields(Row, a, UpdatableFields.Name Or UpdatableFields.SalesPrice Or UpdatableFields.PurchasePrice Or UpdatableFields.SupplierArticleNo Or UpdatableFields.Description)
        a.NobbNo = IsNull(Row("NobbNo"), String.Empty)
        a.ProducerArticleNo = IsNull(Row("ProducerArticleNo"), String.Empty)
        ' The local group comes from this database's defaults, matched on the external article's
        ' VAT percentage.
        a.PostingGroup.ID = LocalPostingGroupID(Row("Percentage"))
        Return a
    End Function

    ''' <summary>
    ''' Henter en vare fra den eksterne databasen. Finnes varenummeret lokalt, gis den lokale varen;
    ''' ellers en ny, ulagret vare med den eksterne varens felt og strekkoder. Nothing når ingen
    ''' vare passer.
    ''' </summary>
    Public Shared Function GetArticle(ByVal ExternalDatabase As ExternalDatabase, ByVal SearchString As String, ByVal ValueType As GetArticleValueType) As Article
        Dim Where As String
        ' Case Else covers All and IncoherentOnly. Both compare the search text with the article
        ' number, the supplier article number and the barcodes.
        Select Case ValueType
            Case GetArticleValueType.ArticleNo
                Where = "a.ArticleNo=@Search"
            Case GetArticleValueType.Barcode
                Where = BarcodeWhere(New List(Of String) From {SearchString})
            Case Else
                Where = "(a.ArticleNo=@Search or a.SupplierArticleNo=@Search or " & BarcodeWhere(New List(Of String) From {SearchString}) & ")"
        End Select
        Dim Rows = ExternalDatabase.ReadArticles(Where, SearchString)
        ' Example: with two matching rows, IncoherentOnly returns Nothing, while All goes on with
        ' the row that has the lowest article number.
        If Rows.Rows.Count = 0 OrElse (ValueType = GetArticleValueType.IncoherentOnly AndAlso Rows.Rows.Count > 1) Then Return Nothing

        Dim Row = Rows.Rows(0)
        ' The external article number is looked up locally. An existing local article (ID above 0)
        ' is returned as stored, without any of the external values.
        Dim Local As New Article(CStr(Row("ArticleNo")))
        If Local.ID > 0 Then Return Local
        Dim a = ExternalDatabase.NewArticle(Row)
        ' The external ArticleID is used only to read that article's barcodes and never becomes a
        ' local ID. Codes that the new EanNo reports as invalid are left out.
        For Each Code In ExternalDatabase.ReadEanNos(Row("ArticleID"))
            Dim e As New EanNo(a)
            e.EanNo = Code
            If e.IsValid Then a.EanNos.Add(e)
        Next
        Return a
    End Function

    ''' <summary>
    ''' Varene i den eksterne databasen som passer søketeksten, som ulagrede varer (til visning og
    ''' valg).
    ''' </summary>
    Public Shared Function ListArticles(ByVal ExternalDatabase As ExternalDatabase, ByVal SearchString As String, ByVal ValueType As ListArticlesValueType) As SmartList(Of Article)
        Dim Result As New SmartList(Of Article)
        ' Adds the NOBB number to the fields that GetArticle's combined search uses. There is no
        ' local lookup and no barcode read here, so every entry is a fresh unsaved article.
        Dim Rows = ExternalDatabase.ReadArticles("(a.ArticleNo=@Search or a.SupplierArticleNo=@Search or a.NobbNo=@Search or " & BarcodeWhere(New List(Of String) From {SearchString}) & ")", SearchString)
        For Each Row As DataRow In Rows.Rows
            Result.Add(ExternalDatabase.NewArticle(Row))
        Next
        Return Result
    End Function

    ''' <summary>
    ''' Oppdaterer de valgte feltene på varene fra den eksterne databasen (varene lagres ikke her).
    ''' Varene finnes etter varenummer eller etter strekkodene sine; de som ikke finnes, returneres.
    ''' </summary>
    Public Shared Function UpdateArticles(ByVal ExternalDatabase As ExternalDatabase, ByVal Articles As List(Of Article), ByVal ValueType As GetArticleValueType, ByVal Fields As UpdatableFields) As List(Of Article)
        Dim NotFound As New List(Of Article)
        For i = 0 To Articles.Count - 1
            Dim a = Articles(i)
            ' Progress is raised before each article with a 1-based position, for example "(3 av
            ' 10)" for the third of ten.
            RaiseEvent StatusUpdated(String.Format("Oppdaterer {0} ({1} av {2})", a.ArticleNo, i + 1, Articles.Count))
            Dim Rows As DataTable
            If ValueType = GetArticleValueType.ArticleNo Then
                Rows = ExternalDatabase.ReadArticles("a.ArticleNo=@Search", a.ArticleNo)
            Else
                ' Barcodes of the article itself and of all its size/colour variants are pooled
                ' into one condition.
                Dim Codes = a.EanNos.Select(Function(e) e.EanNo).ToList
                For Each sc As SizeColor In a.SizeColors
                    Codes.AddRange(sc.EanNos.Select(Function(e) e.EanNo))
                Next
                ' An article with no barcodes gets an empty table without any query, so it ends up
                ' in NotFound.
                Rows = If(Codes.Count = 0, New DataTable, ExternalDatabase.ReadArticles(BarcodeWhere(Codes), String.Empty))
            End If
            If Rows.Rows.Count = 0 Then
                NotFound.Add(a)
            Else
                ' When several external articles match, the one with the lowest article number
                ' supplies the values.
                CopyFields(Rows.Rows(0), a, Fields)
                ' The number is replaced only for Barcode. All and IncoherentOnly also search by
                ' barcode here but keep the local article number.
                If ValueType = GetArticleValueType.Barcode AndAlso ExternalDatabase.OverwriteLocalArticleNo Then a.SetNewArticleNo(Rows.Rows(0)("ArticleNo"))
            End If
        Next
        Return NotFound
    End Function
#End Region

#Region "Database"
    Friend Shared ReadOnly Property Columns As ColumnDef()
        Get
            Return New ColumnDef() {
                New ColumnDef("ExternalDatabaseID", "int", True, False, String.Empty),
                New ColumnDef("SortOrder", "int", False, False, "0"),
                New ColumnDef("Name", "nvarchar(100)", False, False, "''"),
                New ColumnDef("Server", "nvarchar(200)", False, False, "''"),
                New ColumnDef("DatabaseName", "nvarchar(200)", False, False, "''"),
                New ColumnDef("VerifyArticleForm", "bit", False, False, "0"),
                New ColumnDef("VerifyOrdersForm", "bit", False, False, "0"),
                New ColumnDef("VerifyPurchaseForm", "bit", False, False, "0"),
                New ColumnDef("VerifyReceiveForm", "bit", False, False, "0"),
                New ColumnDef("VerifyEDI", "bit", False, False, "0"),
                New ColumnDef("OverwriteLocalArticleNo", "bit", False, False, "0"),
                New ColumnDef("SyncByArticleNo", "bit", False, False, "0")}
        End Get
    End Property

    Protected Overrides Sub InitMe()
        mSqlId = "ExternalDatabaseID"
    End Sub

    Protected Overrides Sub ClearMe()
        mSortOrder = 0
        mName = String.Empty
        mServer = String.Empty
        mDatabase = String.Empty
        mVerifyArticleForm = False
        mVerifyOrdersForm = False
        mVerifyPurchaseForm = False
        mVerifyReceiveForm = False
        mVerifyEDI = False
        mOverwriteLocalArticleNo = False
        mSyncByArticleNo = False
        ' Dropping the list makes the next PostingGroups access reload it.
        mPostingGroups = Nothing
    End Sub

    Protected Overrides Sub DeleteMe()
        ResetSqlConnection()
        ' The child defaults are deleted first in the same batch, so no default rows are left
        ' pointing at the removed database.
        Using cmd As New SqlCommand("delete from ExtDbPostingGroupDefaults where ExternalDatabaseID=@ID; delete from ExternalDatabases where ExternalDatabaseID=@ID", SqlCon)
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
        If SqlReader Is Nothing Then
            ResetSqlConnection()
            SqlCon.Open()
            ' Example: the filter "Name='X'" gives "... where Name='X' order by SortOrder, Name".
            ' A filter that contains "order by" in any letter case keeps its own ordering.
            Dim cmd As New SqlCommand("select ExternalDatabaseID, SortOrder, Name, Server, DatabaseName, VerifyArticleForm, VerifyOrdersForm, VerifyPurchaseForm, VerifyReceiveForm, VerifyEDI, OverwriteLocalArticleNo, SyncByArticleNo from ExternalDatabases" & If(String.IsNullOrEmpty(filter), "", " where " & filter) & If(If(filter, "").ToLower.Contains("order by"), "", " order by SortOrder, Name"), SqlCon)
            SqlReader = cmd.ExecuteReader(CommandBehavior.CloseConnection)
        End If
        Dim found = SqlReader.Read()
        If found Then
            Dim oldID = mID
            ' Column positions follow the select list above. NULLs become 0, an empty string or
            ' False.
            mID = SqlReader.GetInt32(0)
            mSortOrder = IsNull(SqlReader(1), 0)
            mName = IsNull(SqlReader(2), String.Empty)
            mServer = IsNull(SqlReader(3), String.Empty)
            mDatabase = IsNull(SqlReader(4), String.Empty)
            mVerifyArticleForm = IsNull(SqlReader(5), False)
            mVerifyOrdersForm = IsNull(SqlReader(6), False)
            mVerifyPurchaseForm = IsNull(SqlReader(7), False)
            mVerifyReceiveForm = IsNull(SqlReader(8), False)
            mVerifyEDI = IsNull(SqlReader(9), False)
            mOverwriteLocalArticleNo = IsNull(SqlReader(10), False)
            mSyncByArticleNo = IsNull(SqlReader(11), False)
            mPostingGroups = Nothing
            SetIsValid(True)
            SetObjectState(IObjectBase.ObjectStateEnum.Unchanged)
            SetIsChanged(False)
            If oldID <> mID Then OnIdChanged()
            OnPropertyChange(String.Empty)
        End If
        ' The reader is closed when asked or when no row is left, and
        ' CommandBehavior.CloseConnection closes the connection with it.
        If closeReader OrElse Not found Then SqlReader.Close()
        Return found
    End Function

    Protected Overrides Sub SaveMe()
        ResetSqlConnection()
        Using cmd As SqlCommand = SqlCon.CreateCommand
            ' As in the child class, ExecuteScalar returns the new identity after an insert or the
            ' existing ID after an update.
            If mID = 0 Then
                cmd.CommandText = "insert into ExternalDatabases (SortOrder, Name, Server, DatabaseName, VerifyArticleForm, VerifyOrdersForm, VerifyPurchaseForm, VerifyReceiveForm, VerifyEDI, OverwriteLocalArticleNo, SyncByArticleNo) values (@SortOrder, @Name, @Server, @Database, @VerifyArticleForm, @VerifyOrdersForm, @VerifyPurchaseForm, @VerifyReceiveForm, @VerifyEDI, @OverwriteLocalArticleNo, @SyncByArticleNo); select cast(scope_identity() as int)"
            Else
                cmd.CommandText = "update ExternalDatabases set SortOrder=@SortOrder, Name=@Name, Server=@Server, DatabaseName=@Database, VerifyArticleForm=@VerifyArticleForm, VerifyOrdersForm=@VerifyOrdersForm, VerifyPurchaseForm=@VerifyPurchaseForm, VerifyReceiveForm=@VerifyReceiveForm, VerifyEDI=@VerifyEDI, OverwriteLocalArticleNo=@OverwriteLocalArticleNo, SyncByArticleNo=@SyncByArticleNo where ExternalDatabaseID=@ID; select @ID"
            End If
            cmd.Parameters.AddWithValue("ID", mID)
            cmd.Parameters.AddWithValue("SortOrder", mSortOrder)
            cmd.Parameters.AddWithValue("Name", mName)
            cmd.Parameters.AddWithValue("Server", mServer)
            cmd.Parameters.AddWithValue("Database", mDatabase)
            cmd.Parameters.AddWithValue("VerifyArticleForm", mVerifyArticleForm)
            cmd.Parameters.AddWithValue("VerifyOrdersForm", mVerifyOrdersForm)
            cmd.Parameters.AddWithValue("VerifyPurchaseForm", mVerifyPurchaseForm)
            cmd.Parameters.AddWithValue("VerifyReceiveForm", mVerifyReceiveForm)
            cmd.Parameters.AddWithValue("VerifyEDI", mVerifyEDI)
            cmd.Parameters.AddWithValue("OverwriteLocalArticleNo", mOverwriteLocalArticleNo)
            cmd.Parameters.AddWithValue("SyncByArticleNo", mSyncByArticleNo)
            SqlCon.Open()
            Try
                Dim oldID = mID
                mID = CInt(cmd.ExecuteScalar)
                If oldID <> mID Then OnIdChanged()
            Finally
                SqlCon.Close()
            End Try
        End Using
        ' The list is touched only if it has been loaded, and only after the row is written, so an
        ' inserted database already has its ID.
        If mPostingGroups IsNot Nothing Then mPostingGroups.AcceptChanges()
    End Sub
#End Region
End Class
