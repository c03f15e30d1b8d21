Imports System.Data.SqlClient
Imports PELLANOR

''' <summary>
''' En butikk (lisens, SQL-server og database) som kundene hentes fra med CustomerSync (tabellen
''' PCKLinks). Listen settes opp i PCKLinkForm fra tilgangene butikken har fått.
''' </summary>
<PCKClass("LicenceNo,Server,Db", "LicenceNo", "Kundekobling", "Kundekoblinger")>
Public Class PCKLink
    Inherits ObjectBase

    ''' <summary>
    ''' The setters turn Nothing into String.Empty, and ClearMe and FetchMe also leave empty
    ''' strings. This lets SaveMe pass the fields to SQL without null checks.
    ''' </summary>
    Private mLicenceNo As String = String.Empty
    Private mServer As String = String.Empty
    Private mDb As String = String.Empty

    Public Sub New()
        Init()
    End Sub

#Region "Propertys"
    <PCKAttribute(PropertyType.Text, "", 80, "Lisens")>
    Public Property LicenceNo As String
        Get
            Return mLicenceNo
        End Get
        Set(value As String)
            If ChangeProperty(mLicenceNo, If(value, String.Empty)) Then OnPropertyChange("LicenceNo")
        End Set
    End Property

    <PCKAttribute(PropertyType.Text, "", 150, "Server")>
    Public Property Server As String
        Get
            Return mServer
        End Get
        Set(value As String)
            If ChangeProperty(mServer, If(value, String.Empty)) Then OnPropertyChange("Server")
        End Set
    End Property

    <PCKAttribute(PropertyType.Text, "", 150, "Database")>
    Public Property Db As String
        Get
            Return mDb
        End Get
        Set(value As String)
            If ChangeProperty(mDb, If(value, String.Empty)) Then OnPropertyChange("Db")
        End Set
    End Property

    ''' <summary>
    ''' Tilkobling til butikkens database, med samme SQL-bruker som den gjeldende databasen.
    ''' </summary>
    Friend Function ConnectionString() As String
        ' The current database's connection string is copied, so the user, password and other
        ' settings carry over. Only DataSource and InitialCatalog are replaced with this link's
        ' Server and Db.
        Dim b As New SqlConnectionStringBuilder(Database.CurrentDatabase)
        b.DataSource = mServer
        b.InitialCatalog = mDb
        Return b.ToString
    End Function
#End Region

#Region "Database"
    ''' <summary>
    ''' Each text column has the SQL default '' to match the empty-string values the class keeps.
    ''' </summary>
    Friend Shared ReadOnly Property Columns As ColumnDef()
        Get
            Return New ColumnDef() {
                New ColumnDef("PCKLinkID", "int", True, False, String.Empty),
                New ColumnDef("LicenceNo", "nvarchar(50)", False, False, "''"),
                New ColumnDef("Server", "nvarchar(200)", False, False, "''"),
                New ColumnDef("Db", "nvarchar(200)", False, False, "''")}
        End Get
    End Property

    Protected Overrides Sub InitMe()
        ' This names the key column for this table.
        mSqlId = "PCKLinkID"
    End Sub

    Protected Overrides Sub ClearMe()
        mLicenceNo = String.Empty
        mServer = String.Empty
        mDb = String.Empty
    End Sub

    Protected Overrides Sub DeleteMe()
        ResetSqlConnection()
        ' The parameter is called @ID, not @PCKLinkID, and SaveMe uses the same name.
        Using cmd As New SqlCommand("delete from PCKLinks where PCKLinkID=@ID", SqlCon)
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
    ''' Unlike the other tables, a whitespace-only filter counts as no filter. The query always ends
    ''' with "order by LicenceNo", so a filter must not add its own order by or the SQL will be
    ''' invalid. On the first call SqlReader must be Nothing to start a new query; passing it back
    ''' continues from the next row.
    ''' </summary>
    Protected Overrides Function FetchMe(ByRef SqlReader As SqlDataReader, ByVal filter As String, ByVal closeReader As Boolean) As Boolean
        If SqlReader Is Nothing Then
            ResetSqlConnection()
            SqlCon.Open()
            Dim cmd As New SqlCommand("select PCKLinkID, LicenceNo, Server, Db from PCKLinks" & If(String.IsNullOrWhiteSpace(filter), "", " where " & filter) & " order by LicenceNo", SqlCon)
            SqlReader = cmd.ExecuteReader(CommandBehavior.CloseConnection)
        End If
        ' When no row remains, found is False and the reader is closed, which also closes SqlCon
        ' because of CloseConnection. The object's fields stay as they were.
        Dim found = SqlReader.Read()
        If found Then
            Dim oldID = mID
            mID = SqlReader.GetInt32(0)
            mLicenceNo = IsNull(SqlReader(1), String.Empty)
            mServer = IsNull(SqlReader(2), String.Empty)
            mDb = IsNull(SqlReader(3), String.Empty)
            SetObjectState(IObjectBase.ObjectStateEnum.Unchanged)
            SetIsChanged(False)
            ' OnIdChanged is raised only when a different row is loaded, and
            ' OnPropertyChange(String.Empty) refreshes every property.
            If oldID <> mID Then OnIdChanged()
            OnPropertyChange(String.Empty)
        End If
        If closeReader OrElse Not found Then SqlReader.Close()
        Return found
    End Function

    Protected Overrides Sub SaveMe()
        ResetSqlConnection()
        Using cmd As SqlCommand = SqlCon.CreateCommand
            ' An ID of 0 means the link was never saved, so it is inserted and the new identity is
            ' read back. Otherwise the row is updated and @ID is echoed, so ExecuteScalar returns
            ' the ID in both cases.
            If mID = 0 Then
                cmd.CommandText = "insert into PCKLinks (LicenceNo, Server, Db) values (@LicenceNo, @Server, @Db); select cast(scope_identity() as int)"
            Else
                cmd.CommandText = "update PCKLinks set LicenceNo=@LicenceNo, Server=@Server, Db=@Db where PCKLinkID=@ID; select @ID"
            End If
            cmd.Parameters.AddWithValue("ID", mID)
            cmd.Parameters.AddWithValue("LicenceNo", mLicenceNo)
            cmd.Parameters.AddWithValue("Server", mServer)
            cmd.Parameters.AddWithValue("Db", mDb)
            SqlCon.Open()
            Try
                ' oldID is compared with the returned ID so OnIdChanged fires only after an
                ' insert, when 0 becomes the new identity.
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
