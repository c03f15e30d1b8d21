''' <summary>
''' A business object stored in table TestArticles, written the way PCKBO's objects are: SQL with
''' parameters through SqlManager (so it joins a running transaction), FetchMe reading one row or
''' the next row of a list.
''' </summary>
<PCKClass("Name,Price", "Name", "Vare", "Varer")>
Public Class DbArticle
    Inherits ObjectBase

    ''' <summary>
    ''' Column list for TestArticles. The names match the literal SQL in SaveMe, DeleteMe and
    ''' FetchMe, so renaming a column here means changing those strings as well.
    ''' </summary>
    Public Shared ReadOnly Columns As ColumnDef() = {
        New ColumnDef("TestArticleId", "int", True),
        New ColumnDef("Name", "nvarchar(50)", False, True, ""),
        New ColumnDef("Price", "decimal(18,2)", False, False, "0")}

    ''' <summary>
    ''' mName can be Nothing after ClearMe or a new object, which is why SaveMe substitutes an empty
    ''' string.
    ''' </summary>
    Private mName As String
    Private mPrice As Decimal

    Public Sub New()
        Init()
    End Sub

    ''' <summary>
    ''' Sets the ID only after the base setup in Me.New has run. Nothing is read from the database
    ''' here, so Name and Price keep their initial values until a fetch.
    ''' </summary>
    Public Sub New(id As Integer)
        Me.New()
        Me.ID = id
    End Sub

    <PCK(PropertyType.String, , 100, "Navn")>
    Public Property Name As String
        Get
            Return mName
        End Get
        Set(value As String)
            ' Every assignment marks the object Modified and changed, even when the value is the
            ' same; DbLine's Text setter goes through ChangeProperty instead.
            mName = value
            SetObjectState(IObjectBase.ObjectStateEnum.Modified)
            SetIsChanged(True)
            ' Validity follows the name alone. For example, Name = "" makes the article invalid,
            ' and any non-empty text makes it valid again.
            SetIsValid(Not String.IsNullOrEmpty(value))
            OnPropertyChange(NameOf(Name))
        End Set
    End Property

    <PCK(PropertyType.Native, "n", 70, "Pris")>
    Public Property Price As Decimal
        Get
            Return mPrice
        End Get
        Set(value As Decimal)
            ' Price has no validity rule, so zero or negative values leave IsValid as it was.
            mPrice = value
            SetObjectState(IObjectBase.ObjectStateEnum.Modified)
            SetIsChanged(True)
            OnPropertyChange(NameOf(Price))
        End Set
    End Property

    Protected Overrides Sub InitMe()
        ' Key column name; it matches the first entry of Columns and the where clauses below.
        mSqlId = "TestArticleId"
    End Sub

    Protected Overrides Sub ClearMe()
        mName = Nothing
        mPrice = 0
    End Sub

    Protected Overrides Sub SaveMe()
        Using m As New SqlManager(True)
            Using cmd = m.CreateCommand(If(mID = 0,
                "insert into TestArticles (Name, Price) output inserted.TestArticleId values (@Name, @Price)",
                "update TestArticles set Name=@Name, Price=@Price where TestArticleId=@Id; select @Id"))
                ' Sends an empty string when mName is Nothing, in line with the empty default
                ' declared for Name in Columns.
                cmd.Parameters.AddWithValue("Name", If(mName, String.Empty))
                cmd.Parameters.AddWithValue("Price", mPrice)
                ' Added for both statements; the insert text does not reference @Id.
                cmd.Parameters.AddWithValue("Id", mID)
                mID = CInt(cmd.ExecuteScalar())
            End Using
            ' Commit comes after the command. If ExecuteScalar throws, Commit is skipped and the
            ' Using block disposes the manager.
            m.Commit()
        End Using
    End Sub

    Protected Overrides Sub DeleteMe()
        Using m As New SqlManager(True)
            ' Deletes by mID. mID is not reset, so the object still carries the old ID afterwards.
            Using cmd = m.CreateCommand("delete from TestArticles where TestArticleId=@Id")
                cmd.Parameters.AddWithValue("Id", mID)
                cmd.ExecuteNonQuery()
            End Using
            m.Commit()
        End Using
    End Sub

    ''' <summary>
    ''' With no reader, runs the query for filter (as Fetch and SmartList.Fill do); then reads one row.
    ''' </summary>
    Protected Overrides Function FetchMe(ByRef SqlReader As SqlDataReader, filter As String, closeReader As Boolean) As Boolean
        ' A null reader means this is the first call, so the method opens its own connection and
        ' runs the select. filter is appended as raw SQL after "where", so it must be a valid
        ' condition. Ordering by ID makes repeated calls with the same reader step through the
        ' rows in ID order.
        If SqlReader Is Nothing Then
            ResetSqlConnection()
            SqlCon.Open()
            Dim cmd As New SqlCommand("select TestArticleId, Name, Price from TestArticles" & If(String.IsNullOrEmpty(filter), "", " where " & filter) & " order by TestArticleId", SqlCon)
            SqlReader = cmd.ExecuteReader(CommandBehavior.CloseConnection)
        End If
        ' Each call advances one row; a caller that passes the same reader back by reference gets
        ' the next row.
        Dim found = SqlReader.Read()
        If found Then
            Dim oldId = mID
            ' Columns are read by position 0, 1 and 2, which must follow the select list order.
            ' Rows written by SaveMe never hold a null Name.
            mID = SqlReader.GetInt32(0)
            mName = SqlReader.GetString(1)
            mPrice = SqlReader.GetDecimal(2)
            ' After loading, the object is Unchanged, not changed, and valid, even if the name
            ' read is empty.
            SetObjectState(IObjectBase.ObjectStateEnum.Unchanged)
            SetIsChanged(False)
            SetIsValid(True)
            ' OnIdChanged fires only when the row differs. Refetching row 7 into an object with ID
            ' 7 raises nothing, while stepping from 7 to 8 raises it.
            If oldId <> mID Then OnIdChanged()
        End If
        ' The reader is closed when the caller asks for it or when no row is left. On a False
        ' return the reader is therefore always closed, so a list loop ends without closing it
        ' itself.
        If closeReader OrElse Not found Then SqlReader.Close()
        Return found
    End Function
