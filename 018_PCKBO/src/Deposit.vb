Imports System.Data.SqlClient
Imports PELLANOR

''' <summary>
''' En innbetaling i kassen på en faktura (tabellen Deposits). DaysTakingID er dagsoppgjøret den er
''' gjort opp i (0 før oppgjøret).
''' </summary>
<PCKClass("DepositDate,Customer,InvoiceNo,Amount,Employee", "DepositDate", "Innbetaling", "Innbetalinger")>
Public Class Deposit
    Inherits ObjectBase

    Private mDaysTakingID As Integer
    Private mDaysTakingGroupID As Integer
    Private mDaysTakingGroup As DaysTakingGroup
    Private mCustomerID As Integer
    Private mCustomer As Customer
    Private mEmployeeID As Integer
    Private mEmployee As Employee
    Private mDepartmentID As Integer
    Private mDepartment As Department
    Private mDepositDate As Date
    Private mAmount As Decimal
    Private mInvoiceNo As Integer
    Private mReceiptText As String
    Private mDescription As String
    Private mKid As String
    Private mPayments As SmartList(Of DepositPayment)

    Public Sub New()
        Init()
        ' Unlike Department, ClearMe runs here as well, so every field, including a date set to
        ' the current time, starts from its cleared value.
        ClearMe()
    End Sub

    Public Sub New(ByVal ID As Integer)
        Me.New()
        Me.ID = ID
    End Sub

