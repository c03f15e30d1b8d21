Imports System.Data.SqlClient
Imports PELLANOR

''' <summary>
''' Varegruppe 3 i nettbutikken (tabellen WebArticleGroup3s).
''' </summary>
<PCKClass("Name", "Name", "Nettgruppe 3", "Nettgrupper 3")>
Public Class WebArticleGroup3
    Inherits ObjectBase

    ''' <summary>
    ''' Empty text from the start. The Nothing-to-empty setters, ClearMe and FetchMe's empty
    ''' fallbacks keep it that way, which lets SaveMe pass the fields directly.
    ''' </summary>
    Private mName As String = String.Empty
    Private mDescription As String = String.Empty

    ''' <summary>
    ''' Only Init is called; nothing is read from the table here.
    ''' </summary>
    Public Sub New()
        Init()
    End Sub

    Public Sub New(ByVal ID As Integer)
        Me.New()
        Me.ID = ID
    End Sub

#Region "Propertys"
    <PCKAttribute(PropertyType.Text, "", 150, "Navn")>
    Public Property Name As String
        Get
            Return mName
        End Get
        Set(value As String)
            ' Nothing is replaced by empty text before ChangeProperty compares, and validity is
            ' checked on the stored value. "Shoes" makes the group valid, and "" or " " makes it
            ' invalid.
            If ChangeProperty(mName, If(value, String.Empty)) Then
                SetIsValid(Not String.IsNullOrWhiteSpace(mName))
                OnPropertyChange("Name")
            End If
        End Set
    End Property

    <PCKAttribute(PropertyType.Text, "", 200, "Beskrivelse")>
    Public Property Description As String
        Get
            Return mDescription
        End Get
        Set(value As String)
            If ChangeProperty(mDescription, If(value, String.Empty)) Then OnPropertyChange("Description")
        End Set
    End Property
#End Region

#Region "Database"
    ''' <summary>
    ''' In SQL, Name has the default '' and a limit of 100 characters, while Description is
    ''' nvarchar(max).
    ''' </summary>
    Friend Shared ReadOnly Property Columns As ColumnDef()
        Get
            Return New ColumnDef() {
                New ColumnDef("WebArticleGroup3ID", "int", True, False, String.Empty),
                New ColumnDef("Name", "nvarchar(100)", False, False, "''"),
                New ColumnDef("Description", "nvarchar(max)", False)}
        End Get
    End Property

    Protected Overrides Sub InitMe()
        mSqlId = "WebArticleGroup3ID"
    End Sub

    Protected Overrides Sub ClearMe()
        mName = String.Empty
        mDescription = String.Empty
    End Sub

    Protected Overrides Sub DeleteMe()
        ResetSqlConnection()
        ' "ID" is the parameter SqlClient binds to @ID.
        Using cmd As New SqlCommand("delete from WebArticleGroup3s where WebArticleGroup3ID=@ID", SqlCon)
            cmd.Parameters.AddWithValue("ID", mID)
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
            ' The filter is spliced in as raw SQL after "where". " order by Name" is added unless
            ' the lower-cased filter contains "order by": "Name <> ''" gets name order, and "1=1
            ' Order By WebArticleGroup3ID" keeps its own.
            Dim cmd As New SqlCommand("select WebArticleGroup3ID, Name, Description from WebArticleGroup3s" & If(String.IsNullOrEmpty(filter), "", " where " & filter) & If(If(filter, "").ToLower.Contains("order by"), "", " order by Name"), SqlCon)
            ' The reader owns the connection: closing it closes SqlCon.
            SqlReader = cmd.ExecuteReader(CommandBehavior.CloseConnection)
        End If
        Dim found = SqlReader.Read()
        If found Then
            Dim oldID = mID
            mID = SqlReader.GetInt32(0)
            mName = IsNull(SqlReader(1), String.Empty)
            mDescription = IsNull(SqlReader(2), String.Empty)
            SetObjectState(IObjectBase.ObjectStateEnum.Unchanged)
            SetIsChanged(False)
            ' IdChanged is raised only for a change of ID, not when the same row is read again.
            If oldID <> mID Then OnIdChanged()
            OnPropertyChange(String.Empty)
        End If
        ' A reader passed in by the caller is still closed here once it runs out of rows.
        If closeReader OrElse Not found Then SqlReader.Close()
        Return found
    End Function

    Protected Overrides Sub SaveMe()
        ResetSqlConnection()
        Using cmd As SqlCommand = SqlCon.CreateCommand
            ' Saving with mID 0 inserts and returns the identity; otherwise it updates and selects
            ' @ID back. ExecuteScalar therefore always delivers the row's ID.
            If mID = 0 Then
                cmd.CommandText = "insert into WebArticleGroup3s (Name, Description) values (@Name, @Description); select cast(scope_identity() as int)"
            Else
                cmd.CommandText = "update WebArticleGroup3s set Name=@Name, Description=@Description where WebArticleGroup3ID=@ID; select @ID"
            End If
            cmd.Parameters.AddWithValue("ID", mID)
            cmd.Parameters.AddWithValue("Name", mName)
            cmd.Parameters.AddWithValue("Description", mDescription)
            SqlCon.Open()
            Try
                Dim oldID = mID
                ' Inserting at 0 and getting 3 raises IdChanged; an update returns the same ID and
                ' raises nothing.
                mID = CInt(cmd.ExecuteScalar)
                If oldID <> mID Then OnIdChanged()
            Finally
                SqlCon.Close()
            End Try
        End Using
    End Sub
#End Region
End Class
