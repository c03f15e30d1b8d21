Imports System.Data.SqlClient
Imports PELLANOR

''' <summary>
''' Oppsett for factoring (tabellen SetupFactoring, én rad): katalogen fakturajournalen legger
''' fakturaene til factoringkundene (Customer.Factoring) i.
''' </summary>
Public Class SetupFactoring
    Inherits ObjectBase

    Private mPath As String = String.Empty

    Public Sub New()
        Init()
        Fetch("1=1")
    End Sub

#Region "Propertys"
    Public Property Path As String
        Get
            Return mPath
        End Get
        Set(value As String)
            If ChangeProperty(mPath, If(value, String.Empty)) Then OnPropertyChange("Path")
        End Set
    End Property
#End Region

#Region "Database"
    Friend Shared ReadOnly Property Columns As ColumnDef()
        Get
            Return New ColumnDef() {
                New ColumnDef("SetupFactoringID", "int", True, False, String.Empty),
                New ColumnDef("Path", "nvarchar(255)", False)}
        End Get
    End Property

    Protected Overrides Sub InitMe()
        mSqlId = "SetupFactoringID"
    End Sub

    Protected Overrides Sub ClearMe()
        mPath = String.Empty
    End Sub

    Protected Overrides Sub DeleteMe()
        ResetSqlConnection()
        Using cmd As New SqlCommand("delete from SetupFactoring where SetupFactoringID=@SetupFactoringID", SqlCon)
            cmd.Parameters.AddWithValue("SetupFactoringID", mID)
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
            Dim cmd As New SqlCommand(Global.PCKBO.Order.SelectSql("select SetupFactoringID, Path from SetupFactoring", filter, "SetupFactoringID"), SqlCon)
            SqlReader = cmd.ExecuteReader(CommandBehavior.CloseConnection)
        End If
        Dim found = SqlReader.Read()
        If found Then
            Dim oldID = mID
            mID = SqlReader.GetInt32(0)
            mPath = IsNull(SqlReader(1), String.Empty)
            SetObjectState(IObjectBase.ObjectStateEnum.Unchanged)
            SetIsChanged(False)
            If oldID <> mID Then OnIdChanged()
            OnPropertyChange(String.Empty)
        End If
        If closeReader OrElse Not found Then SqlReader.Close()
        Return found
    End Function

    Protected Overrides Sub SaveMe()
        ResetSqlConnection()
        Using cmd As SqlCommand = SqlCon.CreateCommand
            If mID = 0 Then
                cmd.CommandText = "insert into SetupFactoring (Path) values (@Path); select cast(scope_identity() as int)"
            Else
                cmd.CommandText = "update SetupFactoring set Path=@Path where SetupFactoringID=@SetupFactoringID; select @SetupFactoringID"
            End If
            cmd.Parameters.AddWithValue("SetupFactoringID", mID)
            cmd.Parameters.AddWithValue("Path", mPath)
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
