Imports System.Data.SqlClient
Imports PELLANOR

''' <summary>
''' Bokføringsgruppe (tabellen PostingGroups): mva-satsene for vanlig (Vat1) og
''' alternativ (Vat2) pris.
''' </summary>
<PCKClass("Vat1.Name,Vat2.Name", "", "Bokføringsgruppe", "Bokføringsgrupper")>
Public Class PostingGroup
    Inherits ObjectBase

    Private mVat1ID As Integer
    Private mVat1 As Vat
    Private mVat2ID As Integer
    Private mVat2 As Vat

    Public Sub New()
        Init()
    End Sub

    Public Sub New(ByVal ID As Integer)
        Me.New()
        Me.ID = ID
    End Sub

#Region "Propertys"
    <PCKAttribute(PropertyType.PCKObject, "", 100, "Mva")>
    Public ReadOnly Property Vat1 As Vat
        Get
            If mVat1 Is Nothing Then
                mVat1 = New Vat(mVat1ID)
                mVat1.SetDenyCreate(True)
                AddHandler mVat1.IdChanged, AddressOf Vat1IdChanged
            End If
            Return mVat1
        End Get
    End Property

    <PCKAttribute(PropertyType.PCKObject, "", 100, "Alternativ mva")>
    Public ReadOnly Property Vat2 As Vat
        Get
            If mVat2 Is Nothing Then
                mVat2 = New Vat(mVat2ID)
                mVat2.SetDenyCreate(True)
                AddHandler mVat2.IdChanged, AddressOf Vat2IdChanged
            End If
            Return mVat2
        End Get
    End Property

    Private Sub Vat1IdChanged(ByVal sender As Object, ByVal e As IdChangedEventArgs)
        If ChangeProperty(mVat1ID, mVat1.ID) Then OnPropertyChange("Vat1")
    End Sub

    Private Sub Vat2IdChanged(ByVal sender As Object, ByVal e As IdChangedEventArgs)
        If ChangeProperty(mVat2ID, mVat2.ID) Then OnPropertyChange("Vat2")
    End Sub
#End Region

#Region "Database"
    Friend Shared ReadOnly Property Columns As ColumnDef()
        Get
            Return New ColumnDef() {
                New ColumnDef("PostingGroupID", "int", True, False, String.Empty),
                New ColumnDef("Vat1ID", "int", False, "Vats", "VatID"),
                New ColumnDef("Vat2ID", "int", False, "Vats", "VatID")}
        End Get
    End Property

    Protected Overrides Sub InitMe()
        mSqlId = "PostingGroupID"
    End Sub

    Protected Overrides Sub ClearMe()
        mVat1ID = 0
        If mVat1 IsNot Nothing Then mVat1.Clear()
        mVat2ID = 0
        If mVat2 IsNot Nothing Then mVat2.Clear()
    End Sub

    Protected Overrides Sub DeleteMe()
        ResetSqlConnection()
        Using cmd As New SqlCommand("delete from PostingGroups where PostingGroupID=@PostingGroupID", SqlCon)
            cmd.Parameters.AddWithValue("PostingGroupID", mID)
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
            Dim cmd As New SqlCommand("select PostingGroupID, Vat1ID, Vat2ID from PostingGroups" & If(String.IsNullOrEmpty(filter), "", " where " & filter) & " order by PostingGroupID", SqlCon)
            SqlReader = cmd.ExecuteReader(CommandBehavior.CloseConnection)
        End If
        Dim found = SqlReader.Read()
        If found Then
            Dim oldID = mID
            mID = SqlReader.GetInt32(0)
            mVat1ID = IsNull(SqlReader(1), 0)
            mVat2ID = IsNull(SqlReader(2), 0)
            ' Satsene hentes på nytt neste gang de brukes.
            mVat1 = Nothing
            mVat2 = Nothing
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
                cmd.CommandText = "insert into PostingGroups (Vat1ID, Vat2ID) values (@Vat1ID, @Vat2ID); select cast(scope_identity() as int)"
            Else
                cmd.CommandText = "update PostingGroups set Vat1ID=@Vat1ID, Vat2ID=@Vat2ID where PostingGroupID=@PostingGroupID; select @PostingGroupID"
            End If
            cmd.Parameters.AddWithValue("PostingGroupID", mID)
            cmd.Parameters.AddWithValue("Vat1ID", If(mVat1ID = 0, CObj(DBNull.Value), mVat1ID))
            cmd.Parameters.AddWithValue("Vat2ID", If(mVat2ID = 0, CObj(DBNull.Value), mVat2ID))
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