#Region "Propertys"
    ''' <summary>
    ''' There is no setter: the value only comes in through FetchMe and goes back out unchanged in
    ''' SaveMe.
    ''' </summary>
    <PCKAttribute(PropertyType.Integer, "", 60, "Dagsoppgjør", True)>
    Public ReadOnly Property DaysTakingID As Integer
        Get
            Return mDaysTakingID
        End Get
    End Property

    <PCKAttribute(PropertyType.PCKObject, "", 120, "Dagsoppgjørsgruppe")>
    Public ReadOnly Property DaysTakingGroup As DaysTakingGroup
        Get
            ' Order.Ref is given the cached object, its ID and a handler; the handler, when
            ' invoked, copies the object's ID into mDaysTakingGroupID and reports a change only if
            ' that ID differs. Customer, Employee and Department below use the same pattern.
            Return Order.Ref(mDaysTakingGroup, mDaysTakingGroupID, Sub(s, e) If ChangeProperty(mDaysTakingGroupID, mDaysTakingGroup.ID) Then OnPropertyChange("DaysTakingGroup"))
        End Get
    End Property

    <PCKAttribute(PropertyType.PCKObject, "", 150, "Kunde")>
    Public ReadOnly Property Customer As Customer
        Get
            Return Order.Ref(mCustomer, mCustomerID, Sub(s, e) If ChangeProperty(mCustomerID, mCustomer.ID) Then OnPropertyChange("Customer"))
        End Get
    End Property

    <PCKAttribute(PropertyType.PCKObject, "", 120, "Ansatt")>
    Public ReadOnly Property Employee As Employee
        Get
            Return Order.Ref(mEmployee, mEmployeeID, Sub(s, e) If ChangeProperty(mEmployeeID, mEmployee.ID) Then OnPropertyChange("Employee"))
        End Get
    End Property

    <PCKAttribute(PropertyType.PCKObject, "", 120, "Avdeling")>
    Public ReadOnly Property Department As Department
        Get
            Return Order.Ref(mDepartment, mDepartmentID, Sub(s, e) If ChangeProperty(mDepartmentID, mDepartment.ID) Then OnPropertyChange("Department"))
        End Get
    End Property

    <PCKAttribute(PropertyType.Native, "g", 110, "Dato")>
    Public Property DepositDate As Date
        Get
            Return mDepositDate
        End Get
        Set(value As Date)
            If ChangeProperty(mDepositDate, value) Then OnPropertyChange("DepositDate")
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "n2", 80, "Beløp")>
    Public Property Amount As Decimal
        Get
            Return mAmount
        End Get
        Set(value As Decimal)
            If ChangeProperty(mAmount, value) Then OnPropertyChange("Amount")
            ' Validity is recomputed on every assignment, even one that changes nothing, because
            ' Error depends on both Amount and InvoiceNo; InvoiceNo does the same.
            SetIsValid([Error] = String.Empty)
        End Set
    End Property

    <PCKAttribute(PropertyType.Integer, "", 60, "Fakturanr")>
    Public Property InvoiceNo As Integer
        Get
            Return mInvoiceNo
        End Get
        Set(value As Integer)
            If ChangeProperty(mInvoiceNo, value) Then OnPropertyChange("InvoiceNo")
            SetIsValid([Error] = String.Empty)
        End Set
    End Property

    <PCKAttribute(PropertyType.Text, "", 150, "Tekst")>
    Public Property Description As String
        Get
            Return mDescription
        End Get
        Set(value As String)
            If ChangeProperty(mDescription, value) Then OnPropertyChange("Description")
        End Set
    End Property

    ''' <summary>
    ''' KID (kundeidentifikasjon) på innbetalingen.
    ''' </summary>
    <PCKAttribute(PropertyType.Text, "", 100, "KID")>
    Public Property Kid As String
        Get
            Return mKid
        End Get
        Set(value As String)
            If ChangeProperty(mKid, value) Then OnPropertyChange("Kid")
        End Set
    End Property

    ''' <summary>
    ''' Betalingene (kontant, kort, gavekort ...) som dekker innbetalingen; lagres med den.
    ''' </summary>
    Public ReadOnly Property Payments As SmartList(Of DepositPayment)
        Get
            ' The list is created on first access; its second argument is True only when the
            ' deposit already has a stored row. ClearMe sets the field back to Nothing, so a fresh
            ' list is built afterwards.
            If mPayments Is Nothing Then mPayments = New SmartList(Of DepositPayment)(Me, mID > 0)
            Return mPayments
        End Get
    End Property

    Public Property ReceiptText As String
        Get
            Return mReceiptText
        End Get
        Set(value As String)
            If ChangeProperty(mReceiptText, value) Then OnPropertyChange("ReceiptText")
        End Set
    End Property

    ''' <summary>
    ''' Hva som mangler for at innbetalingen kan lagres; tom når den er gyldig.
    ''' </summary>
    Public ReadOnly Property [Error] As String
        Get
            ' Amount is checked first, so a deposit with both values 0 reports "Beløpet mangler";
            ' a negative amount passes, since only 0 is rejected.
            If mAmount = 0 Then Return "Beløpet mangler"
            If mInvoiceNo = 0 Then Return "Fakturanummer mangler"
            Return String.Empty
        End Get
    End Property

    ''' <summary>
    ''' Gjør raden til en ny, ulagret rad med samme innhold (kopi til en annen database).
    ''' </summary>
    Public Sub MakeCopy()
        ' Clearing the ID sends the next save into SaveMe's insert branch, and the state and
        ' changed flags mark the row as new and unsaved. Only the deposit's own ID and flags are
        ' touched here.
        mID = 0
        SetObjectState(IObjectBase.ObjectStateEnum.Added)
        SetIsChanged(True)
    End Sub
#End Region

