Imports System.Data.SqlClient
Imports PELLANOR

''' <summary>
''' Oppsett for taxfree-salg (tabellen Taxfree, én rad). Knappen for oppsettet vises i
''' programinnstillingene bare når taxfree er slått på.
''' </summary>
<PCKClass("Active,MerchantNo", "MerchantNo", "Taxfree", "Taxfree")>
Public Class Taxfree
    Inherits ObjectBase

    Private mActive As Boolean
    Private mMerchantNo As String = String.Empty

    Public Sub New()
        Init()
        ' Det finnes bare én rad; den hentes om den finnes.
        Fetch("1=1")
    End Sub

    ''' <summary>
    ''' Om taxfree er slått på i gjeldende database.
    ''' </summary>
    Public Shared ReadOnly Property IsActive As Boolean
        Get
            ' Builds a new instance each time, so every read queries the database. A missing table
            ' or missing row gives False.
            Return New Taxfree().Active
        End Get
    End Property

    <PCKAttribute(PropertyType.Native, "", 50, "Taxfree aktiv")>
    Public Property Active As Boolean
        Get
            Return mActive
        End Get
        Set(value As Boolean)
            If ChangeProperty(mActive, value) Then OnPropertyChange("Active")
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "", 100, "Forhandlernr.")>
    Public Property MerchantNo As String
        Get
            Return mMerchantNo
        End Get
        Set(value As String)
            If ChangeProperty(mMerchantNo, value) Then OnPropertyChange("MerchantNo")
        End Set
    End Property

#Region "Database"
    Friend Shared ReadOnly Property Columns As ColumnDef()
        Get
            Return New ColumnDef() {
                New ColumnDef("TaxfreeID", "int", True, False, String.Empty),
                New ColumnDef("Active", "bit", False, False, "0"),
                New ColumnDef("MerchantNo", "nvarchar(50)", False)}
        End Get
    End Property

    Protected Overrides Sub InitMe()
        mSqlId = "TaxfreeID"
    End Sub

    Protected Overrides Sub ClearMe()
        mActive = False
        mMerchantNo = String.Empty
    End Sub

    Protected Overrides Sub DeleteMe()
        ResetSqlConnection()
        Using cmd As New SqlCommand("delete from Taxfree where TaxfreeID=@TaxfreeID", SqlCon)
            cmd.Parameters.AddWithValue("TaxfreeID", mID)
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
            ' "top 1 … order by TaxfreeID" always picks the lowest-ID row, which keeps the table's
            ' single row in use.
            Dim cmd As New SqlCommand("select top 1 TaxfreeID, Active, MerchantNo from Taxfree" & If(String.IsNullOrEmpty(filter), "", " where " & filter) & " order by TaxfreeID", SqlCon)
            Try
                SqlCon.Open()
                SqlReader = cmd.ExecuteReader(CommandBehavior.CloseConnection)
            Catch ex As SqlException When ex.Number = 208
                ' Tabellen finnes ikke ennå (ny database før Convert.CheckDatabase).
                SqlCon.Close()
                ' SQL Server error 208 is "invalid object name". The fields are cleared and False
                ' is returned, so the object reads as inactive instead of throwing.
                Clear()
                Return False
            End Try
        End If
        Dim found = SqlReader.Read()
        If found Then
            Dim oldID = mID
            mID = SqlReader.GetInt32(0)
            ' A NULL bit reads as False.
            mActive = IsNull(SqlReader(1), False)
            mMerchantNo = IsNull(SqlReader(2), String.Empty)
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
            ' Once a row has been fetched, mID is set and later saves update that same row instead
            ' of adding another.
            If mID = 0 Then
                cmd.CommandText = "insert into Taxfree (Active, MerchantNo) values (@Active, @MerchantNo); select cast(scope_identity() as int)"
            Else
                cmd.CommandText = "update Taxfree set Active=@Active, MerchantNo=@MerchantNo where TaxfreeID=@TaxfreeID; select @TaxfreeID"
            End If
            cmd.Parameters.AddWithValue("TaxfreeID", mID)
            cmd.Parameters.AddWithValue("Active", mActive)
            cmd.Parameters.AddWithValue("MerchantNo", If(mMerchantNo, String.Empty))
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
