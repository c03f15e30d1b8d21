Imports System.Data.SqlClient
Imports PELLANOR

''' <summary>
''' Oppsettet for import av varer fra hovedkontoret med PCKLink (tabellen SetupClient, én rad):
''' hvor importfilen ligger (FTP-server med bruker og passord, eller en mappe når Ftp er av),
''' filnavnet, hva som importeres og hvilke felter som ikke overskrives.
''' </summary>
Public Class SetupClient
    Inherits ObjectBase

    ''' <summary>
    ''' Det som importeres i tillegg til varene.
    ''' </summary>
    <Flags>
    Public Enum Options
        ''' <summary>
        ''' Values are bit flags combined with Or and stored as a plain int in ImportOptions, so a
        ''' new option must take the next free power of two (2, 4, ...).
        ''' </summary>
        None = 0
        ''' <summary>Plukk og miks-rabattene erstattes med dem i filen.</summary>
        ComboDiscount = 1
    End Enum

    ''' <summary>
    ''' Feltene på varen som beholder den lokale verdien.
    ''' </summary>
    <Flags>
    Public Enum FieldToSkip
        None = 0
        ShowOnWeb = 1
        SizeColor = 2
        ''' <summary>
        ''' Skipped fields add up by bit: ShowOnWeb with StockControl is 1 Or 4 = 5, the int written
        ''' to the SkipFields column.
        ''' </summary>
        StockControl = 4
    End Enum

    ''' <summary>
    ''' Hvilke favorittknapper som importeres: butikk, kontor og hovedkontor (gruppe 0, 1-20 og
    ''' 21), med gruppe-ID, om standardikonene slettes, og klassisk oppsett.
    ''' </summary>
    <Flags>
    Public Enum FavouritesImport
        None = 0
        ''' <summary>
        ''' Buttons and switches combine by bit: shop and head-office buttons with default icons
        ''' deleted is 1 Or 4 Or 16 = 21, stored as that int in IncludeFavorites.
        ''' </summary>
        _Shop = 1
        _Office = 2
        _Hq = 4
        _Groupid = 8
        _DeleteDefaultIcons = 16
        _ClassicMode = 32
    End Enum

    Private mFtp As Boolean
    ''' <summary>
    ''' The string fields start as String.Empty, and ClearMe, the setters and FetchMe also give
    ''' String.Empty in place of Nothing or database NULL, so SaveMe always binds a string.
    ''' </summary>
    Private mServer As String = String.Empty
    Private mUserName As String = String.Empty
    Private mPassword As String = String.Empty
    Private mFileName As String = String.Empty
    Private mImportOptions As Options
    Private mSkipFields As FieldToSkip
    Private mIncludeFavorites As FavouritesImport

    ''' <summary>
    ''' Henter oppsettet (den første raden).
    ''' </summary>
    Public Sub New()
        Init()
        ' FetchMe adds a where clause only for a non-blank filter, so the empty filter reads the
        ' row with the lowest SetupClientID; on an empty table no row is read.
        Fetch(String.Empty)
    End Sub

#Region "Propertys"
    ''' <summary>
    ''' Each setter in this class raises OnPropertyChange with the property's own name only when
    ''' ChangeProperty returns True.
    ''' </summary>
    Public Property Ftp As Boolean
        Get
            Return mFtp
        End Get
        Set(value As Boolean)
            If ChangeProperty(mFtp, value) Then OnPropertyChange("Ftp")
        End Set
    End Property

    ''' <summary>
    ''' FTP-serveren (vert, vert:port eller vert/katalog), eller mappen filen ligger i.
    ''' </summary>
    Public Property Server As String
        Get
            Return mServer
        End Get
        Set(value As String)
            ' Nothing is stored as String.Empty, the same value as the '' default given for the
            ' column in Columns.
            If ChangeProperty(mServer, If(value, String.Empty)) Then OnPropertyChange("Server")
        End Set
    End Property

    Public Property UserName As String
        Get
            Return mUserName
        End Get
        Set(value As String)
            If ChangeProperty(mUserName, If(value, String.Empty)) Then OnPropertyChange("UserName")
        End Set
    End Property

    Public Property Password As String
        Get
            Return mPassword
        End Get
        Set(value As String)
            If ChangeProperty(mPassword, If(value, String.Empty)) Then OnPropertyChange("Password")
        End Set
    End Property

    Public Property FileName As String
        Get
            Return mFileName
        End Get
        Set(value As String)
            If ChangeProperty(mFileName, If(value, String.Empty)) Then OnPropertyChange("FileName")
        End Set
    End Property

    ''' <summary>
    ''' Written to the database as CInt of the flags, e.g. ComboDiscount is saved as 1.
    ''' </summary>
    Public Property ImportOptions As Options
        Get
            Return mImportOptions
        End Get
        Set(value As Options)
            If ChangeProperty(mImportOptions, value) Then OnPropertyChange("ImportOptions")
        End Set
    End Property

    Public Property SkipFields As FieldToSkip
        Get
            Return mSkipFields
        End Get
        Set(value As FieldToSkip)
            If ChangeProperty(mSkipFields, value) Then OnPropertyChange("SkipFields")
        End Set
    End Property

    Public Property IncludeFavorites As FavouritesImport
        Get
            Return mIncludeFavorites
        End Get
        Set(value As FavouritesImport)
            If ChangeProperty(mIncludeFavorites, value) Then OnPropertyChange("IncludeFavorites")
        End Set
    End Property
#End Region

#Region "Database"
    ''' <summary>
    ''' A new array is built on every read. Each entry gives a column name and SQL type and, last, a
    ''' default literal; the bit and int columns default to 0 and the text columns to '', the same
    ''' values ClearMe sets.
    ''' </summary>
    Friend Shared ReadOnly Property Columns As ColumnDef()
        Get
            Return New ColumnDef() {
                New ColumnDef("SetupClientID", "int", True, False, String.Empty),
                New ColumnDef("Ftp", "bit", False, False, "0"),
                New ColumnDef("Server", "nvarchar(200)", False, False, "''"),
                New ColumnDef("UserName", "nvarchar(100)", False, False, "''"),
                New ColumnDef("Password", "nvarchar(100)", False, False, "''"),
                New ColumnDef("FileName", "nvarchar(200)", False, False, "''"),
                New ColumnDef("ImportOptions", "int", False, False, "0"),
                New ColumnDef("SkipFields", "int", False, False, "0"),
                New ColumnDef("IncludeFavorites", "int", False, False, "0")}
        End Get
    End Property

    Protected Overrides Sub InitMe()
        ' Names the key column; it must match the first entry in Columns and the key used in the
        ' SQL of DeleteMe, FetchMe and SaveMe.
        mSqlId = "SetupClientID"
    End Sub

    ''' <summary>
    ''' Leaves mID as it is; every other field gets the value its column defaults to, so a cleared
    ''' object saves as a default row.
    ''' </summary>
    Protected Overrides Sub ClearMe()
        mFtp = False
        mServer = String.Empty
        mUserName = String.Empty
        mPassword = String.Empty
        mFileName = String.Empty
        mImportOptions = Options.None
        mSkipFields = FieldToSkip.None
        mIncludeFavorites = FavouritesImport.None
    End Sub

    Protected Overrides Sub DeleteMe()
        ResetSqlConnection()
        ' Only the row with the current mID is removed; mID and the fields keep their values here.
        Using cmd As New SqlCommand("delete from SetupClient where SetupClientID=@ID", SqlCon)
            cmd.Parameters.AddWithValue("ID", mID)
            ' Opened only after the command is built and closed in Finally, so the connection is
            ' released even when the delete throws.
            SqlCon.Open()
            Try
                cmd.ExecuteNonQuery()
            Finally
                SqlCon.Close()
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Has two modes: with SqlReader Nothing it runs its own query and hands the reader back
    ''' through ByRef; with a reader passed in, it reads that reader's next row.
    ''' </summary>
    Protected Overrides Function FetchMe(ByRef SqlReader As SqlDataReader, ByVal filter As String, ByVal closeReader As Boolean) As Boolean
        If SqlReader Is Nothing Then
            ResetSqlConnection()
            SqlCon.Open()
            ' A filter of only spaces counts as none. With filter "Ftp=1" the text ends "from
            ' SetupClient where Ftp=1 order by SetupClientID"; top 1 keeps the lowest matching ID.
            Dim cmd As New SqlCommand("select top 1 SetupClientID, Ftp, Server, UserName, Password, FileName, ImportOptions, SkipFields, IncludeFavorites from SetupClient" & If(String.IsNullOrWhiteSpace(filter), "", " where " & filter) & " order by SetupClientID", SqlCon)
            ' CloseConnection makes closing the reader also close SqlCon, and the connection is
            ' not closed by any other step here.
            SqlReader = cmd.ExecuteReader(CommandBehavior.CloseConnection)
        End If
        Dim found = SqlReader.Read()
        If found Then
            ' The old ID is kept so OnIdChanged is raised only when a different row is loaded.
            Dim oldID = mID
            mID = SqlReader.GetInt32(0)
            mFtp = IsNull(SqlReader(1), False)
            mServer = IsNull(SqlReader(2), String.Empty)
            mUserName = IsNull(SqlReader(3), String.Empty)
            mPassword = IsNull(SqlReader(4), String.Empty)
            mFileName = IsNull(SqlReader(5), String.Empty)
            ' The int is cast to the flag enum without checking its bits, so any stored int is
            ' taken as it stands.
            mImportOptions = CType(IsNull(SqlReader(6), 0), Options)
            mSkipFields = CType(IsNull(SqlReader(7), 0), FieldToSkip)
            mIncludeFavorites = CType(IsNull(SqlReader(8), 0), FavouritesImport)
            ' State and the changed flag are reset only after every field is assigned, so the
            ' loaded values count as saved.
            SetObjectState(IObjectBase.ObjectStateEnum.Unchanged)
            SetIsChanged(False)
            If oldID <> mID Then OnIdChanged()
            ' One notice with an empty name follows the whole row, rather than one per property.
            OnPropertyChange(String.Empty)
        End If
        ' The reader stays open only when a row was found and closeReader is False.
        If closeReader OrElse Not found Then SqlReader.Close()
        Return found
    End Function

    Protected Overrides Sub SaveMe()
        ResetSqlConnection()
        Using cmd As SqlCommand = SqlCon.CreateCommand
            If mID = 0 Then
                cmd.CommandText = "insert into SetupClient (Ftp, Server, UserName, Password, FileName, ImportOptions, SkipFields, IncludeFavorites) values (@Ftp, @Server, @UserName, @Password, @FileName, @ImportOptions, @SkipFields, @IncludeFavorites); select cast(scope_identity() as int)"
            Else
                cmd.CommandText = "update SetupClient set Ftp=@Ftp, Server=@Server, UserName=@UserName, Password=@Password, FileName=@FileName, ImportOptions=@ImportOptions, SkipFields=@SkipFields, IncludeFavorites=@IncludeFavorites where SetupClientID=@ID; select @ID"
            End If
            ' Added for both statements, although only the update uses it.
            cmd.Parameters.AddWithValue("ID", mID)
            cmd.Parameters.AddWithValue("Ftp", mFtp)
            cmd.Parameters.AddWithValue("Server", mServer)
            cmd.Parameters.AddWithValue("UserName", mUserName)
            cmd.Parameters.AddWithValue("Password", mPassword)
            cmd.Parameters.AddWithValue("FileName", mFileName)
            cmd.Parameters.AddWithValue("ImportOptions", CInt(mImportOptions))
            cmd.Parameters.AddWithValue("SkipFields", CInt(mSkipFields))
            cmd.Parameters.AddWithValue("IncludeFavorites", CInt(mIncludeFavorites))
            SqlCon.Open()
            Try
                Dim oldID = mID
                ' After an update the scalar equals the old mID, so OnIdChanged is raised only
                ' after an insert.
                mID = CInt(cmd.ExecuteScalar)
                If oldID <> mID Then OnIdChanged()
            Finally
                SqlCon.Close()
            End Try
        End Using
    End Sub
#End Region
End Class
