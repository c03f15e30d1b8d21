Imports System.Data.SqlClient
Imports PELLANOR

''' <summary>
''' Et program (en nettadresse) som får beskjed om ordrer som passer filteret (tabellen
''' OrderNotificationPrograms), f.eks. kundeklubben Diller.
''' </summary>
<PCKClass("Name,Url,Email", "Name", "Ordrevarsling", "Ordrevarslinger")>
Public Class OrderNotificationProgram
    Inherits ObjectBase

    ''' <summary>
    ''' The fields start empty rather than Nothing, and FetchMe maps database NULL to empty, so
    ''' callers can compare them with String.Empty.
    ''' </summary>
    Private mName As String = String.Empty
    Private mUrl As String = String.Empty
    Private mHeaders As String = String.Empty
    Private mEmail As String = String.Empty
    Private mFilter As String = String.Empty
    Private mLogRetentionDays As Integer

    Public Sub New()
        Init()
    End Sub

#Region "Propertys"
    <PCKAttribute(PropertyType.Text, "", 150, "Navn")>
    Public Property Name As String
        Get
            Return mName
        End Get
        Set(value As String)
            ' Validity follows the name: a blank or whitespace-only name marks the program
            ' invalid. The other setters leave validity alone.
            If ChangeProperty(mName, value) Then
                SetIsValid(Not String.IsNullOrWhiteSpace(value))
                OnPropertyChange("Name")
            End If
        End Set
    End Property

    <PCKAttribute(PropertyType.Text, "", 150, "Adresse")>
    Public Property Url As String
        Get
            Return mUrl
        End Get
        Set(value As String)
            If ChangeProperty(mUrl, value) Then
                OnPropertyChange("Url")
            End If
        End Set
    End Property

    <PCKAttribute(PropertyType.Text, "", 150, "Hoder")>
    Public Property Headers As String
        Get
            Return mHeaders
        End Get
        Set(value As String)
            If ChangeProperty(mHeaders, value) Then
                OnPropertyChange("Headers")
            End If
        End Set
    End Property

    <PCKAttribute(PropertyType.Text, "", 150, "Varsel e-post")>
    Public Property Email As String
        Get
            Return mEmail
        End Get
        Set(value As String)
            If ChangeProperty(mEmail, value) Then
                OnPropertyChange("Email")
            End If
        End Set
    End Property

    <PCKAttribute(PropertyType.Text, "", 150, "Filter")>
    Public Property Filter As String
        Get
            Return mFilter
        End Get
        Set(value As String)
            If ChangeProperty(mFilter, value) Then
                OnPropertyChange("Filter")
            End If
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "", 150, "Dager logg beholdes")>
    Public Property LogRetentionDays As Integer
        Get
            Return mLogRetentionDays
        End Get
        Set(value As Integer)
            If ChangeProperty(mLogRetentionDays, value) Then
                OnPropertyChange("LogRetentionDays")
            End If
        End Set
    End Property

#End Region

