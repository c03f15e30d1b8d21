Imports System.Data.SqlClient
Imports PELLANOR

''' <summary>
''' En ressurs som kan reserveres (tabellen Resources).
''' </summary>
<PCKClass("Name", "Name", "Ressurs", "Ressurser")>
Public Class Resource
    Inherits ObjectBase

    Private mName As String = String.Empty

    Public Sub New()
        Init()
        ' A new Resource starts invalid; it becomes valid only once it gets a name that is not
        ' blank.
        SetIsValid(False)
    End Sub

    Public Sub New(ByVal ID As Integer)
        Me.New()
        Me.ID = ID
    End Sub

    ''' <summary>
    ''' Et ulagret objekt med bare et navn, f.eks. "(Ingen)" først i en nedtrekksliste.
    ''' </summary>
    Public Sub New(ByVal Name As String)
        Me.New()
        mName = Name
        ' Validity follows the given name: New("(Ingen)") is valid, while New("  ") or
        ' New(Nothing) is not, because IsNullOrWhiteSpace is True for both.
        SetIsValid(Not String.IsNullOrWhiteSpace(Name))
    End Sub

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
            ' Nothing is accepted here unchanged; SaveMe later sends it as an empty string.
            ' Validity is rechecked only when the name actually changes.
            If ChangeProperty(mName, value) Then
                SetIsValid(Not String.IsNullOrWhiteSpace(value))
                OnPropertyChange("Name")
            End If
        End Set
    End Property
#End Region

#Region "Database"
    Friend Shared ReadOnly Property Columns As ColumnDef()
        Get
            Return New ColumnDef() {
                New ColumnDef("ResourceID", "int", True, False, String.Empty),
                New ColumnDef("Name", "nvarchar(50)", False)}
        End Get
    End Property

    Protected Overrides Sub InitMe()
        mSqlId = "ResourceID"
    End Sub

    Protected Overrides Sub ClearMe()
        mName = String.Empty
    End Sub

    Protected Overrides Sub DeleteMe()
        ResetSqlConnection()
        Using cmd As New SqlCommand("delete from Resources where ResourceID=@ResourceID", SqlCon)
            cmd.Parameters.AddWithValue("ResourceID", mID)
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
            ' With no filter, no where clause is added. A filter containing "order by" in any
            ' letter case keeps its own sort; otherwise ResourceID is appended, so the filter
            ' "Name like 'A%'" gives "... where Name like 'A%' order by ResourceID".
            Dim cmd As New SqlCommand("select ResourceID, Name from Resources" & If(String.IsNullOrEmpty(filter), "", " where " & filter) & If(filter IsNot Nothing AndAlso filter.ToLower.Contains("order by"), "", " order by ResourceID"), SqlCon)
            SqlReader = cmd.ExecuteReader(CommandBehavior.CloseConnection)
        End If
        Dim found = SqlReader.Read()
        If found Then
            Dim oldID = mID
            mID = SqlReader.GetInt32(0)
            mName = IsNull(SqlReader(1), String.Empty)
            SetObjectState(IObjectBase.ObjectStateEnum.Unchanged)
            SetIsChanged(False)
            ' A loaded row counts as valid whatever name it holds; unlike the Name setter, no
            ' blank check is made here.
            SetIsValid(True)
            If oldID <> mID Then OnIdChanged()
            OnPropertyChange(String.Empty)
        End If
        ' Reaching the end of the rows closes the reader even with closeReader False, so a
        ' caller's loop ends with the reader already closed.
        If closeReader OrElse Not found Then SqlReader.Close()
        Return found
    End Function

    Protected Overrides Sub SaveMe()
        ResetSqlConnection()
        Using cmd As SqlCommand = SqlCon.CreateCommand
            If mID = 0 Then
                cmd.CommandText = "insert into Resources (Name) values (@Name); select cast(scope_identity() as int)"
            Else
                cmd.CommandText = "update Resources set Name=@Name where ResourceID=@ResourceID; select @ResourceID"
            End If
            cmd.Parameters.AddWithValue("ResourceID", mID)
            ' If(mName, String.Empty) sends a Nothing name as an empty string.
            cmd.Parameters.AddWithValue("Name", If(mName, String.Empty))
            SqlCon.Open()
            Try
                Dim oldID = mID
                ' ExecuteScalar returns the new identity after an insert or the same key after an
                ' update; only a real change of key raises OnIdChanged.
                mID = CInt(cmd.ExecuteScalar)
                If oldID <> mID Then OnIdChanged()
            Finally
                SqlCon.Close()
            End Try
        End Using
    End Sub
#End Region
End Class
