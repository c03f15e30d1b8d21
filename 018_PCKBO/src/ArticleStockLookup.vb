Imports System.Data.SqlClient
Imports PELLANOR

''' <summary>
''' En annen butikk der saldoen på en vare kan slås opp (tabellen ArticleStockLookups): navn,
''' telefon og SQL-serveren og databasen dens. Butikken gir tilgang med ArticleStockLookupForm.
''' </summary>
<PCKClass("Name,Phone,Server,Database", "Name", "Vareoppslag", "Vareoppslag")>
Public Class ArticleStockLookup
    Inherits ObjectBase

    ''' <summary>
    ''' These fields start empty, and the setters and ClearMe replace Nothing with empty strings.
    ''' </summary>
    Private mName As String = String.Empty
    Private mPhone As String = String.Empty
    Private mServer As String = String.Empty
    Private mDatabase As String = String.Empty

    Public Sub New()
        Init()
        ' A new lookup is invalid until Name, Server and Database are all filled.
        SetIsValid(False)
    End Sub

#Region "Propertys"
    <PCKAttribute(PropertyType.Text, "", 150, "Butikk")>
    Public Property Name As String
        Get
            Return mName
        End Get
        Set(value As String)
            ' Nothing is turned into an empty string before comparing, so it counts as the same as
            ' "".
            If ChangeProperty(mName, If(value, String.Empty)) Then Changed("Name")
        End Set
    End Property

    <PCKAttribute(PropertyType.Text, "", 90, "Telefon")>
    Public Property Phone As String
        Get
            Return mPhone
        End Get
        Set(value As String)
            If ChangeProperty(mPhone, If(value, String.Empty)) Then Changed("Phone")
        End Set
    End Property

    <PCKAttribute(PropertyType.Text, "", 150, "Server")>
    Public Property Server As String
        Get
            Return mServer
        End Get
        Set(value As String)
            If ChangeProperty(mServer, If(value, String.Empty)) Then Changed("Server")
        End Set
    End Property

    <PCKAttribute(PropertyType.Text, "", 150, "Database")>
    Public Property Database As String
        Get
            Return mDatabase
        End Get
        Set(value As String)
            If ChangeProperty(mDatabase, If(value, String.Empty)) Then Changed("Database")
        End Set
    End Property

    Private Sub Changed(ByVal PropertyName As String)
        ' Phone is optional for validity. Only exact empty strings count as missing, so a Server
        ' of " " is accepted.
        SetIsValid(mName <> String.Empty AndAlso mServer <> String.Empty AndAlso mDatabase <> String.Empty)
        OnPropertyChange(PropertyName)
    End Sub
#End Region

#Region "Database"
    Friend Shared ReadOnly Property Columns As ColumnDef()
        Get
            ' The Database property is stored in the DatabaseName column. All text columns default
            ' to an empty string.
            Return New ColumnDef() {
                New ColumnDef("ArticleStockLookupID", "int", True, False, String.Empty),
                New ColumnDef("Name", "nvarchar(100)", False, False, "''"),
                New ColumnDef("Phone", "nvarchar(50)", False, False, "''"),
                New ColumnDef("Server", "nvarchar(200)", False, False, "''"),
                New ColumnDef("DatabaseName", "nvarchar(200)", False, False, "''")}
        End Get
    End Property

    Protected Overrides Sub InitMe()
        mSqlId = "ArticleStockLookupID"
    End Sub

    Protected Overrides Sub ClearMe()
        mName = String.Empty
        mPhone = String.Empty
        mServer = String.Empty
        mDatabase = String.Empty
        ' Unlike the other classes here, clearing also marks the object invalid.
        SetIsValid(False)
    End Sub

    Protected Overrides Sub DeleteMe()
        ResetSqlConnection()
        Using cmd As New SqlCommand("delete from ArticleStockLookups where ArticleStockLookupID=@ID", SqlCon)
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
            ' A filter that is empty or whitespace only is ignored. " order by Name" is always
            ' appended, so the filter may hold only a condition.
            Dim cmd As New SqlCommand("select ArticleStockLookupID, Name, Phone, Server, DatabaseName from ArticleStockLookups" & If(String.IsNullOrWhiteSpace(filter), "", " where " & filter) & " order by Name", SqlCon)
            SqlReader = cmd.ExecuteReader(CommandBehavior.CloseConnection)
        End If
        Dim found = SqlReader.Read()
        If found Then
            Dim oldID = mID
            mID = SqlReader.GetInt32(0)
            mName = IsNull(SqlReader(1), String.Empty)
            mPhone = IsNull(SqlReader(2), String.Empty)
            mServer = IsNull(SqlReader(3), String.Empty)
            mDatabase = IsNull(SqlReader(4), String.Empty)
            ' Rows read from the table are marked valid without rechecking Name, Server or
            ' Database.
            SetIsValid(True)
            SetObjectState(IObjectBase.ObjectStateEnum.Unchanged)
            SetIsChanged(False)
            If oldID <> mID Then OnIdChanged()
            OnPropertyChange(String.Empty)
        End If
        ' With closeReader False, the caller keeps reading until no row is found, and the reader
        ' is closed then.
        If closeReader OrElse Not found Then SqlReader.Close()
        Return found
    End Function

    Protected Overrides Sub SaveMe()
        ResetSqlConnection()
        Using cmd As SqlCommand = SqlCon.CreateCommand
            If mID = 0 Then
                ' The @Database parameter fills the DatabaseName column. The insert returns the
                ' new identity and the update echoes @ID back.
                cmd.CommandText = "insert into ArticleStockLookups (Name, Phone, Server, DatabaseName) values (@Name, @Phone, @Server, @Database); select cast(scope_identity() as int)"
            Else
                cmd.CommandText = "update ArticleStockLookups set Name=@Name, Phone=@Phone, Server=@Server, DatabaseName=@Database where ArticleStockLookupID=@ID; select @ID"
            End If
            cmd.Parameters.AddWithValue("ID", mID)
            cmd.Parameters.AddWithValue("Name", mName)
            cmd.Parameters.AddWithValue("Phone", mPhone)
            cmd.Parameters.AddWithValue("Server", mServer)
            cmd.Parameters.AddWithValue("Database", mDatabase)
            SqlCon.Open()
            Try
                Dim oldID = mID
                mID = CInt(cmd.ExecuteScalar)
                ' The ID changes only on an insert, from 0 to the new identity, so OnIdChanged
                ' fires once per new row.
                If oldID <> mID Then OnIdChanged()
            Finally
                SqlCon.Close()
            End Try
        End Using
    End Sub
#End Region
End Class
