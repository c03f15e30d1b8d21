Imports System.Data.SqlClient
Imports PELLANOR

''' <summary>
''' Oppsett for utskrift og utsending (tabellen SetupPrinting, én rad): hvordan EHF-fakturaer
''' sendes, og abonnementsnummeret hos Posten for EA-filer (adresseendringer).
''' </summary>
Public Class SetupPrinting
    Inherits ObjectBase

    Private mEHFDeliveryMethod As EHFDeliveryMethodEnum
    Private mEASubscriptionNo As Integer

    Public Sub New()
        Init()
        Fetch("1=1")
    End Sub

#Region "Propertys"
    Public Property EHFDeliveryMethod As EHFDeliveryMethodEnum
        Get
            Return mEHFDeliveryMethod
        End Get
        Set(value As EHFDeliveryMethodEnum)
            If ChangeProperty(mEHFDeliveryMethod, value) Then OnPropertyChange("EHFDeliveryMethod")
        End Set
    End Property

    Public Property EASubscriptionNo As Integer
        Get
            Return mEASubscriptionNo
        End Get
        Set(value As Integer)
            If ChangeProperty(mEASubscriptionNo, value) Then OnPropertyChange("EASubscriptionNo")
        End Set
    End Property
#End Region

#Region "Database"
    Friend Shared ReadOnly Property Columns As ColumnDef()
        Get
            Return New ColumnDef() {
                New ColumnDef("SetupPrintingID", "int", True, False, String.Empty),
                New ColumnDef("EHFDeliveryMethod", "int", False, False, "0"),
                New ColumnDef("EASubscriptionNo", "int", False, False, "0")}
        End Get
    End Property

    Protected Overrides Sub InitMe()
        mSqlId = "SetupPrintingID"
    End Sub

    Protected Overrides Sub ClearMe()
        mEHFDeliveryMethod = EHFDeliveryMethodEnum.None
        mEASubscriptionNo = 0
    End Sub

    Protected Overrides Sub DeleteMe()
        ResetSqlConnection()
        Using cmd As New SqlCommand("delete from SetupPrinting where SetupPrintingID=@SetupPrintingID", SqlCon)
            cmd.Parameters.AddWithValue("SetupPrintingID", mID)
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
            Dim cmd As New SqlCommand(Customer.SelectText("select SetupPrintingID, EHFDeliveryMethod, EASubscriptionNo from SetupPrinting", filter, "SetupPrintingID"), SqlCon)
            SqlReader = cmd.ExecuteReader(CommandBehavior.CloseConnection)
        End If
        Dim found = SqlReader.Read()
        If found Then
            Dim oldID = mID
            mID = SqlReader.GetInt32(0)
            mEHFDeliveryMethod = CType(IsNull(SqlReader(1), 0), EHFDeliveryMethodEnum)
            mEASubscriptionNo = IsNull(SqlReader(2), 0)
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
                cmd.CommandText = "insert into SetupPrinting (EHFDeliveryMethod, EASubscriptionNo) values (@EHFDeliveryMethod, @EASubscriptionNo); select cast(scope_identity() as int)"
            Else
                cmd.CommandText = "update SetupPrinting set EHFDeliveryMethod=@EHFDeliveryMethod, EASubscriptionNo=@EASubscriptionNo where SetupPrintingID=@SetupPrintingID; select @SetupPrintingID"
            End If
            cmd.Parameters.AddWithValue("SetupPrintingID", mID)
            cmd.Parameters.AddWithValue("EHFDeliveryMethod", CInt(mEHFDeliveryMethod))
            cmd.Parameters.AddWithValue("EASubscriptionNo", mEASubscriptionNo)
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

''' <summary>
''' Hvordan EHF-fakturaer sendes.
''' </summary>
Public Enum EHFDeliveryMethodEnum
    None = 0
    Direct = 1
    FTP = 2
    Email = 3
End Enum
