Imports System.Data.SqlClient
Imports PELLANOR

''' <summary>
''' En ansatt (tabellen Employees). Den ansatte logger på kassen med kort (LoginCode), med
''' ansattnummeret (ID) og passord, eller ved å trykke på navnet sitt (SelectEmployee).
''' Active: vises ved pålogging. EmploymentStatus: 0 = ansatt, over 0 = sluttet.
''' </summary>
<PCKClass("ID,Name", "Name", "Ansatt", "Ansatte")>
Public Class Employee
    Inherits ObjectBase

    ''' <summary>
    ''' Empty after ClearMe. A blank name makes the object invalid, both here and through the Name
    ''' setter.
    ''' </summary>
    Private mName As String
    ''' <summary>
    ''' The stored department ID, with 0 meaning none. It is kept in step with mDepartment through
    ''' DepartmentIdChanged.
    ''' </summary>
    Private mDepartmentID As Integer
    ''' <summary>
    ''' Created lazily by the Department property and then reused, so screens bound to it keep the
    ''' same object across loads.
    ''' </summary>
    Private mDepartment As Department
    Private mPassword As String
    Private mLoginCode As String
    Private mActive As Boolean
    Private mEmploymentStatus As Integer
    ''' <summary>
    ''' An integer, not a Boolean; any value above 0 counts as a denial.
    ''' </summary>
    Private mDenyDelete As Integer
    Private mDenyOpen As Boolean

    Public Sub New()
        Init()
        ' ClearMe sets the defaults: Active True, all else empty or zero, and invalid until a name
        ' is given.
        ClearMe()
    End Sub

    Public Sub New(ByVal ID As Integer)
        Me.New()
        Me.ID = ID
    End Sub

    ''' <summary>
    ''' En ulagret ansatt med bare navn, for eksempel "(Ingen)" øverst i en liste.
    ''' </summary>
    Public Sub New(ByVal Name As String)
        ' The name is set directly, without ChangeProperty, so no change is raised. Validity comes
        ' from the same whitespace test as the Name setter.
        Me.New()
        mName = Name
        SetIsValid(Not String.IsNullOrWhiteSpace(Name))
    End Sub

    ''' <summary>
    ''' Lists that show the object display its name, which is what the "(Ingen)" entry relies on.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return mName
    End Function

#Region "Propertys"
    <PCKAttribute(PropertyType.Text, "", 150, "Navn")>
    Public Property Name As String
        Get
            Return mName
        End Get
        Set(value As String)
            ' Validity follows the name: a blank or whitespace-only name makes the employee
            ' invalid.
            If ChangeProperty(mName, value) Then
                SetIsValid(Not String.IsNullOrWhiteSpace(value))
                OnPropertyChange("Name")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Avdelingen ordrene til den ansatte føres på når ordren ikke har egen avdeling.
    ''' </summary>
    <PCKAttribute(PropertyType.PCKObject, "", 100, "Avdeling")>
    Public ReadOnly Property Department As Department
        Get
            ' Built once. The ID is assigned only when above 0; otherwise the department object
            ' stays empty. The IdChanged handler keeps mDepartmentID in step when another
            ' department is chosen through this object.
            If mDepartment Is Nothing Then
                mDepartment = New Department
                If mDepartmentID > 0 Then mDepartment.ID = mDepartmentID
                mDepartment.SetDenyCreate(True)
                AddHandler mDepartment.IdChanged, AddressOf DepartmentIdChanged
            End If
            Return mDepartment
        End Get
    End Property

    Private Sub DepartmentIdChanged(ByVal sender As Object, ByVal e As IdChangedEventArgs)
        ' Nothing is raised when the IDs already match, for example when FetchMe has set
        ' mDepartmentID before giving the department that same ID.
        If ChangeProperty(mDepartmentID, mDepartment.ID) Then OnPropertyChange("Department")
    End Sub

    ''' <summary>
    ''' Passordet den ansatte må oppgi ved pålogging med navn eller nummer; tomt gir ingen spørsmål.
    ''' </summary>
    <PCKAttribute(PropertyType.Text, "{password}", 80, "Passord")>
    Public Property Password As String
        Get
            Return mPassword
        End Get
        Set(value As String)
            If ChangeProperty(mPassword, value) Then OnPropertyChange("Password")
        End Set
    End Property

    ''' <summary>
    ''' Koden på den ansattes kort (strekkode/magnetkort) som logger på uten passord.
    ''' </summary>
    <PCKAttribute(PropertyType.Text, "", 100, "Kortkode")>
    Public Property LoginCode As String
        Get
            Return mLoginCode
        End Get
        Set(value As String)
            If ChangeProperty(mLoginCode, value) Then OnPropertyChange("LoginCode")
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "", 50, "Aktiv")>
    Public Property Active As Boolean
        Get
            Return mActive
        End Get
        Set(value As Boolean)
            If ChangeProperty(mActive, value) Then OnPropertyChange("Active")
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "", 70, "Sluttet (1)")>
    Public Property EmploymentStatus As Integer
        Get
            Return mEmploymentStatus
        End Get
        Set(value As Integer)
            If ChangeProperty(mEmploymentStatus, value) Then OnPropertyChange("EmploymentStatus")
        End Set
    End Property

    ''' <summary>
    ''' Over 0: den ansatte kan ikke slette eller avbryte ordre med linjer i kassen.
    ''' </summary>
    <PCKAttribute(PropertyType.Native, "", 70, "Nekt sletting")>
    Public Property DenyDelete As Integer
        Get
            Return mDenyDelete
        End Get
        Set(value As Integer)
            If ChangeProperty(mDenyDelete, value) Then OnPropertyChange("DenyDelete")
        End Set
    End Property

    ''' <summary>
    ''' Den ansatte kan bare åpne sine egne ordre.
    ''' </summary>
    <PCKAttribute(PropertyType.Native, "", 70, "Bare egne ordre")>
    Public Property DenyOpen As Boolean
        Get
            Return mDenyOpen
        End Get
        Set(value As Boolean)
            If ChangeProperty(mDenyOpen, value) Then OnPropertyChange("DenyOpen")
        End Set
    End Property
