Imports System.Data.SqlClient
Imports PELLANOR

''' <summary>
''' En dagsoppgjørsgruppe (tabellen DaysTakingGroups): en kasse, et pengebelte eller en annen
''' maskin som salg føres på og gjøres opp for. MachineId er maskinens navn, eller selgerens ID for
''' et pengebelte.
''' </summary>
<PCKClass("Name,MachineId,MachineType,Status,CashBalance,Change", "Name", "Dagsoppgjørsgruppe", "Dagsoppgjørsgrupper")>
Public Class DaysTakingGroup
    Inherits ObjectBase

    ''' <summary>
    ''' The name; MachineSetup fills it with the machine name for a new machine group.
    ''' </summary>
    Private mName As String
    Private mMachineId As String
    Private mMachineType As MachineType
    ''' <summary>
    ''' Only SetStatus or FetchMe change it. ClearMe resets it to Available.
    ''' </summary>
    Private mStatus As DaysTakingGroupStatus
    Private mCashBalance As Decimal
    Private mChange As Decimal

    ''' <summary>
    ''' Shared cache of this machine's group, plus the connection string it was loaded under.
    ''' MachineDtg reloads when Database.CurrentDatabase differs.
    ''' </summary>
    Private Shared mMachineDtg As DaysTakingGroup
    Private Shared mMachineDtgDatabase As String

    Public Sub New()
        ' Only Init runs here. The Name and ID constructors build on it.
        Init()
    End Sub

    Public Sub New(ByVal ID As Integer)
        Me.New()
        Me.ID = ID
    End Sub

    Public Sub New(ByVal Name As String)
        Me.New()
        ' The name is set directly, with no change notification, and the group stays unsaved with
        ' ID 0.
        mName = Name
    End Sub

#Region "Propertys"
    <PCKAttribute(PropertyType.Text, "", 150, "Navn")>
    Public Property Name As String
        Get
            Return mName
        End Get
        Set(value As String)
            If ChangeProperty(mName, value) Then OnPropertyChange("Name")
        End Set
    End Property

    <PCKAttribute(PropertyType.Text, "", 120, "Maskin")>
    Public Property MachineId As String
        Get
            Return mMachineId
        End Get
        Set(value As String)
            If ChangeProperty(mMachineId, value) Then OnPropertyChange("MachineId")
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "", 120, "Maskintype")>
    Public Property MachineType As MachineType
        Get
            Return mMachineType
        End Get
        Set(value As MachineType)
            If ChangeProperty(mMachineType, value) Then OnPropertyChange("MachineType")
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "", 80, "Status", True)>
    Public ReadOnly Property Status As DaysTakingGroupStatus
        Get
            Return mStatus
        End Get
    End Property

    Public Sub SetStatus(ByVal value As DaysTakingGroupStatus)
        ' Status is read-only, so changes go through here and still raise notification.
        If ChangeProperty(mStatus, value) Then OnPropertyChange("Status")
    End Sub

    ''' <summary>
    ''' Kontantbeholdningen i gruppens kasse eller pengebelte.
    ''' </summary>
    <PCKAttribute(PropertyType.Native, "n2", 80, "Beholdning")>
    Public Property CashBalance As Decimal
        Get
            Return mCashBalance
        End Get
        Set(value As Decimal)
            ' DaysTaking.Close sets this to the counted cash, and a new DaysTaking copies it as
            ' its opening balance.
            If ChangeProperty(mCashBalance, value) Then OnPropertyChange("CashBalance")
        End Set
    End Property

    ''' <summary>
    ''' Vekselbeholdningen gruppen starter hver dag med.
    ''' </summary>
    <PCKAttribute(PropertyType.Native, "n2", 80, "Veksel")>
    Public Property Change As Decimal
        Get
            Return mChange
        End Get
        Set(value As Decimal)
            If ChangeProperty(mChange, value) Then OnPropertyChange("Change")
        End Set
    End Property

    ''' <summary>
    ''' Henter gruppen (pengebeltet) som hører til selgeren med denne ID-en. Finnes den ikke, blir
    ''' gruppen tom (ID 0) med MachineId satt, klar til å lagres.
    ''' </summary>
    Public Sub SetMachineId(ByVal EmployeeID As Integer)
        ' Employee 17 looks for MachineId "17". If none is found, Clear resets the fields and
        ' MachineId is set to "17", ready to save.
        If Not FetchByMachineId(EmployeeID.ToString) Then
            Clear()
            MachineId = EmployeeID.ToString
        End If
    End Sub

    Private Function FetchByMachineId(ByVal Machine As String) As Boolean
        Dim id As Object
        Using dbc As New SqlConnection(Database.CurrentDatabase)
            ' When several groups share a MachineId, the lowest ID wins. ExecuteScalar gives
            ' Nothing when no row matches.
            Using cmd As New SqlCommand("select DaysTakingGroupID from DaysTakingGroups where MachineId=@MachineId order by DaysTakingGroupID", dbc)
                cmd.Parameters.AddWithValue("MachineId", Machine)
                dbc.Open()
                id = cmd.ExecuteScalar
            End Using
        End Using
        ' Returns False both when no ID was found and when fetching that ID finds no row.
        Return id IsNot Nothing AndAlso Fetch("DaysTakingGroupID=" & CInt(id))
    End Function
#End Region

#Region "Maskinens gruppe"
    ''' <summary>
    ''' Gruppen til denne maskinen (MachineId = maskinnavnet). Finnes den ikke i databasen, er det en
    ''' ny gruppe med maskintype Invalid.
    ''' </summary>
    Public Shared ReadOnly Property MachineDtg As DaysTakingGroup
        Get
            ' Reloads on first use and after a switch to another database, so a group from one
            ' database is never returned for another.
            If mMachineDtg Is Nothing OrElse mMachineDtgDatabase <> Database.CurrentDatabase Then MatchMachineToDtg()
            Return mMachineDtg
        End Get
    End Property

    ''' <summary>
    ''' Leser maskinens gruppe på nytt fra databasen.
    ''' </summary>
    Public Shared Sub MatchMachineToDtg()
        Dim dtg As New DaysTakingGroup
        ' When no group is found, the new one gets the machine name as both MachineId and Name but
        ' is not saved here. It keeps ID 0 until someone saves it.
        If Not dtg.FetchByMachineId(Environment.MachineName) Then
            dtg.MachineId = Environment.MachineName
            dtg.Name = Environment.MachineName
        End If
        ' A new instance replaces the cached one. Callers holding the old instance keep it.
        mMachineDtg = dtg
        mMachineDtgDatabase = Database.CurrentDatabase
    End Sub

    ''' <summary>
    ''' Gruppen salg føres på nå: selgerens pengebelte når maskinen er et påloggingsbasert
    ''' ordresystem, ellers maskinens gruppe.
    ''' </summary>
    Public Shared Function GetCurrentDtg(ByVal Employee As Employee) As DaysTakingGroup
        ' Only Login_time_ordersystem machines use a per-employee group. A new object is fetched
        ' on every call.
        If MachineDtg.MachineType <> MachineType.Login_time_ordersystem Then Return MachineDtg
        Dim dtg As New DaysTakingGroup
        ' If the employee has no group, the returned group is unsaved with MachineId set to the
        ' employee ID.
        dtg.SetMachineId(Employee.ID)
        Return dtg
    End Function

    ''' <summary>
    ''' Som over, med selgerens gruppe allerede hentet.
    ''' </summary>
    Public Shared Function GetCurrentDtg(ByVal EmployeeDtg As DaysTakingGroup) As DaysTakingGroup
        ' Same rule as the overload above, without a database lookup for the employee.
        If MachineDtg.MachineType <> MachineType.Login_time_ordersystem Then Return MachineDtg
        Return EmployeeDtg
    End Function
#End Region

#Region "Database"
    Friend Shared ReadOnly Property Columns As ColumnDef()
        Get
            Return New ColumnDef() {
                New ColumnDef("DaysTakingGroupID", "int", True, False, String.Empty),
                New ColumnDef("Name", "nvarchar(100)", False),
                New ColumnDef("MachineId", "nvarchar(100)", False),
                New ColumnDef("MachineType", "int", False, False, "0"),
                New ColumnDef("Status", "int", False, False, "0"),
                New ColumnDef("CashBalance", "decimal(18,2)", False, False, "0"),
                New ColumnDef("Change", "decimal(18,2)", False, False, "0")}
        End Get
    End Property

    Protected Overrides Sub InitMe()
        ' Names the identity column for the base class.
        mSqlId = "DaysTakingGroupID"
    End Sub

    Protected Overrides Sub ClearMe()
        mName = String.Empty
        mMachineId = String.Empty
        ' A cleared group has machine type Invalid and status Available until set otherwise.
        mMachineType = MachineType.Invalid
        mStatus = DaysTakingGroupStatus.Available
        mCashBalance = 0
        mChange = 0
    End Sub

    Protected Overrides Sub DeleteMe()
        ResetSqlConnection()
        ' SqlCon is opened only around the delete and closed in Finally.
        Using cmd As New SqlCommand("delete from DaysTakingGroups where DaysTakingGroupID=@DaysTakingGroupID", SqlCon)
            cmd.Parameters.AddWithValue("DaysTakingGroupID", mID)
            SqlCon.Open()
            Try
                cmd.ExecuteNonQuery()
            Finally
                SqlCon.Close()
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Same reader contract as DaysTaking.FetchMe: it builds its own query when no reader is given
    ''' and otherwise reads the caller's next row.
    ''' </summary>
    Protected Overrides Function FetchMe(ByRef SqlReader As SqlDataReader, ByVal filter As String, ByVal closeReader As Boolean) As Boolean
        If SqlReader Is Nothing Then
            ResetSqlConnection()
            SqlCon.Open()
            Dim cmd As New SqlCommand(Order.SelectSql("select DaysTakingGroupID, Name, MachineId, MachineType, Status, CashBalance, Change from DaysTakingGroups", filter, "DaysTakingGroupID"), SqlCon)
            SqlReader = cmd.ExecuteReader(CommandBehavior.CloseConnection)
        End If
        Dim found = SqlReader.Read()
        If found Then
            Dim oldID = mID
            mID = SqlReader.GetInt32(0)
            mName = IsNull(SqlReader(1), String.Empty)
            mMachineId = IsNull(SqlReader(2), String.Empty)
            ' Stored ints are cast to the enums as they are. A null becomes 0.
            mMachineType = CType(IsNull(SqlReader(3), 0), MachineType)
            mStatus = CType(IsNull(SqlReader(4), 0), DaysTakingGroupStatus)
            mCashBalance = IsNull(SqlReader(5), 0D)
            mChange = IsNull(SqlReader(6), 0D)
            SetObjectState(IObjectBase.ObjectStateEnum.Unchanged)
            SetIsChanged(False)
            If oldID <> mID Then OnIdChanged()
            OnPropertyChange(String.Empty)
        End If
        ' The reader is kept open only for a caller that asked for it and got a row.
        If closeReader OrElse Not found Then SqlReader.Close()
        Return found
    End Function

    Protected Overrides Sub SaveMe()
        ResetSqlConnection()
        Using cmd As SqlCommand = SqlCon.CreateCommand
            If mID = 0 Then
                ' Both branches select the ID so ExecuteScalar returns it.
                cmd.CommandText = "insert into DaysTakingGroups (Name, MachineId, MachineType, Status, CashBalance, Change) values (@Name, @MachineId, @MachineType, @Status, @CashBalance, @Change); select cast(scope_identity() as int)"
            Else
                cmd.CommandText = "update DaysTakingGroups set Name=@Name, MachineId=@MachineId, MachineType=@MachineType, Status=@Status, CashBalance=@CashBalance, Change=@Change where DaysTakingGroupID=@DaysTakingGroupID; select @DaysTakingGroupID"
            End If
            cmd.Parameters.AddWithValue("DaysTakingGroupID", mID)
            cmd.Parameters.AddWithValue("Name", If(mName, String.Empty))
            cmd.Parameters.AddWithValue("MachineId", If(mMachineId, String.Empty))
            ' Enums are sent as their int values to match FetchMe's cast back.
            cmd.Parameters.AddWithValue("MachineType", CInt(mMachineType))
            cmd.Parameters.AddWithValue("Status", CInt(mStatus))
            cmd.Parameters.AddWithValue("CashBalance", mCashBalance)
            cmd.Parameters.AddWithValue("Change", mChange)
            SqlCon.Open()
            Try
                Dim oldID = mID
                ' After an insert, mID becomes the new identity and OnIdChanged fires.
                mID = CInt(cmd.ExecuteScalar)
                If oldID <> mID Then OnIdChanged()
            Finally
                SqlCon.Close()
            End Try
        End Using
    End Sub
#End Region

    Public Overrides Function ToString() As String
        ' Lists and pickers show the group by its name.
        Return mName
    End Function
End Class
