Imports System.Data.SqlClient
Imports PELLANOR

''' <summary>
''' En kolonne i en importdefinisjon (tabellen ImportFields): kolonnenummeret i filen (fra 1) og
''' feltet på varen den går til (egenskapsnavnet, f.eks. ArticleNo, Name, NetPrice, eller EanNo for
''' en strekkode).
''' </summary>
<PCKClass("ColumnNo,Field", "", "Importfelt", "Importfelter")>
Public Class ImportField
    Inherits ObjectBase
    Implements IChild

    ''' <summary>
    ''' This is the parent definition's ID. It stays 0 until the parent has been saved and stamps it
    ''' through SetImportDefinitionID.
    ''' </summary>
    Private mImportDefinitionID As Integer
    Private mColumnNo As Integer
    Private mField As String = String.Empty

    ''' <summary>
    ''' Only Init runs here, so the defaults come from the field initializers.
    ''' </summary>
    Public Sub New()
        Init()
    End Sub

    ''' <summary>
    ''' Copies the parent's ID at creation. For an unsaved parent this is 0, and it is replaced when
    ''' the parent's SaveMe runs.
    ''' </summary>
    Public Sub New(ByVal ImportDefinition As ImportDefinition)
        Me.New()
        mImportDefinitionID = ImportDefinition.ID
    End Sub

#Region "Propertys"
    <PCKAttribute(PropertyType.Native, "0", 60, "Kolonne")>
    Public Property ColumnNo As Integer
        Get
            Return mColumnNo
        End Get
        Set(value As Integer)
            If ChangeProperty(mColumnNo, value) Then OnPropertyChange("ColumnNo")
        End Set
    End Property

    <PCKAttribute(PropertyType.Text, "", 150, "Felt")>
    Public Property Field As String
        Get
            Return mField
        End Get
        Set(value As String)
            ' Nothing becomes empty and spaces are trimmed, since Import matches Field by exact
            ' name against Article properties.
            If ChangeProperty(mField, If(value, String.Empty).Trim) Then OnPropertyChange("Field")
        End Set
    End Property

    Friend Sub SetImportDefinitionID(ByVal ImportDefinitionID As Integer)
        ' Uses ChangeProperty like the setters but raises no property notification. The parent's
        ' SaveMe calls it for every field before committing the list.
        ChangeProperty(mImportDefinitionID, ImportDefinitionID)
    End Sub
#End Region

#Region "Database"
    ''' <summary>
    ''' ImportDefinitionID is declared with ImportDefinitions.ImportDefinitionID as its reference,
    ''' which is why the parent deletes field rows before its own row.
    ''' </summary>
    Friend Shared ReadOnly Property Columns As ColumnDef()
        Get
            Return New ColumnDef() {
                New ColumnDef("ImportFieldID", "int", True, False, String.Empty),
                New ColumnDef("ImportDefinitionID", "int", False, "ImportDefinitions", "ImportDefinitionID"),
                New ColumnDef("ColumnNo", "int", False, False, "0"),
                New ColumnDef("Field", "nvarchar(100)", False, False, "''")}
        End Get
    End Property

    Protected Overrides Sub InitMe()
        mSqlId = "ImportFieldID"
    End Sub

    Protected Overrides Sub ClearMe()
        mImportDefinitionID = 0
        mColumnNo = 0
        mField = String.Empty
    End Sub

    ''' <summary>
    ''' Deletes only this field's row. Removing a definition's whole set of fields is done by the
    ''' parent's DeleteMe.
    ''' </summary>
    Protected Overrides Sub DeleteMe()
        ResetSqlConnection()
        Using cmd As New SqlCommand("delete from ImportFields where ImportFieldID=@ID", SqlCon)
            cmd.Parameters.AddWithValue("ID", mID)
            SqlCon.Open()
            Try
                cmd.ExecuteNonQuery()
            Finally
                SqlCon.Close()
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Reads one definition's fields through FetchMe, filtered on the parent's ID with closeReader
    ''' False. The list can then keep calling with the same reader until no row is left.
    ''' </summary>
    Private Function FillChild(ByRef SqlReader As SqlDataReader, ByVal Parent As IObjectBase) As Boolean Implements IChild.fill
        Return FetchMe(SqlReader, "ImportDefinitionID=" & Parent.ID, False)
    End Function

    Protected Overrides Function FetchMe(ByRef SqlReader As SqlDataReader, ByVal filter As String, ByVal closeReader As Boolean) As Boolean
        If SqlReader Is Nothing Then
            ResetSqlConnection()
            SqlCon.Open()
            ' Rows come sorted by ColumnNo, so the fields are listed in the order of the file's
            ' columns.
            Dim cmd As New SqlCommand("select ImportFieldID, ImportDefinitionID, ColumnNo, Field from ImportFields" & If(String.IsNullOrWhiteSpace(filter), "", " where " & filter) & " order by ColumnNo", SqlCon)
            SqlReader = cmd.ExecuteReader(CommandBehavior.CloseConnection)
        End If
        ' When no row is left, the reader is closed and False is returned, and the field's values
        ' stay as they were.
        Dim found = SqlReader.Read()
        If found Then
            Dim oldID = mID
            mID = SqlReader.GetInt32(0)
            mImportDefinitionID = IsNull(SqlReader(1), 0)
            mColumnNo = IsNull(SqlReader(2), 0)
            mField = IsNull(SqlReader(3), String.Empty)
            SetObjectState(IObjectBase.ObjectStateEnum.Unchanged)
            SetIsChanged(False)
            If oldID <> mID Then OnIdChanged()
            OnPropertyChange(String.Empty)
        End If
        If closeReader OrElse Not found Then SqlReader.Close()
        Return found
    End Function

    ''' <summary>
    ''' Both batches return this row's ID, so ExecuteScalar yields the new identity after an insert.
    ''' ImportDefinitionID is written on update too, so an ID stamped by the parent reaches an
    ''' existing row.
    ''' </summary>
    Protected Overrides Sub SaveMe()
        ResetSqlConnection()
        Using cmd As SqlCommand = SqlCon.CreateCommand
            If mID = 0 Then
                cmd.CommandText = "insert into ImportFields (ImportDefinitionID, ColumnNo, Field) values (@ImportDefinitionID, @ColumnNo, @Field); select cast(scope_identity() as int)"
            Else
                cmd.CommandText = "update ImportFields set ImportDefinitionID=@ImportDefinitionID, ColumnNo=@ColumnNo, Field=@Field where ImportFieldID=@ID; select @ID"
            End If
            cmd.Parameters.AddWithValue("ID", mID)
            cmd.Parameters.AddWithValue("ImportDefinitionID", mImportDefinitionID)
            cmd.Parameters.AddWithValue("ColumnNo", mColumnNo)
            cmd.Parameters.AddWithValue("Field", mField)
            SqlCon.Open()
            Try
                Dim oldID = mID
                mID = CInt(cmd.ExecuteScalar)
                If oldID <> mID Then OnIdChanged()
            Finally
                SqlCon.Close()
            End Try
        End Using
    End Sub
#End Region
End Class
