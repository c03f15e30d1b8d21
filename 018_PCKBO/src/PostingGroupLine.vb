Imports System.Data.SqlClient
Imports PELLANOR

''' <summary>
''' En linje i en bokføringsgruppe (tabellen PostingGroupLines): kontoene salget i gruppen føres
''' på for en avdeling.
''' </summary>
<PCKClass("Department.Name,Account,Account2,FreeAccount", "", "Bokføringsgruppelinje", "Bokføringsgruppelinjer")>
Public Class PostingGroupLine
    Inherits ObjectBase
    Implements IChild

    ''' <summary>
    ''' The owning group, set only by the constructor that takes it; SaveMe takes the line's
    ''' PostingGroupID from it. The parameterless constructor leaves it Nothing.
    ''' </summary>
    Private ReadOnly mPostingGroup As PostingGroup
    ''' <summary>
    ''' A DepartmentID of 0 means no department and is written to the database as NULL.
    ''' </summary>
    Private mDepartmentID As Integer
    Private mDepartment As Department
    Private mAccount As Integer
    Private mAccount2 As Integer
    Private mFreeAccount As Integer

    ''' <summary>
    ''' Uten gruppe; rutenettet kan bare legge til nye rader i en liste når typen har denne
    ''' konstruktøren (listen lager dem med gruppen).
    ''' </summary>
    Public Sub New()
        Init()
    End Sub

    Public Sub New(ByVal PostingGroup As PostingGroup)
        mPostingGroup = PostingGroup
        Init()
    End Sub

#Region "Propertys"
    <PCKAttribute(PropertyType.PCKObject, "", 120, "Avdeling")>
    Public ReadOnly Property Department As Department
        Get
            ' Built lazily from mDepartmentID; the handler copies any later ID change back, so
            ' SaveMe writes the chosen department.
            If mDepartment Is Nothing Then
                mDepartment = New Department(mDepartmentID)
                mDepartment.SetDenyCreate(True)
                AddHandler mDepartment.IdChanged, AddressOf DepartmentIdChanged
            End If
            Return mDepartment
        End Get
    End Property

    Private Sub DepartmentIdChanged(ByVal sender As Object, ByVal e As IdChangedEventArgs)
        ' Keeps mDepartmentID in step with the Department object and raises the notice only when
        ' the ID really changes.
        If ChangeProperty(mDepartmentID, mDepartment.ID) Then OnPropertyChange("Department")
    End Sub

    <PCKAttribute(PropertyType.Native, "", 70, "Konto")>
    Public Property Account As Integer
        Get
            Return mAccount
        End Get
        Set(value As Integer)
            If ChangeProperty(mAccount, value) Then OnPropertyChange("Account")
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "", 70, "Konto 2")>
    Public Property Account2 As Integer
        Get
            Return mAccount2
        End Get
        Set(value As Integer)
            If ChangeProperty(mAccount2, value) Then OnPropertyChange("Account2")
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "", 70, "Fri konto")>
    Public Property FreeAccount As Integer
        Get
            Return mFreeAccount
        End Get
        Set(value As Integer)
            If ChangeProperty(mFreeAccount, value) Then OnPropertyChange("FreeAccount")
        End Set
    End Property
#End Region

#Region "Database"
    Friend Shared ReadOnly Property Columns As ColumnDef()
        Get
            ' PostingGroupID points to PostingGroups, and PostingGroup.DeleteMe removes these rows
            ' before it deletes the group itself.
            Return New ColumnDef() {
                New ColumnDef("PostingGroupLineID", "int", True, False, String.Empty),
                New ColumnDef("PostingGroupID", "int", False, "PostingGroups", "PostingGroupID"),
                New ColumnDef("DepartmentID", "int", False),
                New ColumnDef("Account", "int", False, False, "0"),
                New ColumnDef("Account2", "int", False, False, "0"),
                New ColumnDef("FreeAccount", "int", False, False, "0")}
        End Get
    End Property

    Protected Overrides Sub InitMe()
        mSqlId = "PostingGroupLineID"
    End Sub

    Protected Overrides Sub ClearMe()
        mDepartmentID = 0
        If mDepartment IsNot Nothing Then mDepartment.Clear()
        mAccount = 0
        mAccount2 = 0
        mFreeAccount = 0
    End Sub

    Protected Overrides Sub DeleteMe()
        ResetSqlConnection()
        ' Deletes only this line; the connection is closed in Finally even when the delete fails.
        Using cmd As New SqlCommand("delete from PostingGroupLines where PostingGroupLineID=@PostingGroupLineID", SqlCon)
            cmd.Parameters.AddWithValue("PostingGroupLineID", mID)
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
            ' Uses the same two modes as the other FetchMe methods: with no reader it runs the
            ' query, with the optional filter and a default order by line ID; with a reader given,
            ' it reads on. The select has no PostingGroupID, so a loaded line knows its group only
            ' through the constructor.
            Dim cmd As New SqlCommand("select PostingGroupLineID, DepartmentID, Account, Account2, FreeAccount from PostingGroupLines" & If(String.IsNullOrEmpty(filter), "", " where " & filter) & If(filter IsNot Nothing AndAlso filter.ToLower.Contains("order by"), "", " order by PostingGroupLineID"), SqlCon)
            SqlReader = cmd.ExecuteReader(CommandBehavior.CloseConnection)
        End If
        Dim found = SqlReader.Read()
        If found Then
            Dim oldID = mID
            mID = SqlReader.GetInt32(0)
            mDepartmentID = IsNull(SqlReader(1), 0)
            ' Dropped so that the next read of Department is built from the new ID.
            mDepartment = Nothing
            mAccount = IsNull(SqlReader(2), 0)
            mAccount2 = IsNull(SqlReader(3), 0)
            mFreeAccount = IsNull(SqlReader(4), 0)
            SetObjectState(IObjectBase.ObjectStateEnum.Unchanged)
            SetIsChanged(False)
            If oldID <> mID Then OnIdChanged()
            OnPropertyChange(String.Empty)
        End If
        ' The reader is closed when closeReader is set or when the rows run out, and
        ' CloseConnection then closes the connection too.
        If closeReader OrElse Not found Then SqlReader.Close()
        Return found
    End Function

    ''' <summary>
    ''' Leser gruppens linjer én for én; første kall (uten leser) kjører spørringen.
    ''' </summary>
    Public Function Fill(ByRef SqlDataReader As SqlDataReader, ByVal Parent As IObjectBase) As Boolean Implements IChild.fill
        ' The first call, with a Nothing reader, opens a query for the parent's lines with a
        ' parameter; later calls read on. FetchMe gets no filter and closeReader False, so the
        ' reader closes only after the last line, when False is returned.
        If SqlDataReader Is Nothing Then
            ResetSqlConnection()
            SqlCon.Open()
            Dim cmd As New SqlCommand("select PostingGroupLineID, DepartmentID, Account, Account2, FreeAccount from PostingGroupLines where PostingGroupID=@PostingGroupID order by PostingGroupLineID", SqlCon)
            cmd.Parameters.AddWithValue("PostingGroupID", Parent.ID)
            SqlDataReader = cmd.ExecuteReader(CommandBehavior.CloseConnection)
        End If
        Return FetchMe(SqlDataReader, Nothing, False)
    End Function

    Protected Overrides Sub SaveMe()
        ResetSqlConnection()
        Using cmd As SqlCommand = SqlCon.CreateCommand
            If mID = 0 Then
                ' An insert sets PostingGroupID from the owning group, while an update leaves it
                ' alone, so a saved line stays with the group it was first stored under.
                cmd.CommandText = "insert into PostingGroupLines (PostingGroupID, DepartmentID, Account, Account2, FreeAccount) values (@PostingGroupID, @DepartmentID, @Account, @Account2, @FreeAccount); select cast(scope_identity() as int)"
            Else
                cmd.CommandText = "update PostingGroupLines set DepartmentID=@DepartmentID, Account=@Account, Account2=@Account2, FreeAccount=@FreeAccount where PostingGroupLineID=@PostingGroupLineID; select @PostingGroupLineID"
            End If
            cmd.Parameters.AddWithValue("PostingGroupLineID", mID)
            cmd.Parameters.AddWithValue("PostingGroupID", mPostingGroup.ID)
            ' A department of 0 is stored as NULL.
            cmd.Parameters.AddWithValue("DepartmentID", If(mDepartmentID = 0, CObj(DBNull.Value), mDepartmentID))
            cmd.Parameters.AddWithValue("Account", mAccount)
            cmd.Parameters.AddWithValue("Account2", mAccount2)
            cmd.Parameters.AddWithValue("FreeAccount", mFreeAccount)
            SqlCon.Open()
            Try
                Dim oldID = mID
                ' An insert returns the new identity and an update returns the same ID, so
                ' IdChanged fires only for a new line.
                mID = CInt(cmd.ExecuteScalar)
                If oldID <> mID Then OnIdChanged()
            Finally
                SqlCon.Close()
            End Try
        End Using
    End Sub
#End Region
End Class
