Imports System.Data.SqlClient
Imports PELLANOR

''' <summary>
''' Kundegruppe 2 for kunder (tabellen CustomerGroup2s).
''' </summary>
<PCKClass("Name", "Name", "Kundegruppe 2", "Kundegrupper 2")>
Public Class CustomerGroup2
    Inherits ObjectBase

    ''' <summary>
    ''' This is the only stored field besides the ID. ToString returns it, so a list of these groups
    ''' displays their names.
    ''' </summary>
    Private mName As String

    Public Sub New()
        Init()
    End Sub

    Public Sub New(ByVal ID As Integer)
        Me.New()
        ' After Init, the ID is assigned through the base ID property.
        Me.ID = ID
    End Sub

    ''' <summary>
    ''' En ulagret gruppe med bare navn, for eksempel "(Ingen)" øverst i en liste.
    ''' </summary>
    Public Sub New(ByVal Name As String)
        Me.New()
        mName = Name
    End Sub

    Public Overrides Function ToString() As String
        Return mName
    End Function

#Region "Propertys"
    <PCKAttribute(PropertyType.Text, "", 200, "Navn")>
    Public Property Name As String
        Get
            Return mName
        End Get
        Set(value As String)
            If ChangeProperty(mName, value) Then
                ' Validity follows the new name: Nothing, empty or whitespace-only text is
                ' invalid, and anything else is valid.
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
                New ColumnDef("CustomerGroup2ID", "int", True, False, String.Empty),
                New ColumnDef("Name", "nvarchar(100)", False)}
        End Get
    End Property

    Protected Overrides Sub InitMe()
        mSqlId = "CustomerGroup2ID"
    End Sub

    Protected Overrides Sub ClearMe()
        mName = String.Empty
    End Sub

    Protected Overrides Sub DeleteMe()
        ResetSqlConnection()
        Using cmd As New SqlCommand("delete from CustomerGroup2s where CustomerGroup2ID=@CustomerGroup2ID", SqlCon)
            cmd.Parameters.AddWithValue("CustomerGroup2ID", mID)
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
            ' A query is built only when the caller passes no reader. It uses Customer.SelectText
            ' with the filter and Name, and closing the reader closes the connection.
            Dim cmd As New SqlCommand(Customer.SelectText("select CustomerGroup2ID, Name from CustomerGroup2s", filter, "Name"), SqlCon)
            SqlReader = cmd.ExecuteReader(CommandBehavior.CloseConnection)
        End If
        Dim found = SqlReader.Read()
        If found Then
            Dim oldID = mID
            mID = SqlReader.GetInt32(0)
            ' A NULL name becomes an empty string.
            mName = IsNull(SqlReader(1), String.Empty)
            SetObjectState(IObjectBase.ObjectStateEnum.Unchanged)
            SetIsChanged(False)
            SetIsValid(True)
            ' OnIdChanged fires only if this object now holds a different row than before.
            If oldID <> mID Then OnIdChanged()
            OnPropertyChange(String.Empty)
        End If
        ' The reader closes when closeReader is True or when Read finds no row. Passing False lets
        ' a caller fetch one group per call until False comes back.
        If closeReader OrElse Not found Then SqlReader.Close()
        Return found
    End Function

    Protected Overrides Sub SaveMe()
        ResetSqlConnection()
        Using cmd As SqlCommand = SqlCon.CreateCommand
            If mID = 0 Then
                ' Both statements end by selecting the row ID. ExecuteScalar therefore returns the
                ' new identity after an insert and the same ID after an update.
                cmd.CommandText = "insert into CustomerGroup2s (Name) values (@Name); select cast(scope_identity() as int)"
            Else
                cmd.CommandText = "update CustomerGroup2s set Name=@Name where CustomerGroup2ID=@CustomerGroup2ID; select @CustomerGroup2ID"
            End If
            cmd.Parameters.AddWithValue("CustomerGroup2ID", mID)
            ' If mName is Nothing, an empty string is saved instead.
            cmd.Parameters.AddWithValue("Name", If(mName, String.Empty))
            SqlCon.Open()
            Try
                Dim oldID = mID
                mID = CInt(cmd.ExecuteScalar)
                If oldID <> mID Then OnIdChanged()
            Finally
                ' Finally closes the connection even if the save throws. A failed ExecuteScalar
                ' leaves mID unchanged.
                SqlCon.Close()
            End Try
        End Using
    End Sub
#End Region
End Class
