Imports System.Data.SqlClient
Imports PELLANOR

''' <summary>
''' En bokføringsgruppe som varer hentet fra en ekstern database kan få (tabellen
''' ExtDbPostingGroupDefaults): den første med samme mva-sats som varen har i den eksterne databasen.
''' </summary>
<PCKClass("PostingGroup", "", "Bokføringsgruppe for ekstern database", "Bokføringsgrupper for ekstern database")>
Public Class ExtDbPostingGroupDefault
    Inherits ObjectBase
    Implements IChild

    ''' <summary>
    ''' The parent database whose ID is written when the row is inserted; Nothing is saved as NULL.
    ''' </summary>
    Private mExternalDatabase As ExternalDatabase
    ''' <summary>
    ''' The stored posting group key. 0 means none and is written as NULL, and a NULL read back by
    ''' ReadRow becomes 0 again.
    ''' </summary>
    Private mPostingGroupID As Integer
    ''' <summary>
    ''' Built lazily from mPostingGroupID by the PostingGroup property. ReadRow sets it to Nothing
    ''' so that the next read rebuilds it for the newly loaded ID.
    ''' </summary>
    Private mPostingGroup As PostingGroup

    Public Sub New()
        Init()
    End Sub

    ''' <summary>
    ''' Used when the default belongs to a known external database. The parameterless constructor
    ''' leaves the parent unset, so an insert would write NULL for ExternalDatabaseID.
    ''' </summary>
    Public Sub New(ByVal ExternalDatabase As ExternalDatabase)
        Me.New()
        mExternalDatabase = ExternalDatabase
    End Sub

    <PCKAttribute(PropertyType.PCKObject, "", 150, "Bokføringsgruppe", False, True)>
    Public ReadOnly Property PostingGroup As PostingGroup
        Get
            ' Built on first access from the stored key. The IdChanged handler keeps
            ' mPostingGroupID in step when another group is chosen through this object.
            If mPostingGroup Is Nothing Then
                mPostingGroup = New PostingGroup(mPostingGroupID)
                mPostingGroup.SetDenyCreate(True)
                AddHandler mPostingGroup.IdChanged, AddressOf PostingGroupIdChanged
            End If
            Return mPostingGroup
        End Get
    End Property

    Private Sub PostingGroupIdChanged(ByVal sender As Object, ByVal e As IdChangedEventArgs)
        ' Copies the group's new ID into the stored key. A change is raised only when
        ' ChangeProperty reports a difference, which is what makes SaveMe write the new value.
        If ChangeProperty(mPostingGroupID, mPostingGroup.ID) Then OnPropertyChange("PostingGroup")
    End Sub

#Region "Database"
    Friend Shared ReadOnly Property Columns As ColumnDef()
        Get
            Return New ColumnDef() {
                New ColumnDef("ExtDbPostingGroupDefaultID", "int", True, False, String.Empty),
                New ColumnDef("ExternalDatabaseID", "int", False, "ExternalDatabases", "ExternalDatabaseID"),
                New ColumnDef("PostingGroupID", "int", False, "PostingGroups", "PostingGroupID")}
        End Get
    End Property

    Protected Overrides Sub InitMe()
        mSqlId = "ExtDbPostingGroupDefaultID"
    End Sub

    ''' <summary>
    ''' The cached group is cleared in place rather than set to Nothing, so the IdChanged handler
    ''' attached in PostingGroup stays in effect.
    ''' </summary>
    Protected Overrides Sub ClearMe()
        mPostingGroupID = 0
        If mPostingGroup IsNot Nothing Then mPostingGroup.Clear()
    End Sub

    Protected Overrides Sub DeleteMe()
        ResetSqlConnection()
        Using cmd As New SqlCommand("delete from ExtDbPostingGroupDefaults where ExtDbPostingGroupDefaultID=@ID", SqlCon)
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
    ''' Without a reader, one is opened over the whole table or over the given filter.
    ''' CommandBehavior.CloseConnection ties the connection's lifetime to the reader, which ReadRow
    ''' closes.
    ''' </summary>
    Protected Overrides Function FetchMe(ByRef SqlReader As SqlDataReader, ByVal filter As String, ByVal closeReader As Boolean) As Boolean
        If SqlReader Is Nothing Then
            ResetSqlConnection()
            SqlCon.Open()
            Dim cmd As New SqlCommand("select ExtDbPostingGroupDefaultID, PostingGroupID from ExtDbPostingGroupDefaults" & If(String.IsNullOrEmpty(filter), "", " where " & filter), SqlCon)
            SqlReader = cmd.ExecuteReader(CommandBehavior.CloseConnection)
        End If
        Return ReadRow(SqlReader, closeReader)
    End Function

    ''' <summary>
    ''' Each call reads one child row for the parent's ID, in ID order. The reader is handed back
    ''' ByRef and kept open (closeReader False), so later calls continue with the next row until
    ''' none is left.
    ''' </summary>
    Private Function FillChild(ByRef SqlDataReader As SqlDataReader, ByVal Parent As IObjectBase) As Boolean Implements IChild.fill
        If SqlDataReader Is Nothing Then
            ResetSqlConnection()
            SqlCon.Open()
            Dim cmd As New SqlCommand("select ExtDbPostingGroupDefaultID, PostingGroupID from ExtDbPostingGroupDefaults where ExternalDatabaseID=@ID order by ExtDbPostingGroupDefaultID", SqlCon)
            cmd.Parameters.AddWithValue("ID", Parent.ID)
            SqlDataReader = cmd.ExecuteReader(CommandBehavior.CloseConnection)
        End If
        Return ReadRow(SqlDataReader, False)
    End Function

    ''' <summary>
    ''' Loads one row into this object and marks it unchanged. The ID change event fires only when
    ''' the loaded ID differs from the previous one. The reader is closed when asked or when no row
    ''' is left, and that also closes its connection.
    ''' </summary>
    Private Function ReadRow(ByVal SqlReader As SqlDataReader, ByVal closeReader As Boolean) As Boolean
        Dim found = SqlReader.Read()
        If found Then
            Dim oldID = mID
            mID = SqlReader.GetInt32(0)
            mPostingGroupID = IsNull(SqlReader(1), 0)
            mPostingGroup = Nothing
            SetObjectState(IObjectBase.ObjectStateEnum.Unchanged)
            SetIsChanged(False)
            If oldID <> mID Then OnIdChanged()
            OnPropertyChange(String.Empty)
        End If
        If closeReader OrElse Not found Then SqlReader.Close()
        Return found
    End Function

    Protected Overrides Sub SaveMe()
        ResetSqlConnection()
        Using cmd As SqlCommand = SqlCon.CreateCommand
            ' An ID of 0 means the row has never been saved. The insert returns the new identity
            ' and the update returns the same ID, so ExecuteScalar yields the current key either
            ' way.
            If mID = 0 Then
                cmd.CommandText = "insert into ExtDbPostingGroupDefaults (ExternalDatabaseID, PostingGroupID) values (@ExternalDatabaseID, @PostingGroupID); select cast(scope_identity() as int)"
            Else
                ' The update leaves ExternalDatabaseID as it was first inserted, so a saved
                ' default stays with its first parent.
                cmd.CommandText = "update ExtDbPostingGroupDefaults set PostingGroupID=@PostingGroupID where ExtDbPostingGroupDefaultID=@ID; select @ID"
            End If
            cmd.Parameters.AddWithValue("ID", mID)
            cmd.Parameters.AddWithValue("ExternalDatabaseID", If(mExternalDatabase Is Nothing, CObj(DBNull.Value), mExternalDatabase.ID))
            cmd.Parameters.AddWithValue("PostingGroupID", If(mPostingGroupID = 0, CObj(DBNull.Value), mPostingGroupID))
            SqlCon.Open()
            Try
                Dim oldID = mID
                mID = CInt(cmd.ExecuteScalar)
                ' Only an insert changes the ID, so only an insert raises IdChanged.
                If oldID <> mID Then OnIdChanged()
            Finally
                SqlCon.Close()
            End Try
        End Using
    End Sub
#End Region
End Class
