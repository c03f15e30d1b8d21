Imports System.Data.SqlClient
Imports PELLANOR

''' <summary>
''' En avdeling (tabellen Departments). Ordre, ordrelinjer, kunder, ansatte og oppsettet peker på
''' avdelingen; nummeret følger med til regnskapet.
''' </summary>
<PCKClass("DepartmentNo,Name", "Name", "Avdeling", "Avdelinger")>
Public Class Department
    Inherits ObjectBase

    ''' <summary>
    ''' The empty-string initial values matter because the plain constructor runs only Init and not
    ''' ClearMe, so these are what a new department starts with.
    ''' </summary>
    Private mDepartmentNo As String = String.Empty
    Private mName As String = String.Empty

    Public Sub New()
        Init()
    End Sub

    ''' <summary>
    ''' Runs the plain constructor first, so the object is initialised before the ID is assigned
    ''' through the inherited ID property.
    ''' </summary>
    Public Sub New(ByVal ID As Integer)
        Me.New()
        Me.ID = ID
    End Sub

    ''' <summary>
    ''' Et objekt som bare har et navn, for eksempel valget "(Ingen)" øverst i en liste.
    ''' </summary>
    Public Sub New(ByVal Name As String)
        Me.New()
        mName = Name
        ' The object is marked valid whatever the name is, even an empty one, and mName is written
        ' directly, so ChangeProperty and OnPropertyChange are not called for it.
        SetIsValid(True)
    End Sub

    Public Overrides Function ToString() As String
        ' Returns the name, so a department shown as text displays its name; a new, unnamed one
        ' shows an empty string.
        Return mName
    End Function

#Region "Propertys"
    <PCKAttribute(PropertyType.Text, "", 80, "Avdelingsnr.")>
    Public Property DepartmentNo As String
        Get
            Return mDepartmentNo
        End Get
        Set(value As String)
            ' Nothing is stored as an empty string, so mDepartmentNo is never Nothing when it
            ' reaches the save parameters; the change is reported only when ChangeProperty reports
            ' one.
            If ChangeProperty(mDepartmentNo, If(value, String.Empty)) Then OnPropertyChange("DepartmentNo")
        End Set
    End Property

    <PCKAttribute(PropertyType.Text, "", 200, "Navn")>
    Public Property Name As String
        Get
            Return mName
        End Get
        Set(value As String)
            If ChangeProperty(mName, If(value, String.Empty)) Then
                ' Validity is recalculated only when the name actually changes: a name of only
                ' spaces, such as "  ", leaves the department invalid, while "Salg" makes it
                ' valid.
                SetIsValid(Not String.IsNullOrWhiteSpace(mName))
                OnPropertyChange("Name")
            End If
        End Set
    End Property
#End Region

#Region "Database"
    Friend Shared ReadOnly Property Columns As ColumnDef()
        Get
            Return New ColumnDef() {
                New ColumnDef("DepartmentID", "int", True, False, String.Empty),
                New ColumnDef("DepartmentNo", "nvarchar(20)", False),
                New ColumnDef("Name", "nvarchar(100)", False)}
        End Get
    End Property

    Protected Overrides Sub InitMe()
        mSqlId = "DepartmentID"
        ' En ny avdeling er ikke gyldig før den har fått et navn.
        mIsValid = False
    End Sub

    Protected Overrides Sub ClearMe()
        mDepartmentNo = String.Empty
        mName = String.Empty
        ' Marks the object invalid, as InitMe does, since an empty name can never pass the Name
        ' rule.
        SetIsValid(False)
    End Sub

    Protected Overrides Sub DeleteMe()
        ResetSqlConnection()
        ' Removes only the Departments row; rows in other tables that point at this department are
        ' not touched here.
        Using cmd As New SqlCommand("delete from Departments where DepartmentID=@DepartmentID", SqlCon)
            cmd.Parameters.AddWithValue("DepartmentID", mID)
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
            ' With no filter, every department is read; the default sort on DepartmentNo is added
            ' only when the filter has no "order by" of its own, checked case-insensitively.
            Dim cmd As New SqlCommand("select DepartmentID, DepartmentNo, Name from Departments" & If(String.IsNullOrEmpty(filter), "", " where " & filter) & If(filter IsNot Nothing AndAlso filter.ToLower.Contains("order by"), "", " order by DepartmentNo"), SqlCon)
            ' CloseConnection ties SqlCon to the reader, so closing the reader below also closes
            ' the connection.
            SqlReader = cmd.ExecuteReader(CommandBehavior.CloseConnection)
        End If
        ' Each call loads one row into this object; a caller that iterates passes closeReader
        ' False and gets the open reader back through the ByRef argument for its next call.
        Dim found = SqlReader.Read()
        If found Then
            Dim oldID = mID
            mID = SqlReader.GetInt32(0)
            mDepartmentNo = IsNull(SqlReader(1), String.Empty)
            mName = IsNull(SqlReader(2), String.Empty)
            SetObjectState(IObjectBase.ObjectStateEnum.Unchanged)
            SetIsChanged(False)
            ' Uses the same rule as the Name setter, so a stored row with a blank name loads as
            ' invalid.
            SetIsValid(Not String.IsNullOrWhiteSpace(mName))
            If oldID <> mID Then OnIdChanged()
            OnPropertyChange(String.Empty)
        End If
        ' The reader is closed on request or as soon as the rows run out, so a loop that reads
        ' until False never leaves it, or the connection, open.
        If closeReader OrElse Not found Then SqlReader.Close()
        Return found
    End Function

    Protected Overrides Sub SaveMe()
        ResetSqlConnection()
        Using cmd As SqlCommand = SqlCon.CreateCommand
            ' mID 0 means the row has never been stored; both statements end by selecting the ID,
            ' so ExecuteScalar yields it either way.
            If mID = 0 Then
                cmd.CommandText = "insert into Departments (DepartmentNo, Name) values (@DepartmentNo, @Name); select cast(scope_identity() as int)"
            Else
                cmd.CommandText = "update Departments set DepartmentNo=@DepartmentNo, Name=@Name where DepartmentID=@DepartmentID; select @DepartmentID"
            End If
            cmd.Parameters.AddWithValue("DepartmentID", mID)
            cmd.Parameters.AddWithValue("DepartmentNo", mDepartmentNo)
            cmd.Parameters.AddWithValue("Name", mName)
            SqlCon.Open()
            Try
                Dim oldID = mID
                mID = CInt(cmd.ExecuteScalar)
                ' Example: a new department gets identity 14, oldID 0 differs and OnIdChanged
                ' fires; saving department 14 again returns 14 and raises nothing.
                If oldID <> mID Then OnIdChanged()
            Finally
                ' The connection is closed even when the statement fails, and the exception still
                ' reaches the caller.
                SqlCon.Close()
            End Try
        End Using
    End Sub
#End Region
End Class