#Region "Database"
    ''' <summary>
    ''' The column names and SQL types listed here are the ones FetchMe selects and SaveMe writes.
    ''' </summary>
    Friend Shared ReadOnly Property Columns As ColumnDef()
        Get
            Return New ColumnDef() {
                New ColumnDef("OrderNotificationProgramID", "int", True, False, String.Empty),
                New ColumnDef("Name", "nvarchar(50)", False),
                New ColumnDef("Url", "nvarchar(250)", False),
                New ColumnDef("Headers", "nvarchar(max)", False),
                New ColumnDef("Email", "nvarchar(100)", False),
                New ColumnDef("Filter", "nvarchar(500)", False),
                New ColumnDef("LogRetentionDays", "int", False, False, "0")}
        End Get
    End Property

    Protected Overrides Sub InitMe()
        mSqlId = "OrderNotificationProgramID"
    End Sub

    Protected Overrides Sub ClearMe()
        mName = String.Empty
        mUrl = String.Empty
        mHeaders = String.Empty
        mEmail = String.Empty
        mFilter = String.Empty
        mLogRetentionDays = 0
    End Sub

    Protected Overrides Sub DeleteMe()
        ResetSqlConnection()
        ' The connection is opened just for this command and closed in Finally, so a failing
        ' delete does not leave it open.
        Using cmd As New SqlCommand("delete from OrderNotificationPrograms where OrderNotificationProgramID=@OrderNotificationProgramID", SqlCon)
            cmd.Parameters.AddWithValue("OrderNotificationProgramID", mID)
            SqlCon.Open()
            Try
                cmd.ExecuteNonQuery()
            Finally
                SqlCon.Close()
            End Try
        End Using
    End Sub

    Protected Overrides Function FetchMe(ByRef SqlReader As SqlDataReader, ByVal filter As String, ByVal closeReader As Boolean) As Boolean
        ' With no reader passed in, a new query is run and the reader is handed back through the
        ' ByRef argument. Later calls with the same reader then step through the remaining rows,
        ' one row per call.
        If SqlReader Is Nothing Then
            ResetSqlConnection()
            SqlCon.Open()
            ' The filter is used as the SQL condition after "where". The default sort by ID is
            ' added only when the filter has no "order by" of its own, checked case-insensitively.
            ' For example, "Name like 'A%' order by Name" is used as it is, while an empty or
            ' Nothing filter reads the whole table ordered by ID.
            Dim cmd As New SqlCommand("select OrderNotificationProgramID, Name, Url, Headers, Email, Filter, LogRetentionDays from OrderNotificationPrograms" & If(String.IsNullOrEmpty(filter), "", " where " & filter) & If(filter IsNot Nothing AndAlso filter.ToLower.Contains("order by"), "", " order by OrderNotificationProgramID"), SqlCon)
            ' CloseConnection ties SqlCon to the reader, so closing the reader also closes the
            ' connection.
            SqlReader = cmd.ExecuteReader(CommandBehavior.CloseConnection)
        End If
        Dim found = SqlReader.Read()
        If found Then
            Dim oldID = mID
            mID = SqlReader.GetInt32(0)
            mName = IsNull(SqlReader(1), String.Empty)
            mUrl = IsNull(SqlReader(2), String.Empty)
            mHeaders = IsNull(SqlReader(3), String.Empty)
            mEmail = IsNull(SqlReader(4), String.Empty)
            mFilter = IsNull(SqlReader(5), String.Empty)
            mLogRetentionDays = IsNull(SqlReader(6), 0)
            ' A row just read counts as unchanged, unedited and valid, whatever its name is.
            SetObjectState(IObjectBase.ObjectStateEnum.Unchanged)
            SetIsChanged(False)
            SetIsValid(True)
            ' OnIdChanged is raised only when the row read has a different ID from the one held
            ' before, for example when stepping to the next row.
            If oldID <> mID Then OnIdChanged()
            OnPropertyChange(String.Empty)
        End If
        ' The reader is closed after the last row, or when the caller asked for a single row.
        ' Otherwise it stays open for the next call.
        If closeReader OrElse Not found Then SqlReader.Close()
        Return found
    End Function

    Protected Overrides Sub SaveMe()
        ResetSqlConnection()
        Using cmd As SqlCommand = SqlCon.CreateCommand
            ' An ID of 0 means the row is not yet stored. Both statements end by selecting the
            ' key, so ExecuteScalar returns the new identity after an insert and the same ID after
            ' an update.
            If mID = 0 Then
                cmd.CommandText = "insert into OrderNotificationPrograms (Name, Url, Headers, Email, Filter, LogRetentionDays) values (@Name, @Url, @Headers, @Email, @Filter, @LogRetentionDays); select cast(scope_identity() as int)"
            Else
                cmd.CommandText = "update OrderNotificationPrograms set Name=@Name, Url=@Url, Headers=@Headers, Email=@Email, Filter=@Filter, LogRetentionDays=@LogRetentionDays where OrderNotificationProgramID=@OrderNotificationProgramID; select @OrderNotificationProgramID"
            End If
            cmd.Parameters.AddWithValue("OrderNotificationProgramID", mID)
            ' Nothing is sent as an empty string, because SqlClient treats a parameter whose value
            ' is Nothing as not supplied.
            cmd.Parameters.AddWithValue("Name", If(mName, String.Empty))
            cmd.Parameters.AddWithValue("Url", If(mUrl, String.Empty))
            cmd.Parameters.AddWithValue("Headers", If(mHeaders, String.Empty))
            cmd.Parameters.AddWithValue("Email", If(mEmail, String.Empty))
            cmd.Parameters.AddWithValue("Filter", If(mFilter, String.Empty))
            cmd.Parameters.AddWithValue("LogRetentionDays", mLogRetentionDays)
            SqlCon.Open()
            Try
                Dim oldID = mID
                mID = CInt(cmd.ExecuteScalar)
                ' A first save turns 0 into the new identity, which raises OnIdChanged.
                If oldID <> mID Then OnIdChanged()
            Finally
                SqlCon.Close()
            End Try
        End Using
    End Sub
#End Region
End Class