#End Region

#Region "Database"
    ''' <summary>
    ''' Active defaults to 1 in the table, matching ClearMe's True. The three other flags default to
    ''' 0.
    ''' </summary>
    Friend Shared ReadOnly Property Columns As ColumnDef()
        Get
            Return New ColumnDef() {
                New ColumnDef("EmployeeID", "int", True, False, String.Empty),
                New ColumnDef("Name", "nvarchar(100)", False),
                New ColumnDef("DepartmentID", "int", False),
                New ColumnDef("Password", "nvarchar(50)", False),
                New ColumnDef("LoginCode", "nvarchar(100)", False),
                New ColumnDef("Active", "bit", False, False, "1"),
                New ColumnDef("EmploymentStatus", "int", False, False, "0"),
                New ColumnDef("DenyDelete", "int", False, False, "0"),
                New ColumnDef("DenyOpen", "bit", False, False, "0")}
        End Get
    End Property

    Protected Overrides Sub InitMe()
        mSqlId = "EmployeeID"
    End Sub

    Protected Overrides Sub ClearMe()
        mName = String.Empty
        SetIsValid(False)
        mDepartmentID = 0
        ' The existing department object is cleared rather than replaced, so bindings to it stay
        ' valid.
        If mDepartment IsNot Nothing Then mDepartment.Clear()
        mPassword = String.Empty
        mLoginCode = String.Empty
        mActive = True
        mEmploymentStatus = 0
        mDenyDelete = 0
        mDenyOpen = False
    End Sub

    Protected Overrides Sub DeleteMe()
        ResetSqlConnection()
        Using cmd As New SqlCommand("delete from Employees where EmployeeID=@EmployeeID", SqlCon)
            cmd.Parameters.AddWithValue("EmployeeID", mID)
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
            ' The selected columns are read below by position 0 to 8, so their order must match
            ' the reads.
            Dim cmd As New SqlCommand(Customer.SelectText("select EmployeeID, Name, DepartmentID, Password, LoginCode, Active, EmploymentStatus, DenyDelete, DenyOpen from Employees", filter, "Name"), SqlCon)
            SqlReader = cmd.ExecuteReader(CommandBehavior.CloseConnection)
        End If
        Dim found = SqlReader.Read()
        If found Then
            Dim oldID = mID
            mID = SqlReader.GetInt32(0)
            mName = IsNull(SqlReader(1), String.Empty)
            mDepartmentID = IsNull(SqlReader(2), 0)
            mPassword = IsNull(SqlReader(3), String.Empty)
            mLoginCode = IsNull(SqlReader(4), String.Empty)
            ' A NULL Active loads as False, although new rows get True from the column default.
            mActive = IsNull(SqlReader(5), False)
            mEmploymentStatus = IsNull(SqlReader(6), 0)
            mDenyDelete = IsNull(SqlReader(7), 0)
            mDenyOpen = IsNull(SqlReader(8), False)
            ' Avdelingen følger med (objektet kan være bundet til skjermbilder).
            If mDepartment IsNot Nothing AndAlso mDepartment.ID <> mDepartmentID Then
                ' Department ID 0 clears the bound department instead of assigning it an ID.
                If mDepartmentID = 0 Then mDepartment.Clear() Else mDepartment.ID = mDepartmentID
            End If
            SetObjectState(IObjectBase.ObjectStateEnum.Unchanged)
            SetIsChanged(False)
            ' Loaded rows count as valid even with an empty name, unlike names entered through the
            ' setter.
            SetIsValid(True)
            If oldID <> mID Then OnIdChanged()
            OnPropertyChange(String.Empty)
        End If
        ' Closing the reader also closes SqlCon, because it was opened with CloseConnection. With
        ' closeReader False the caller keeps reading rows until none are left.
        If closeReader OrElse Not found Then SqlReader.Close()
        Return found
    End Function

    Protected Overrides Sub SaveMe()
        ResetSqlConnection()
        Using cmd As SqlCommand = SqlCon.CreateCommand
            ' Both statements return the ID through ExecuteScalar: the new identity for an insert,
            ' the same ID for an update.
            If mID = 0 Then
                cmd.CommandText = "insert into Employees (Name, DepartmentID, Password, LoginCode, Active, EmploymentStatus, DenyDelete, DenyOpen) values (@Name, @DepartmentID, @Password, @LoginCode, @Active, @EmploymentStatus, @DenyDelete, @DenyOpen); select cast(scope_identity() as int)"
            Else
                cmd.CommandText = "update Employees set Name=@Name, DepartmentID=@DepartmentID, Password=@Password, LoginCode=@LoginCode, Active=@Active, EmploymentStatus=@EmploymentStatus, DenyDelete=@DenyDelete, DenyOpen=@DenyOpen where EmployeeID=@EmployeeID; select @EmployeeID"
            End If
            cmd.Parameters.AddWithValue("EmployeeID", mID)
            ' Null text fields are saved as empty strings, so they load back as empty and not as
            ' NULL.
            cmd.Parameters.AddWithValue("Name", If(mName, String.Empty))
            ' Zero is saved as NULL, and FetchMe's IsNull turns it back into 0.
            cmd.Parameters.AddWithValue("DepartmentID", If(mDepartmentID = 0, CObj(DBNull.Value), mDepartmentID))
            cmd.Parameters.AddWithValue("Password", If(mPassword, String.Empty))
            cmd.Parameters.AddWithValue("LoginCode", If(mLoginCode, String.Empty))
            cmd.Parameters.AddWithValue("Active", mActive)
            cmd.Parameters.AddWithValue("EmploymentStatus", mEmploymentStatus)
            cmd.Parameters.AddWithValue("DenyDelete", mDenyDelete)
            cmd.Parameters.AddWithValue("DenyOpen", mDenyOpen)
            SqlCon.Open()
            Try
                Dim oldID = mID
                mID = CInt(cmd.ExecuteScalar)
                ' OnIdChanged fires only when an insert gives the employee its first ID.
                If oldID <> mID Then OnIdChanged()
            Finally
                SqlCon.Close()
            End Try
        End Using
    End Sub
#End Region
End Class
