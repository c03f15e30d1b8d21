Imports System.Data.SqlClient
Imports PELLANOR

''' <summary>
''' Nettbutikken knyttet til denne databasen (tabellen WebShops, én rad når den er opprettet).
''' </summary>
<PCKClass("Activated", "", "Nettbutikk", "Nettbutikker")>
Public Class WebShop
    Inherits ObjectBase

    Private mActivated As Boolean

    Public Sub New()
        MyBase.New()
        Init()
        Fetch("1=1")
    End Sub

    <PCKAttribute(PropertyType.Native, "", 50, "Aktivert", True)>
    Public ReadOnly Property Activated As Boolean
        Get
            Return mActivated
        End Get
    End Property

    ''' <summary>
    ''' Sann når nettbutikken er opprettet og aktivert.
    ''' </summary>
    Public Shared ReadOnly Property IsActivated As Boolean
        Get
            Return New WebShop().Activated
        End Get
    End Property

    Friend Shared ReadOnly Property Columns As ColumnDef()
        Get
            Return New ColumnDef() {
                New ColumnDef("WebShopID", "int", True, False, String.Empty),
                New ColumnDef("Activated", "bit", False, False, "0")}
        End Get
    End Property

    Protected Overrides Sub InitMe()
        mSqlId = "WebShopID"
    End Sub

    Protected Overrides Sub ClearMe()
        mActivated = False
    End Sub

    Protected Overrides Sub DeleteMe()
        ResetSqlConnection()
        Using cmd As New SqlCommand("delete from WebShops where WebShopID=@WebShopID", SqlCon)
            cmd.Parameters.AddWithValue("WebShopID", mID)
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
            Dim cmd As SqlCommand = SqlCon.CreateCommand
            cmd.CommandText = "select top 1 WebShopID, Activated from WebShops" & If(String.IsNullOrEmpty(filter), "", " where " & filter) & " order by WebShopID"
            Try
                SqlCon.Open()
                SqlReader = cmd.ExecuteReader(CommandBehavior.CloseConnection)
            Catch ex As SqlException When ex.Number = 208
                ' Tabellen finnes ikke ennå (ny database før Convert.CheckDatabase).
                SqlCon.Close()
                Clear()
                Return False
            End Try
        End If
        If SqlReader.Read Then
            mID = SqlReader.GetInt32(0)
            mActivated = IsNull(SqlReader(1), False)
            If closeReader Then SqlReader.Close()
            SetObjectState(IObjectBase.ObjectStateEnum.Unchanged)
            SetIsChanged(False)
            OnIdChanged()
            OnPropertyChange(String.Empty)
            Return True
        Else
            ' Uten flere rader lukkes leseren (og forbindelsen) også når den ble gitt inn.
            SqlReader.Close()
            Clear()
            Return False
        End If
    End Function

    Protected Overrides Sub SaveMe()
        ResetSqlConnection()
        Using cmd As SqlCommand = SqlCon.CreateCommand
            If mID = 0 Then
                cmd.CommandText = "insert into WebShops (Activated) values (@Activated); select cast(scope_identity() as int)"
            Else
                cmd.CommandText = "update WebShops set Activated=@Activated where WebShopID=@WebShopID"
                cmd.Parameters.AddWithValue("WebShopID", mID)
            End If
            cmd.Parameters.AddWithValue("Activated", mActivated)
            SqlCon.Open()
            Try
                If mID = 0 Then
                    mID = CInt(cmd.ExecuteScalar)
                Else
                    cmd.ExecuteNonQuery()
                End If
            Finally
                SqlCon.Close()
            End Try
        End Using
    End Sub
End Class
