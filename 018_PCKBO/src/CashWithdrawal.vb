Imports System.Data.SqlClient
Imports PELLANOR

''' <summary>
''' Et uttak av kontanter fra kassen, eller et innskudd i kassen når Deposit er satt (tabellen
''' CashWithdrawals). InvoiceNo er dagsoppgjøret det er gjort opp i (0 før oppgjøret).
''' </summary>
<PCKClass("CashWithdrawalDate,Employee,Amount,Description", "CashWithdrawalDate", "Kasseuttak", "Kasseuttak")>
Public Class CashWithdrawal
    Inherits ObjectBase

    ''' <summary>
    ''' The group and the employee are each held twice, as an ID and as an object. The getters hand
    ''' both halves to Order.Ref, and SaveMe copies the object's ID back into the ID field before
    ''' writing, so a change made through the object is what gets stored.
    ''' </summary>
    Private mDaysTakingGroupID As Integer
    Private mDaysTakingGroup As DaysTakingGroup
    Private mEmployeeID As Integer
    Private mEmployee As Employee
    ''' <summary>
    ''' ClearMe starts this at the current time, and FetchMe replaces it with the stored value.
    ''' </summary>
    Private mCashWithdrawalDate As Date
    Private mAmount As Decimal
    Private mDescription As String
    Private mInvoiceNo As Integer
    Private mDeposit As Boolean

    ''' <summary>
    ''' Init runs before ClearMe, so the base setup is in place when the fields are reset. A new
    ''' withdrawal starts invalid because its amount is 0 and its description is empty.
    ''' </summary>
    Public Sub New()
        Init()
        ClearMe()
    End Sub

    ''' <summary>
    ''' Me.New runs first, so the ID is set on an object that is already cleared.
    ''' </summary>
    Public Sub New(ByVal ID As Integer)
        Me.New()
        Me.ID = ID
    End Sub

#Region "Propertys"
    <PCKAttribute(PropertyType.PCKObject, "", 120, "Dagsoppgjørsgruppe")>
    Public ReadOnly Property DaysTakingGroup As DaysTakingGroup
        Get
            ' The handler given to Order.Ref copies the group object's ID into mDaysTakingGroupID.
            ' It raises the change only when ChangeProperty reports that the ID actually differs.
            Return Order.Ref(mDaysTakingGroup, mDaysTakingGroupID, Sub(s, e) If ChangeProperty(mDaysTakingGroupID, mDaysTakingGroup.ID) Then OnPropertyChange("DaysTakingGroup"))
        End Get
    End Property

    <PCKAttribute(PropertyType.PCKObject, "", 120, "Ansatt")>
    Public ReadOnly Property Employee As Employee
        Get
            ' Same pairing as DaysTakingGroup, here for the employee.
            Return Order.Ref(mEmployee, mEmployeeID, Sub(s, e) If ChangeProperty(mEmployeeID, mEmployee.ID) Then OnPropertyChange("Employee"))
        End Get
    End Property

    <PCKAttribute(PropertyType.Native, "g", 110, "Dato")>
    Public Property CashWithdrawalDate As Date
        Get
            Return mCashWithdrawalDate
        End Get
        Set(value As Date)
            If ChangeProperty(mCashWithdrawalDate, value) Then OnPropertyChange("CashWithdrawalDate")
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "n2", 80, "Beløp")>
    Public Property Amount As Decimal
        Get
            Return mAmount
        End Get
        Set(value As Decimal)
            ' Validity is worked out again from Error on every real change, so IsValid follows the
            ' two rules checked there.
            If ChangeProperty(mAmount, value) Then
                SetIsValid([Error] = String.Empty)
                OnPropertyChange("Amount")
            End If
        End Set
    End Property

    <PCKAttribute(PropertyType.Text, "", 200, "Gjelder")>
    Public Property Description As String
        Get
            Return mDescription
        End Get
        Set(value As String)
            ' Same validity recheck as Amount. These two setters are the only places outside
            ' ClearMe and FetchMe that update IsValid.
            If ChangeProperty(mDescription, value) Then
                SetIsValid([Error] = String.Empty)
                OnPropertyChange("Description")
            End If
        End Set
    End Property

    <PCKAttribute(PropertyType.Integer, "", 60, "Dagsoppgjør")>
    Public Property InvoiceNo As Integer
        Get
            Return mInvoiceNo
        End Get
        Set(value As Integer)
            If ChangeProperty(mInvoiceNo, value) Then OnPropertyChange("InvoiceNo")
        End Set
    End Property

    ''' <summary>
    ''' Deposit can be read through this property or through GetDeposit, but it is changed only
    ''' through SetDeposit. SetDeposit raises the change only when the value differs.
    ''' </summary>
    Public ReadOnly Property Deposit As Boolean
        Get
            Return mDeposit
        End Get
    End Property

    Public Function GetDeposit() As Boolean
        Return mDeposit
    End Function

    Public Sub SetDeposit(ByVal value As Boolean)
        If ChangeProperty(mDeposit, value) Then OnPropertyChange("Deposit")
    End Sub

    Public ReadOnly Property [Error] As String
        Get
            ' Zero and negative amounts are both rejected, so a deposit is also stored as a
            ' positive amount and is told apart from a withdrawal only by the Deposit flag.
            If mAmount <= 0 Then Return "Beløpet må være større enn 0"
            ' In Visual Basic a Nothing string compares equal to String.Empty with =, so an unset
            ' description is caught here as well.
            If mDescription = String.Empty Then Return "Du må skrive hva beløpet gjelder"
            Return String.Empty
        End Get
    End Property

    ''' <summary>
    ''' Gjør raden til en ny, ulagret rad med samme innhold (kopi til en annen database).
    ''' </summary>
    Public Sub MakeCopy()
        ' With mID back at 0, SaveMe takes the insert branch and the database assigns a new
        ' CashWithdrawalID. Every other field keeps its value.
        mID = 0
        SetObjectState(IObjectBase.ObjectStateEnum.Added)
        SetIsChanged(True)
    End Sub
#End Region

#Region "Database"
    ''' <summary>
    ''' Column list for CashWithdrawals. DaysTakingGroupID is tied to
    ''' DaysTakingGroups.DaysTakingGroupID, and Amount, InvoiceNo and Deposit carry "0" as their
    ''' default text.
    ''' </summary>
    Friend Shared ReadOnly Property Columns As ColumnDef()
        Get
            Return New ColumnDef() {
                New ColumnDef("CashWithdrawalID", "int", True, False, String.Empty),
                New ColumnDef("DaysTakingGroupID", "int", False, "DaysTakingGroups", "DaysTakingGroupID"),
                New ColumnDef("EmployeeID", "int", False),
                New ColumnDef("CashWithdrawalDate", "datetime", False),
                New ColumnDef("Amount", "decimal(18,2)", False, False, "0"),
                New ColumnDef("Description", "nvarchar(200)", False),
                New ColumnDef("InvoiceNo", "int", False, False, "0"),
                New ColumnDef("Deposit", "bit", False, False, "0")}
        End Get
    End Property

    Protected Overrides Sub InitMe()
        ' Names CashWithdrawalID as the key column for this type.
        mSqlId = "CashWithdrawalID"
    End Sub

    Protected Overrides Sub ClearMe()
        mDaysTakingGroupID = 0
        ' Order.Follow is given the object field and 0, to match the ID reset on the line above.
        Order.Follow(mDaysTakingGroup, 0)
        mEmployeeID = 0
        Order.Follow(mEmployee, 0)
        mCashWithdrawalDate = Now
        mAmount = 0D
        mDescription = String.Empty
        mInvoiceNo = 0
        mDeposit = False
        ' A cleared object stays invalid until a setter runs and Error comes back empty.
        SetIsValid(False)
    End Sub

    Protected Overrides Sub DeleteMe()
        ResetSqlConnection()
        ' The row is deleted by its key. The connection is closed in Finally even when the command
        ' throws.
        Using cmd As New SqlCommand("delete from CashWithdrawals where CashWithdrawalID=@CashWithdrawalID", SqlCon)
            cmd.Parameters.AddWithValue("CashWithdrawalID", mID)
            SqlCon.Open()
            Try
                cmd.ExecuteNonQuery()
            Finally
                SqlCon.Close()
            End Try
        End Using
    End Sub

    Protected Overrides Function FetchMe(ByRef SqlReader As SqlDataReader, ByVal filter As String, ByVal closeReader As Boolean) As Boolean
        ' When no reader is passed in, a new query is opened. When a reader is passed in, its next
        ' row is read, so a caller can walk one result set one object at a time.
        If SqlReader Is Nothing Then
            ResetSqlConnection()
            SqlCon.Open()
            Dim cmd As New SqlCommand(Order.SelectSql("select CashWithdrawalID, DaysTakingGroupID, EmployeeID, CashWithdrawalDate, Amount, Description, InvoiceNo, Deposit from CashWithdrawals", filter, "CashWithdrawalID"), SqlCon)
            ' CloseConnection ties SqlCon to the reader, so closing the reader also closes the
            ' connection.
            SqlReader = cmd.ExecuteReader(CommandBehavior.CloseConnection)
        End If
        Dim found = SqlReader.Read()
        If found Then
            Dim oldID = mID
            mID = SqlReader.GetInt32(0)
            ' Each column goes through IsNull with a fallback: 0 for the IDs and InvoiceNo, 0D for
            ' the amount, empty text for the description and False for Deposit.
            mDaysTakingGroupID = IsNull(SqlReader(1), 0)
            Order.Follow(mDaysTakingGroup, mDaysTakingGroupID)
            mEmployeeID = IsNull(SqlReader(2), 0)
            Order.Follow(mEmployee, mEmployeeID)
            mCashWithdrawalDate = IsNull(SqlReader(3), Nothing)
            mAmount = IsNull(SqlReader(4), 0D)
            mDescription = IsNull(SqlReader(5), String.Empty)
            mInvoiceNo = IsNull(SqlReader(6), 0)
            mDeposit = IsNull(SqlReader(7), False)
            ' A fetched row is marked valid directly, without running Error, and is marked
            ' unchanged.
            SetIsValid(True)
            SetObjectState(IObjectBase.ObjectStateEnum.Unchanged)
            SetIsChanged(False)
            ' OnIdChanged fires only when the loaded row has a different ID than before.
            ' OnPropertyChange with an empty name follows once all fields are set.
            If oldID <> mID Then OnIdChanged()
            OnPropertyChange(String.Empty)
        End If
        ' The reader is closed when the caller asks for it or when no row was left. Otherwise it
        ' stays open for the next FetchMe call.
        If closeReader OrElse Not found Then SqlReader.Close()
        Return found
    End Function

    Protected Overrides Sub SaveMe()
        ' A loaded object wins over the stored ID, so an ID change made through Employee or
        ' DaysTakingGroup is the one saved.
        If mDaysTakingGroup IsNot Nothing Then mDaysTakingGroupID = mDaysTakingGroup.ID
        If mEmployee IsNot Nothing Then mEmployeeID = mEmployee.ID
        ResetSqlConnection()
        Using cmd As SqlCommand = SqlCon.CreateCommand
            ' mID 0 means a new row. The insert returns the identity from scope_identity and the
            ' update returns the same ID, so ExecuteScalar yields the row's key in both cases.
            If mID = 0 Then
                cmd.CommandText = "insert into CashWithdrawals (DaysTakingGroupID, EmployeeID, CashWithdrawalDate, Amount, Description, InvoiceNo, Deposit) values (@DaysTakingGroupID, @EmployeeID, @CashWithdrawalDate, @Amount, @Description, @InvoiceNo, @Deposit); select cast(scope_identity() as int)"
            Else
                cmd.CommandText = "update CashWithdrawals set DaysTakingGroupID=@DaysTakingGroupID, EmployeeID=@EmployeeID, CashWithdrawalDate=@CashWithdrawalDate, Amount=@Amount, Description=@Description, InvoiceNo=@InvoiceNo, Deposit=@Deposit where CashWithdrawalID=@CashWithdrawalID; select @CashWithdrawalID"
            End If
            cmd.Parameters.AddWithValue("CashWithdrawalID", mID)
            ' Each foreign-key ID goes through Order.IdOrNull before it becomes a parameter.
            cmd.Parameters.AddWithValue("DaysTakingGroupID", Order.IdOrNull(mDaysTakingGroupID))
            cmd.Parameters.AddWithValue("EmployeeID", Order.IdOrNull(mEmployeeID))
            cmd.Parameters.AddWithValue("CashWithdrawalDate", mCashWithdrawalDate)
            cmd.Parameters.AddWithValue("Amount", mAmount)
            ' A Nothing description is written as an empty string.
            cmd.Parameters.AddWithValue("Description", If(mDescription, String.Empty))
            cmd.Parameters.AddWithValue("InvoiceNo", mInvoiceNo)
            cmd.Parameters.AddWithValue("Deposit", mDeposit)
            SqlCon.Open()
            Try
                Dim oldID = mID
                mID = CInt(cmd.ExecuteScalar)
                ' Only an insert changes mID, so only a new row raises OnIdChanged.
                If oldID <> mID Then OnIdChanged()
            Finally
                SqlCon.Close()
            End Try
        End Using
    End Sub
#End Region
End Class