#Region "Database"
    Friend Shared ReadOnly Property Columns As ColumnDef()
        Get
            ' DaysTakingGroupID is the only column here that names another table, DaysTakingGroups
            ' with its DaysTakingGroupID.
            Return New ColumnDef() {
                New ColumnDef("DepositID", "int", True, False, String.Empty),
                New ColumnDef("DaysTakingID", "int", False, False, "0"),
                New ColumnDef("DaysTakingGroupID", "int", False, "DaysTakingGroups", "DaysTakingGroupID"),
                New ColumnDef("CustomerID", "int", False),
                New ColumnDef("EmployeeID", "int", False),
                New ColumnDef("DepartmentID", "int", False),
                New ColumnDef("DepositDate", "datetime", False),
                New ColumnDef("Amount", "decimal(18,2)", False, False, "0"),
                New ColumnDef("InvoiceNo", "int", False, False, "0"),
                New ColumnDef("ReceiptText", "nvarchar(max)", False),
                New ColumnDef("Description", "nvarchar(200)", False),
                New ColumnDef("Kid", "nvarchar(30)", False)}
        End Get
    End Property

    Protected Overrides Sub InitMe()
        mSqlId = "DepositID"
    End Sub

    Protected Overrides Sub ClearMe()
        mDaysTakingID = 0
        mDaysTakingGroupID = 0
        ' Each reference is reset in two steps: the ID goes to 0, and the cached object goes
        ' through Order.Follow with 0, the same call FetchMe makes with the loaded ID.
        Order.Follow(mDaysTakingGroup, 0)
        mCustomerID = 0
        Order.Follow(mCustomer, 0)
        mEmployeeID = 0
        Order.Follow(mEmployee, 0)
        mDepartmentID = 0
        Order.Follow(mDepartment, 0)
        ' A new deposit is dated at the moment it is cleared, not at the minimum Date value.
        mDepositDate = Now
        mAmount = 0D
        mInvoiceNo = 0
        mReceiptText = String.Empty
        mDescription = String.Empty
        mKid = String.Empty
        ' Dropping the list means the next access builds it for whatever ID the deposit has by
        ' then.
        mPayments = Nothing
        ' Amount and InvoiceNo are both 0 at this point, so Error is not empty and the cleared
        ' deposit starts out invalid.
        mIsValid = False
    End Sub

    Protected Overrides Sub DeleteMe()
        ResetSqlConnection()
        ' The payments are deleted before their deposit in the same batch, so no DepositPayments
        ' row is left with a DepositID whose Deposits row is gone.
        Using cmd As New SqlCommand("delete from DepositPayments where DepositID=@DepositID; delete from Deposits where DepositID=@DepositID", SqlCon)
            cmd.Parameters.AddWithValue("DepositID", mID)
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
            ' Order.SelectSql builds the final query from the base select and the caller's filter,
            ' with DepositID passed as its third argument, as DepositPayment does with its own
            ' key.
            Dim cmd As New SqlCommand(Order.SelectSql("select DepositID, DaysTakingID, DaysTakingGroupID, CustomerID, EmployeeID, DepartmentID, DepositDate, Amount, InvoiceNo, ReceiptText, Description, Kid from Deposits", filter, "DepositID"), SqlCon)
            SqlReader = cmd.ExecuteReader(CommandBehavior.CloseConnection)
        End If
        Dim found = SqlReader.Read()
        If found Then
            Dim oldID = mID
            mID = SqlReader.GetInt32(0)
            ' Null columns fall back through IsNull to 0 or an empty string, so a missing
            ' reference loads as ID 0.
            mDaysTakingID = IsNull(SqlReader(1), 0)
            mDaysTakingGroupID = IsNull(SqlReader(2), 0)
            ' Order.Follow receives each reference's loaded ID right after it is read, just as
            ' ClearMe gives it 0.
            Order.Follow(mDaysTakingGroup, mDaysTakingGroupID)
            mCustomerID = IsNull(SqlReader(3), 0)
            Order.Follow(mCustomer, mCustomerID)
            mEmployeeID = IsNull(SqlReader(4), 0)
            Order.Follow(mEmployee, mEmployeeID)
            mDepartmentID = IsNull(SqlReader(5), 0)
            Order.Follow(mDepartment, mDepartmentID)
            ' A null date gives Nothing, which is the default Date value, not the current time
            ' that ClearMe sets.
            mDepositDate = IsNull(SqlReader(6), Nothing)
            mAmount = IsNull(SqlReader(7), 0D)
            mInvoiceNo = IsNull(SqlReader(8), 0)
            mReceiptText = IsNull(SqlReader(9), String.Empty)
            mDescription = IsNull(SqlReader(10), String.Empty)
            mKid = IsNull(SqlReader(11), String.Empty)
            ' A payment list that already exists is refilled for this row; one that was never
            ' created stays Nothing until Payments builds it.
            If mPayments IsNot Nothing Then mPayments.Fill(Me)
            SetObjectState(IObjectBase.ObjectStateEnum.Unchanged)
            SetIsChanged(False)
            ' Validity comes from Error, so a stored row with amount 0 or invoice number 0 loads
            ' as invalid.
            SetIsValid([Error] = String.Empty)
            If oldID <> mID Then OnIdChanged()
            OnPropertyChange(String.Empty)
        End If
        If closeReader OrElse Not found Then SqlReader.Close()
        Return found
    End Function

    Protected Overrides Sub SaveMe()
        ' The IDs are taken from any cached referenced objects before writing, so a reference
        ' whose object got its ID after it was linked is stored with that ID.
        If mDaysTakingGroup IsNot Nothing Then mDaysTakingGroupID = mDaysTakingGroup.ID
        If mCustomer IsNot Nothing Then mCustomerID = mCustomer.ID
        If mEmployee IsNot Nothing Then mEmployeeID = mEmployee.ID
        If mDepartment IsNot Nothing Then mDepartmentID = mDepartment.ID
        ResetSqlConnection()
        Using cmd As SqlCommand = SqlCon.CreateCommand
            ' mID 0 selects the insert; both statements select the row's ID back, so ExecuteScalar
            ' gives either the new identity or the same DepositID.
            If mID = 0 Then
                cmd.CommandText = "insert into Deposits (DaysTakingID, DaysTakingGroupID, CustomerID, EmployeeID, DepartmentID, DepositDate, Amount, InvoiceNo, ReceiptText, Description, Kid) values (@DaysTakingID, @DaysTakingGroupID, @CustomerID, @EmployeeID, @DepartmentID, @DepositDate, @Amount, @InvoiceNo, @ReceiptText, @Description, @Kid); select cast(scope_identity() as int)"
            Else
                cmd.CommandText = "update Deposits set DaysTakingID=@DaysTakingID, DaysTakingGroupID=@DaysTakingGroupID, CustomerID=@CustomerID, EmployeeID=@EmployeeID, DepartmentID=@DepartmentID, DepositDate=@DepositDate, Amount=@Amount, InvoiceNo=@InvoiceNo, ReceiptText=@ReceiptText, Description=@Description, Kid=@Kid where DepositID=@DepositID; select @DepositID"
            End If
            cmd.Parameters.AddWithValue("DepositID", mID)
            ' DaysTakingID is passed as a plain integer, while the four reference IDs go through
            ' Order.IdOrNull.
            cmd.Parameters.AddWithValue("DaysTakingID", mDaysTakingID)
            cmd.Parameters.AddWithValue("DaysTakingGroupID", Order.IdOrNull(mDaysTakingGroupID))
            cmd.Parameters.AddWithValue("CustomerID", Order.IdOrNull(mCustomerID))
            cmd.Parameters.AddWithValue("EmployeeID", Order.IdOrNull(mEmployeeID))
            cmd.Parameters.AddWithValue("DepartmentID", Order.IdOrNull(mDepartmentID))
            cmd.Parameters.AddWithValue("DepositDate", mDepositDate)
            cmd.Parameters.AddWithValue("Amount", mAmount)
            cmd.Parameters.AddWithValue("InvoiceNo", mInvoiceNo)
            ' AddWithValue with Nothing leaves the parameter without a value, which SQL Server
            ' reports as not supplied; since the string setters accept Nothing, these values are
            ' sent as empty strings instead.
            cmd.Parameters.AddWithValue("ReceiptText", If(mReceiptText, String.Empty))
            cmd.Parameters.AddWithValue("Description", If(mDescription, String.Empty))
            cmd.Parameters.AddWithValue("Kid", If(mKid, String.Empty))
            SqlCon.Open()
            Try
                Dim oldID = mID
                mID = CInt(cmd.ExecuteScalar)
                ' On the first save, oldID 0 becomes the new identity and OnIdChanged fires; on
                ' later saves the update returns the same ID and nothing is raised.
                If oldID <> mID Then OnIdChanged()
            Finally
                SqlCon.Close()
            End Try
        End Using
        ' This comes after mID is set, so any payment saved through the list takes this deposit's
        ' ID in DepositPayment.SaveMe.
        If mPayments IsNot Nothing Then mPayments.AcceptChanges()
    End Sub
#End Region
End Class
