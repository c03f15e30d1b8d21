Imports System.Data.SqlClient
Imports PELLANOR

''' <summary>
''' En maskingruppe (tabellen MachineGroups): kasser og maskiner som hører sammen.
''' </summary>
<PCKClass("Name", "Name", "Maskingruppe", "Maskingrupper")>
Public Class MachineGroup
    Inherits ObjectBase

    ''' <summary>
    ''' Keeps one named row of the MachineGroups table through the ObjectBase overrides. InitMe
    ''' names the key, FetchMe reads a row, SaveMe inserts or updates and takes back the key, and
    ''' DeleteMe removes the row. Each step opens and closes SqlCon itself. Unlike the Location and
    ''' MainGroup classes in this document, neither the Name setter nor FetchMe calls SetIsValid.
    ''' </summary>
    Private mName As String

    Public Sub New()
        Init()
        ' The field has no initialiser, so calling ClearMe here is what makes Name and ToString
        ' start as an empty string instead of Nothing.
        ClearMe()
    End Sub

    Public Sub New(ByVal ID As Integer)
        Me.New()
        Me.ID = ID
    End Sub

#Region "Propertys"
    <PCKAttribute(PropertyType.Text, "", 200, "Navn")>
    Public Property Name As String
        Get
            Return mName
        End Get
        Set(value As String)
            ' Only a real change raises the notification.
            If ChangeProperty(mName, value) Then OnPropertyChange("Name")
        End Set
    End Property

    Public Overrides Function ToString() As String
        Return mName
    End Function

#End Region

#Region "Database"
    Friend Shared ReadOnly Property Columns As ColumnDef()
        Get
            Return New ColumnDef() {
                New ColumnDef("MachineGroupID", "int", True, False, String.Empty),
                New ColumnDef("Name", "nvarchar(100)", False)}
        End Get
    End Property

    Protected Overrides Sub InitMe()
        mSqlId = "MachineGroupID"
    End Sub

    Protected Overrides Sub ClearMe()
        mName = String.Empty
    End Sub

    Protected Overrides Sub DeleteMe()
        ResetSqlConnection()
        Using cmd As New SqlCommand("delete from MachineGroups where MachineGroupID=@MachineGroupID", SqlCon)
            cmd.Parameters.AddWithValue("MachineGroupID", mID)
            SqlCon.Open()
            Try
                cmd.ExecuteNonQuery()
            Finally
                ' The connection is closed even if the delete fails.
                SqlCon.Close()
            End Try
        End Using
    End Sub

    Protected Overrides Function FetchMe(ByRef SqlReader As SqlDataReader, ByVal filter As String, ByVal closeReader As Boolean) As Boolean
        If SqlReader Is Nothing Then
            ResetSqlConnection()
            SqlCon.Open()
            ' The statement is built by Order.SelectSql from the base select, the caller's filter
            ' and MachineGroupID as the default order column. The reader ordinals below must
            ' follow this column list.
            Dim cmd As New SqlCommand(Order.SelectSql("select MachineGroupID, Name from MachineGroups", filter, "MachineGroupID"), SqlCon)
            ' Closing the reader also closes SqlCon. The ByRef reader lets the caller read the
            ' next group with closeReader False.
            SqlReader = cmd.ExecuteReader(CommandBehavior.CloseConnection)
        End If
        Dim found = SqlReader.Read()
        If found Then
            Dim oldID = mID
            mID = SqlReader.GetInt32(0)
            mName = IsNull(SqlReader(1), String.Empty)
            SetObjectState(IObjectBase.ObjectStateEnum.Unchanged)
            SetIsChanged(False)
            If oldID <> mID Then OnIdChanged()
            OnPropertyChange(String.Empty)
        End If
        ' When no row is left, the reader is closed whatever closeReader says.
        If closeReader OrElse Not found Then SqlReader.Close()
        Return found
    End Function

    Protected Overrides Sub SaveMe()
        ResetSqlConnection()
        Using cmd As SqlCommand = SqlCon.CreateCommand
            ' An ID of 0 inserts and returns the new identity; otherwise the update returns the
            ' same ID, so OnIdChanged fires only once.
            If mID = 0 Then
                cmd.CommandText = "insert into MachineGroups (Name) values (@Name); select cast(scope_identity() as int)"
            Else
                cmd.CommandText = "update MachineGroups set Name=@Name where MachineGroupID=@MachineGroupID; select @MachineGroupID"
            End If
            cmd.Parameters.AddWithValue("MachineGroupID", mID)
            cmd.Parameters.AddWithValue("Name", If(mName, String.Empty))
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
