Imports System.Data.SqlClient
Imports PELLANOR

''' <summary>
''' Vensafe-automaten koblet til kassen (tabellen Vensafe, én rad): adresse og port til
''' automatens tjener.
''' </summary>
<PCKClass("ServerAddress,Port", "ServerAddress", "Vensafe", "Vensafe")>
Public Class Vensafe
    Inherits ObjectBase

    ''' <summary>
    ''' Starts as empty text, so ServerAddress reads empty rather than Nothing before any fetch.
    ''' </summary>
    Private mServerAddress As String = String.Empty
    Private mPort As Integer

    ''' <summary>
    ''' Loads nothing; callers use Fetch() to read the row.
    ''' </summary>
    Public Sub New()
        Init()
    End Sub

    ''' <summary>
    ''' Henter den ene raden.
    ''' </summary>
    Public Overloads Function Fetch() As Boolean
        ' "1=1" is an always-true condition. Together with top 1 and order by VensafeID in
        ' FetchMe, it reads the row with the lowest ID.
        Return Fetch("1=1")
    End Function

    ''' <summary>
    ''' Shared across all instances. Only Refresh writes it and Connected reads it, so it stays
    ''' False until Refresh has run.
    ''' </summary>
    Private Shared mConnected As Boolean

    ''' <summary>
    ''' Leses på nytt ved kassestart; Connected sier om automaten svarer på adressen.
    ''' </summary>
    Public Shared Sub Refresh()
        ' A fresh instance is used, so each Refresh reads the row as it currently stands in the
        ' database.
        Dim v As New Vensafe
        mConnected = False
        ' The probe runs only when there is a row, a non-blank address and a positive port. If any
        ' of these is missing, Connected stays False.
        If v.Fetch() AndAlso Not String.IsNullOrWhiteSpace(v.ServerAddress) AndAlso v.Port > 0 Then
            Try
                Using c As New Net.Sockets.TcpClient
                    ' Wait(2000) returns False when the connection is not made within two seconds.
                    ' The client is disposed right after, so the connection serves only as a
                    ' reachability check.
                    mConnected = c.ConnectAsync(v.ServerAddress, v.Port).Wait(2000)
                End Using
            Catch ex As Exception
                ' A failed connect, such as a refused port, surfaces from the task as an exception
                ' and is reported as not connected.
                mConnected = False
            End Try
        End If
    End Sub

    Public Shared ReadOnly Property Connected As Boolean
        Get
            Return mConnected
        End Get
    End Property

    <PCKAttribute(PropertyType.Native, "", 150, "Adresse")>
    Public Property ServerAddress As String
        Get
            Return mServerAddress
        End Get
        Set(value As String)
            If ChangeProperty(mServerAddress, value) Then OnPropertyChange("ServerAddress")
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "", 60, "Port")>
    Public Property Port As Integer
        Get
            Return mPort
        End Get
        Set(value As Integer)
            If ChangeProperty(mPort, value) Then OnPropertyChange("Port")
        End Set
    End Property

#Region "Database"
    ''' <summary>
    ''' Column names and SQL types for the table, in the order FetchMe reads them.
    ''' </summary>
    Friend Shared ReadOnly Property Columns As ColumnDef()
        Get
            Return New ColumnDef() {
                New ColumnDef("VensafeID", "int", True, False, String.Empty),
                New ColumnDef("ServerAddress", "nvarchar(100)", False),
                New ColumnDef("Port", "int", False, False, "0")}
        End Get
    End Property

    Protected Overrides Sub InitMe()
        mSqlId = "VensafeID"
    End Sub

    Protected Overrides Sub ClearMe()
        mServerAddress = String.Empty
        mPort = 0
    End Sub

    Protected Overrides Sub DeleteMe()
        ResetSqlConnection()
        Using cmd As New SqlCommand("delete from Vensafe where VensafeID=@VensafeID", SqlCon)
            cmd.Parameters.AddWithValue("VensafeID", mID)
            SqlCon.Open()
            Try
                cmd.ExecuteNonQuery()
            Finally
                SqlCon.Close()
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' With SqlReader Nothing, it opens its own query; otherwise it advances the given reader.
    ''' Returns whether a row was read.
    ''' </summary>
    Protected Overrides Function FetchMe(ByRef SqlReader As SqlDataReader, ByVal filter As String, ByVal closeReader As Boolean) As Boolean
        If SqlReader Is Nothing Then
            ResetSqlConnection()
            Dim cmd As New SqlCommand("select top 1 VensafeID, ServerAddress, Port from Vensafe" & If(String.IsNullOrEmpty(filter), "", " where " & filter) & " order by VensafeID", SqlCon)
            Try
                SqlCon.Open()
                SqlReader = cmd.ExecuteReader(CommandBehavior.CloseConnection)
            Catch ex As SqlException When ex.Number = 208
                ' Tabellen finnes ikke ennå (ny database før Convert.CheckDatabase).
                SqlCon.Close()
                ' Clear puts the object back to its defaults, so no values from an earlier fetch
                ' remain when the table is missing.
                Clear()
                Return False
            End Try
        End If
        Dim found = SqlReader.Read()
        If found Then
            Dim oldID = mID
            mID = SqlReader.GetInt32(0)
            mServerAddress = IsNull(SqlReader(1), String.Empty)
            mPort = IsNull(SqlReader(2), 0)
            SetObjectState(IObjectBase.ObjectStateEnum.Unchanged)
            SetIsChanged(False)
            ' IdChanged fires only when the loaded ID differs from the one the object already had.
            If oldID <> mID Then OnIdChanged()
            OnPropertyChange(String.Empty)
        End If
        ' The reader stays open only when the caller asked for that and a row was found. Closing
        ' it also closes SqlCon.
        If closeReader OrElse Not found Then SqlReader.Close()
        Return found
    End Function

    Protected Overrides Sub SaveMe()
        ResetSqlConnection()
        Using cmd As SqlCommand = SqlCon.CreateCommand
            ' mID 0 means the row is not stored yet. Both statements select the ID back, so
            ' ExecuteScalar gives the new identity on insert and the same ID on update.
            If mID = 0 Then
                cmd.CommandText = "insert into Vensafe (ServerAddress, Port) values (@ServerAddress, @Port); select cast(scope_identity() as int)"
            Else
                cmd.CommandText = "update Vensafe set ServerAddress=@ServerAddress, Port=@Port where VensafeID=@VensafeID; select @VensafeID"
            End If
            cmd.Parameters.AddWithValue("VensafeID", mID)
            cmd.Parameters.AddWithValue("ServerAddress", If(mServerAddress, String.Empty))
            cmd.Parameters.AddWithValue("Port", mPort)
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
