Imports System.Data.SqlClient
Imports PELLANOR

''' <summary>
''' Et kasseinnskudd (tabellen CashDeposits): kontanter tatt ut av kassen og satt i banken.
''' </summary>
<PCKClass("CashDepositDate,DaysTakingGroup,Employee,Amount,Reference", "CashDepositDate", "Innskudd", "Innskudd")>
Public Class CashDeposit
    Inherits ObjectBase

    ''' <summary>
    ''' Backing fields for the properties. Each id field is paired with a cached object, and
    ''' Order.Follow and Order.Ref keep the two in step.
    ''' </summary>
    Private mCashDepositDate As Date
    Private mDaysTakingGroupID As Integer
    Private mDaysTakingGroup As DaysTakingGroup
    Private mEmployeeID As Integer
    Private mEmployee As Employee
    Private mAmount As Decimal
    Private mReference As String
    Private mComment As String

    ''' <summary>
    ''' ClearMe gives every field its default: the date is the current time, the ids are zero and
    ''' the texts are empty.
    ''' </summary>
    Public Sub New()
        Init()
        ClearMe()
    End Sub

    ''' <summary>
    ''' Chains to the parameterless constructor, so the defaults are set before ID is assigned.
    ''' </summary>
    Public Sub New(ByVal ID As Integer)
        Me.New()
        Me.ID = ID
    End Sub

#Region "Propertys"
    <PCKAttribute(PropertyType.Native, "g", 110, "Dato")>
    Public Property CashDepositDate As Date
        Get
            Return mCashDepositDate
        End Get
        Set(value As Date)
            ' OnPropertyChange is raised only when ChangeProperty returns True. Every setter in
            ' this class follows this pattern.
            If ChangeProperty(mCashDepositDate, value) Then OnPropertyChange("CashDepositDate")
        End Set
    End Property

    <PCKAttribute(PropertyType.PCKObject, "", 120, "Dagsoppgjørsgruppe")>
    Public ReadOnly Property DaysTakingGroup As DaysTakingGroup
        Get
            ' Order.Ref gets the cached group, its id and a handler. The handler copies the
            ' group's ID back into mDaysTakingGroupID and raises DaysTakingGroup only when that id
            ' actually changed.
            Return Order.Ref(mDaysTakingGroup, mDaysTakingGroupID, Sub(s, e) If ChangeProperty(mDaysTakingGroupID, mDaysTakingGroup.ID) Then OnPropertyChange("DaysTakingGroup"))
        End Get
    End Property

    <PCKAttribute(PropertyType.PCKObject, "", 120, "Ansatt")>
    Public ReadOnly Property Employee As Employee
        Get
            ' Same pattern as DaysTakingGroup, for the employee and mEmployeeID.
            Return Order.Ref(mEmployee, mEmployeeID, Sub(s, e) If ChangeProperty(mEmployeeID, mEmployee.ID) Then OnPropertyChange("Employee"))
        End Get
    End Property

    <PCKAttribute(PropertyType.Native, "n2", 80, "Beløp")>
    Public Property Amount As Decimal
        Get
            Return mAmount
        End Get
        Set(value As Decimal)
            If ChangeProperty(mAmount, value) Then OnPropertyChange("Amount")
        End Set
    End Property

    <PCKAttribute(PropertyType.Text, "", 120, "Posenr/referanse")>
    Public Property Reference As String
        Get
            Return mReference
        End Get
        Set(value As String)
            If ChangeProperty(mReference, value) Then OnPropertyChange("Reference")
        End Set
    End Property

    <PCKAttribute(PropertyType.Text, "", 200, "Kommentar")>
    Public Property Comment As String
        Get
            Return mComment
        End Get
        Set(value As String)
            If ChangeProperty(mComment, value) Then OnPropertyChange("Comment")
        End Set
    End Property


#End Region