End Class

''' <summary>A child row of DbArticle (table TestLines), filled through IChild as PCKBO's order lines are.</summary>
<PCKClass("Text", "Text", "Linje", "Linjer")>
Public Class DbLine
    Inherits ObjectBase
    Implements IChild

    Public Shared ReadOnly Columns As ColumnDef() = {
        New ColumnDef("TestLineId", "int", True),
        New ColumnDef("TestArticleId", "int", False),
        New ColumnDef("Text", "nvarchar(50)", False, True, "")}

    ''' <summary>
    ''' Fixed at construction. Its ID is written as TestArticleId on every insert, so the parent
    ''' should already hold its saved ID; with a parent ID of 0 the line is stored with 0.
    ''' </summary>
    Private ReadOnly mParent As IObjectBase
    Private mText As String

    Public Sub New(parent As IObjectBase)
        mParent = parent
        Init()
    End Sub

    <PCK(PropertyType.String, , 100, "Tekst")>
    Public Property Text As String
        Get
            Return mText
        End Get
        Set(value As String)
            ' Unlike DbArticle's setters, the change notification is raised only when
            ' ChangeProperty returns True.
            If ChangeProperty(mText, value) Then OnPropertyChange(NameOf(Text))
        End Set
    End Property

    Protected Overrides Sub InitMe()
        mSqlId = "TestLineId"
    End Sub

    Protected Overrides Sub ClearMe()
        mText = Nothing
    End Sub

    Protected Overrides Sub SaveMe()
        Using m As New SqlManager(True)
            ' Same insert-or-update pattern as DbArticle.SaveMe. The update leaves TestArticleId
            ' untouched, so saving never moves a line to another parent.
            Using cmd = m.CreateCommand(If(mID = 0,
                "insert into TestLines (TestArticleId, Text) output inserted.TestLineId values (@Parent, @Text)",
                "update TestLines set Text=@Text where TestLineId=@Id; select @Id"))
                cmd.Parameters.AddWithValue("Parent", mParent.ID)
                cmd.Parameters.AddWithValue("Text", If(mText, String.Empty))
                cmd.Parameters.AddWithValue("Id", mID)
                mID = CInt(cmd.ExecuteScalar())
            End Using
            m.Commit()
        End Using
    End Sub

    Protected Overrides Sub DeleteMe()
        Using m As New SqlManager(True)
            Using cmd = m.CreateCommand("delete from TestLines where TestLineId=@Id")
                cmd.Parameters.AddWithValue("Id", mID)
                cmd.ExecuteNonQuery()
            End Using
            m.Commit()
        End Using
    End Sub

    ''' <summary>
    ''' Always False: lines are loaded only through fill.
    ''' </summary>
    Protected Overrides Function FetchMe(ByRef SqlReader As SqlDataReader, filter As String, closeReader As Boolean) As Boolean
        Return False
    End Function

    ''' <summary>Reads the parent's lines one by one; the first call (no reader) runs the query.</summary>
    Public Function fill(ByRef SqlDataReader As SqlDataReader, Parent As IObjectBase) As Boolean Implements IChild.fill
        ' The first call queries the lines of the Parent argument (not mParent), ordered by ID,
        ' with the parent ID passed as a parameter.
        If SqlDataReader Is Nothing Then
            ResetSqlConnection()
            SqlCon.Open()
            Dim cmd As New SqlCommand("select TestLineId, Text from TestLines where TestArticleId=@Parent order by TestLineId", SqlCon)
            cmd.Parameters.AddWithValue("Parent", Parent.ID)
            SqlDataReader = cmd.ExecuteReader(CommandBehavior.CloseConnection)
        End If
        ' At the end of the rows the reader is closed, which also closes the connection through
        ' CloseConnection, and False ends the caller's loop. After a successful read the reader
        ' always stays open; there is no closeReader choice here.
        If Not SqlDataReader.Read() Then
            SqlDataReader.Close()
            Return False
        End If
        ' Unlike DbArticle.FetchMe, this sets neither validity nor OnIdChanged.
        mID = SqlDataReader.GetInt32(0)
        mText = SqlDataReader.GetString(1)
        SetObjectState(IObjectBase.ObjectStateEnum.Unchanged)
        SetIsChanged(False)
        Return True
    End Function
End Class
