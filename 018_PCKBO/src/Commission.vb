Imports System.Data.SqlClient
Imports PELLANOR

''' <summary>
''' En provisjonssats (tabellen Commissions): prosenten en ansatt får av salget i en hovedgruppe.
''' </summary>
<PCKClass("Employee,MainGroup,Percentage", "", "Provisjon", "Provisjoner")>
Public Class Commission
    Inherits ObjectBase

    ''' <summary>
    ''' Each key (EmployeeID, MainGroupID) is paired with a cached object. ClearMe and FetchMe call
    ''' Order.Follow on the object right after setting its key, so the two fields of a pair are
    ''' always updated together.
    ''' </summary>
    Private mEmployeeID As Integer
    Private mEmployee As Employee
    Private mMainGroupID As Integer
    Private mMainGroup As MainGroup
    Private mPercentage As Decimal

    ''' <summary>
    ''' ClearMe runs here so every field starts at zero, including calling Order.Follow with 0 on
    ''' both cached objects.
    ''' </summary>
    Public Sub New()
        Init()
        ClearMe()
    End Sub

    ''' <summary>
    ''' The ID is assigned through the inherited property after the fields have been cleared.
    ''' </summary>
    Public Sub New(ByVal ID As Integer)
        Me.New()
        Me.ID = ID
    End Sub

#Region "Propertys"
    <PCKAttribute(PropertyType.PCKObject, "", 150, "Ansatt")>
    Public ReadOnly Property Employee As Employee
        Get
            ' Order.Ref receives the cache, the key and a handler. The handler copies the
            ' employee's ID into mEmployeeID and raises Employee only when ChangeProperty reports
            ' a change.
            Return Order.Ref(mEmployee, mEmployeeID, Sub(s, e) If ChangeProperty(mEmployeeID, mEmployee.ID) Then OnPropertyChange("Employee"))
        End Get
    End Property

    <PCKAttribute(PropertyType.PCKObject, "", 150, "Hovedgruppe")>
    Public ReadOnly Property MainGroup As MainGroup
        Get
            ' Works the same way as Employee, but for the main group key.
            Return Order.Ref(mMainGroup, mMainGroupID, Sub(s, e) If ChangeProperty(mMainGroupID, mMainGroup.ID) Then OnPropertyChange("MainGroup"))
        End Get
    End Property

    ''' <summary>
    ''' The column is decimal(18,2) and the display format is n2, so for example 12.5 is stored and
    ''' shown as 12.50.
    ''' </summary>
    <PCKAttribute(PropertyType.Native, "n2", 80, "Prosent")>
    Public Property Percentage As Decimal
        Get
            Return mPercentage
        End Get
        Set(value As Decimal)
            ' PropertyChange is raised only when ChangeProperty reports that the value differs.
            If ChangeProperty(mPercentage, value) Then OnPropertyChange("Percentage")
        End Set
    End Property


#End Region

#Region "Database"
    ''' <summary>
    ''' Unlike the discount and component tables, EmployeeID and MainGroupID here name no referenced
    ''' table. Percentage gets the default "0".
    ''' </summary>
    Friend Shared ReadOnly Property Columns As ColumnDef()
        Get
            Return New ColumnDef() {
                New ColumnDef("CommissionID", "int", True, False, String.Empty),
                New ColumnDef("EmployeeID", "int", False),
                New ColumnDef("MainGroupID", "int", False),
                New ColumnDef("Percentage", "decimal(18,2)", False, False, "0")}
        End Get
    End Property

    Protected Overrides Sub InitMe()
        mSqlId = "CommissionID"
    End Sub

    Protected Overrides Sub ClearMe()
        mEmployeeID = 0
        Order.Follow(mEmployee, 0)
        mMainGroupID = 0
        Order.Follow(mMainGroup, 0)
        mPercentage = 0D
    End Sub

    Protected Overrides Sub DeleteMe()
        ResetSqlConnection()
        Using cmd As New SqlCommand("delete from Commissions where CommissionID=@CommissionID", SqlCon)
            cmd.Parameters.AddWithValue("CommissionID", mID)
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
            ' Order.SelectSql combines the base select, the caller's filter and the key column
            ' "CommissionID".
            Dim cmd As New SqlCommand(Order.SelectSql("select CommissionID, EmployeeID, MainGroupID, Percentage from Commissions", filter, "CommissionID"), SqlCon)
            SqlReader = cmd.ExecuteReader(CommandBehavior.CloseConnection)
        End If
        Dim found = SqlReader.Read()
        If found Then
            Dim oldID = mID
            mID = SqlReader.GetInt32(0)
            mEmployeeID = IsNull(SqlReader(1), 0)
            Order.Follow(mEmployee, mEmployeeID)
            mMainGroupID = IsNull(SqlReader(2), 0)
            Order.Follow(mMainGroup, mMainGroupID)
            ' A NULL percentage reads as 0D, the same value ClearMe uses.
            mPercentage = IsNull(SqlReader(3), 0D)
            SetObjectState(IObjectBase.ObjectStateEnum.Unchanged)
            SetIsChanged(False)
            If oldID <> mID Then OnIdChanged()
            OnPropertyChange(String.Empty)
        End If
        ' Closing the reader also closes the connection it was opened with, because of
        ' CloseConnection.
        If closeReader OrElse Not found Then SqlReader.Close()
        Return found
    End Function

    Protected Overrides Sub SaveMe()
        ' Keys are refreshed from the cached objects, so a reference changed through them is saved
        ' even if the handler did not copy it back.
        If mEmployee IsNot Nothing Then mEmployeeID = mEmployee.ID
        If mMainGroup IsNot Nothing Then mMainGroupID = mMainGroup.ID
        ResetSqlConnection()
        Using cmd As SqlCommand = SqlCon.CreateCommand
            ' The insert returns scope_identity() and the update returns @CommissionID, so mID is
            ' set from one ExecuteScalar in both cases.
            If mID = 0 Then
                cmd.CommandText = "insert into Commissions (EmployeeID, MainGroupID, Percentage) values (@EmployeeID, @MainGroupID, @Percentage); select cast(scope_identity() as int)"
            Else
                cmd.CommandText = "update Commissions set EmployeeID=@EmployeeID, MainGroupID=@MainGroupID, Percentage=@Percentage where CommissionID=@CommissionID; select @CommissionID"
            End If
            cmd.Parameters.AddWithValue("CommissionID", mID)
            ' Both foreign keys are passed through Order.IdOrNull, while Percentage is passed as
            ' is.
            cmd.Parameters.AddWithValue("EmployeeID", Order.IdOrNull(mEmployeeID))
            cmd.Parameters.AddWithValue("MainGroupID", Order.IdOrNull(mMainGroupID))
            cmd.Parameters.AddWithValue("Percentage", mPercentage)
            SqlCon.Open()
            Try
                Dim oldID = mID
                mID = CInt(cmd.ExecuteScalar)
                ' OnIdChanged fires only on the first insert, when the key changes from 0.
                If oldID <> mID Then OnIdChanged()
            Finally
                SqlCon.Close()
            End Try
        End Using
    End Sub
#End Region
End Class