#Region "Database"
    Friend Shared ReadOnly Property Columns As ColumnDef()
        Get
            ' Amount defaults to "0". DaysTakingGroupID names the DaysTakingGroups table and its
            ' key, while EmployeeID names no table.
            Return New ColumnDef() {
                New ColumnDef("CashDepositID", "int", True, False, String.Empty),
                New ColumnDef("CashDepositDate", "datetime", False),
                New ColumnDef("DaysTakingGroupID", "int", False, "DaysTakingGroups", "DaysTakingGroupID"),
                New ColumnDef("EmployeeID", "int", False),
                New ColumnDef("Amount", "decimal(18,2)", False, False, "0"),
                New ColumnDef("Reference", "nvarchar(100)", False),
                New ColumnDef("Comment", "nvarchar(max)", False)}
        End Get
    End Property

    Protected Overrides Sub InitMe()
        ' mSqlId holds the name of the key column for this object.
        mSqlId = "CashDepositID"
    End Sub

    Protected Overrides Sub ClearMe()
        mCashDepositDate = Now
        mDaysTakingGroupID = 0
        ' Following id 0 keeps the cached group consistent with the cleared id, so the old group
        ' is not carried over.
        Order.Follow(mDaysTakingGroup, 0)
        mEmployeeID = 0
        Order.Follow(mEmployee, 0)
        mAmount = 0D
        mReference = String.Empty
        mComment = String.Empty
    End Sub

    Protected Overrides Sub DeleteMe()
        ' The connection is open only for this command and is closed in Finally even if the delete
        ' throws.
        ResetSqlConnection()
        Using cmd As New SqlCommand("delete from CashDeposits where CashDepositID=@CashDepositID", SqlCon)
            cmd.Parameters.AddWithValue("CashDepositID", mID)
            SqlCon.Open()
            Try
                cmd.ExecuteNonQuery()
            Finally
                SqlCon.Close()
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' With no reader passed in, this runs its own select: Order.SelectSql combines the column
    ''' list, filter and the ordering key CashDepositID. The command uses CloseConnection, so
    ''' closing the reader also closes SqlCon. With a reader passed in, it reads that reader's next
    ''' row, which lets a caller walk several rows into one object.
    ''' </summary>
    Protected Overrides Function FetchMe(ByRef SqlReader As SqlDataReader, ByVal filter As String, ByVal closeReader As Boolean) As Boolean
        If SqlReader Is Nothing Then
            ResetSqlConnection()
            SqlCon.Open()
            Dim cmd As New SqlCommand(Order.SelectSql("select CashDepositID, CashDepositDate, DaysTakingGroupID, EmployeeID, Amount, Reference, Comment from CashDeposits", filter, "CashDepositID"), SqlCon)
            SqlReader = cmd.ExecuteReader(CommandBehavior.CloseConnection)
        End If
        Dim found = SqlReader.Read()
        If found Then
            Dim oldID = mID
            mID = SqlReader.GetInt32(0)
            ' A null date becomes Nothing, which is the default Date value.
            mCashDepositDate = IsNull(SqlReader(1), Nothing)
            mDaysTakingGroupID = IsNull(SqlReader(2), 0)
            ' Each id is read first, and then its cached object is made to follow it.
            Order.Follow(mDaysTakingGroup, mDaysTakingGroupID)
            mEmployeeID = IsNull(SqlReader(3), 0)
            Order.Follow(mEmployee, mEmployeeID)
            mAmount = IsNull(SqlReader(4), 0D)
            mReference = IsNull(SqlReader(5), String.Empty)
            mComment = IsNull(SqlReader(6), String.Empty)
            ' A freshly loaded object is marked unchanged and clean before any events are raised.
            SetObjectState(IObjectBase.ObjectStateEnum.Unchanged)
            SetIsChanged(False)
            ' OnIdChanged fires only when a different row was loaded. An empty name in
            ' OnPropertyChange stands for all properties.
            If oldID <> mID Then OnIdChanged()
            OnPropertyChange(String.Empty)
        End If
        ' The reader is closed when the caller asks for it or when no row is left. A caller
        ' looping until False therefore never has to close it.
        If closeReader OrElse Not found Then SqlReader.Close()
        Return found
    End Function

    Protected Overrides Sub SaveMe()
        ' Ids are taken from the referenced objects before saving, so a group or employee set
        ' through the cached object is what gets stored.
        If mDaysTakingGroup IsNot Nothing Then mDaysTakingGroupID = mDaysTakingGroup.ID
        If mEmployee IsNot Nothing Then mEmployeeID = mEmployee.ID
        ResetSqlConnection()
        Using cmd As SqlCommand = SqlCon.CreateCommand
            ' mID 0 means a new row. The insert returns scope_identity as the new id, and the
            ' update returns the same @CashDepositID, so mID is unchanged and OnIdChanged is not
            ' raised.
            If mID = 0 Then
                cmd.CommandText = "insert into CashDeposits (CashDepositDate, DaysTakingGroupID, EmployeeID, Amount, Reference, Comment) values (@CashDepositDate, @DaysTakingGroupID, @EmployeeID, @Amount, @Reference, @Comment); select cast(scope_identity() as int)"
            Else
                cmd.CommandText = "update CashDeposits set CashDepositDate=@CashDepositDate, DaysTakingGroupID=@DaysTakingGroupID, EmployeeID=@EmployeeID, Amount=@Amount, Reference=@Reference, Comment=@Comment where CashDepositID=@CashDepositID; select @CashDepositID"
            End If
            cmd.Parameters.AddWithValue("CashDepositID", mID)
            cmd.Parameters.AddWithValue("CashDepositDate", mCashDepositDate)
            ' The two foreign-key ids go through Order.IdOrNull rather than being passed raw.
            cmd.Parameters.AddWithValue("DaysTakingGroupID", Order.IdOrNull(mDaysTakingGroupID))
            cmd.Parameters.AddWithValue("EmployeeID", Order.IdOrNull(mEmployeeID))
            cmd.Parameters.AddWithValue("Amount", mAmount)
            ' If() turns a Nothing text into an empty string before it becomes a parameter value.
            cmd.Parameters.AddWithValue("Reference", If(mReference, String.Empty))
            cmd.Parameters.AddWithValue("Comment", If(mComment, String.Empty))
            SqlCon.Open()
            Try
                Dim oldID = mID
                ' ExecuteScalar yields the id from the trailing select of either statement.
                mID = CInt(cmd.ExecuteScalar)
                If oldID <> mID Then OnIdChanged()
            Finally
                SqlCon.Close()
            End Try
        End Using
    End Sub
#End Region
End Class
