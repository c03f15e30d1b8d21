Imports System.Data.SqlClient
Imports PELLANOR

''' <summary>
''' Oppsett for mobilbetaling (tabellen SetupMobilePayment, én rad). Nøklene til Vipps står tomme
''' når leverandørens egne brukes; brukerstedsnummeret (MSN) er butikkens eget, og uten det er
''' mobilbetaling ikke satt opp. De delte Get-medlemmene leser en bufret kopi av raden.
''' </summary>
<PCKClass("VippsMerchantSerialNumber", "VippsMerchantSerialNumber", "Mobilbetaling", "Mobilbetaling")>
Public Class SetupMobilePayment
    Inherits ObjectBase

#Region "Mine variable"
    ''' <summary>
    ''' These fields have no initializer; they get String.Empty or False from ClearMe, or the row's
    ''' values from FetchMe, and the setters store whatever they are given.
    ''' </summary>
    Private mVippsClientId As String
    Private mVippsClientSecret As String
    Private mVippsSubscriptionKey As String
    Private mVippsMerchantSerialNumber As String
    Private mAskMobileNumber As Boolean
#End Region

    ''' <summary>
    ''' MyBase.New runs before Init and the fetch. If the table does not exist, FetchMe clears the
    ''' fields and returns False, so a new instance can still be made on a database without it.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Init()
        ' Det finnes bare én rad; den hentes om den finnes.
        Fetch("1=1")
    End Sub

#Region "Propertys"
    <PCKAttribute(PropertyType.Text, "", 150, "Vipps client id")>
    Public Property VippsClientId As String
        Get
            Return mVippsClientId
        End Get
        Set(value As String)
            If ChangeProperty(mVippsClientId, value) Then OnPropertyChange("VippsClientId")
        End Set
    End Property
    <PCKAttribute(PropertyType.Text, "", 150, "Vipps client secret")>
    Public Property VippsClientSecret As String
        Get
            Return mVippsClientSecret
        End Get
        Set(value As String)
            If ChangeProperty(mVippsClientSecret, value) Then OnPropertyChange("VippsClientSecret")
        End Set
    End Property
    <PCKAttribute(PropertyType.Text, "", 150, "Vipps abonnementsnøkkel")>
    Public Property VippsSubscriptionKey As String
        Get
            Return mVippsSubscriptionKey
        End Get
        Set(value As String)
            If ChangeProperty(mVippsSubscriptionKey, value) Then OnPropertyChange("VippsSubscriptionKey")
        End Set
    End Property
    ''' <summary>
    ''' IsActive looks only at this value, and a value of only spaces counts as not set.
    ''' </summary>
    <PCKAttribute(PropertyType.Text, "", 150, "Vipps brukerstednr (MSN)")>
    Public Property VippsMerchantSerialNumber As String
        Get
            Return mVippsMerchantSerialNumber
        End Get
        Set(value As String)
            If ChangeProperty(mVippsMerchantSerialNumber, value) Then OnPropertyChange("VippsMerchantSerialNumber")
        End Set
    End Property
    <PCKAttribute(PropertyType.Native, "", 50, "Spør etter mobilnummer")>
    Public Property AskMobileNumber As Boolean
        Get
            Return mAskMobileNumber
        End Get
        Set(value As Boolean)
            If ChangeProperty(mAskMobileNumber, value) Then OnPropertyChange("AskMobileNumber")
        End Set
    End Property
#End Region

#Region "Delte egenskaper"
    ''' <summary>
    ''' One cached instance per process, paired with the database name in mSharedDatabase; mShared
    ''' and mSharedDatabase are only touched while holding mSharedLock.
    ''' </summary>
    Private Shared mShared As SetupMobilePayment
    Private Shared mSharedDatabase As String
    Private Shared ReadOnly mSharedLock As New Object

    ''' <summary>
    ''' Returns Nothing when no current database is set, so the Get members fall back to
    ''' String.Empty or False. A new instance, which reads the row in its constructor, is made on
    ''' first use, after ResetShared, or when Database.CurrentDatabase differs from the cached name.
    ''' </summary>
    Private Shared Function GetShared() As SetupMobilePayment
        SyncLock mSharedLock
            If String.IsNullOrEmpty(Database.CurrentDatabase) Then Return Nothing
            If mShared Is Nothing OrElse mSharedDatabase <> Database.CurrentDatabase Then
                mShared = New SetupMobilePayment
                mSharedDatabase = Database.CurrentDatabase
            End If
            Return mShared
        End SyncLock
    End Function

    ''' <summary>
    ''' mSharedDatabase is left as it is; setting mShared to Nothing is enough to make the next
    ''' GetShared read the row again.
    ''' </summary>
    Public Shared Sub ResetShared()
        SyncLock mSharedLock
            mShared = Nothing
        End SyncLock
    End Sub

    ''' <summary>
    ''' Each Get member calls GetShared on its own, so a reset or a database switch between two
    ''' calls makes them read from different instances.
    ''' </summary>
    Public Shared ReadOnly Property GetVippsClientId As String
        Get
            Dim s = GetShared()
            Return If(s Is Nothing, String.Empty, s.VippsClientId)
        End Get
    End Property
    Public Shared ReadOnly Property GetVippsClientSecret As String
        Get
            Dim s = GetShared()
            Return If(s Is Nothing, String.Empty, s.VippsClientSecret)
        End Get
    End Property
    Public Shared ReadOnly Property GetVippsSubscriptionKey As String
        Get
            Dim s = GetShared()
            Return If(s Is Nothing, String.Empty, s.VippsSubscriptionKey)
        End Get
    End Property
    Public Shared ReadOnly Property GetVippsMerchantSerialNumber As String
        Get
            Dim s = GetShared()
            Return If(s Is Nothing, String.Empty, s.VippsMerchantSerialNumber)
        End Get
    End Property
    ''' <summary>
    ''' False both when no current database is set and when the row has the flag off.
    ''' </summary>
    Public Shared ReadOnly Property GetAskMobileNumber As Boolean
        Get
            Dim s = GetShared()
            Return s IsNot Nothing AndAlso s.AskMobileNumber
        End Get
    End Property

    ''' <summary>
    ''' Sann når butikken har fylt inn sitt brukerstedsnummer hos Vipps.
    ''' </summary>
    Public Shared Function IsActive() As Boolean
        ' False when no current database is set, when no row or table exists, or when the number
        ' is blank.
        Return Not String.IsNullOrWhiteSpace(GetVippsMerchantSerialNumber)
    End Function
#End Region

#Region "Database"
    ''' <summary>
    ''' Only AskMobileNumber is given a default ("0"); the text columns use the shorter ColumnDef
    ''' form without one.
    ''' </summary>
    Friend Shared ReadOnly Property Columns As ColumnDef()
        Get
            Return New ColumnDef() {
                New ColumnDef("SetupMobilePaymentID", "int", True, False, String.Empty),
                New ColumnDef("VippsClientId", "nvarchar(100)", False),
                New ColumnDef("VippsClientSecret", "nvarchar(100)", False),
                New ColumnDef("VippsSubscriptionKey", "nvarchar(100)", False),
                New ColumnDef("VippsMerchantSerialNumber", "nvarchar(100)", False),
                New ColumnDef("AskMobileNumber", "bit", False, False, "0")}
        End Get
    End Property

    Protected Overrides Sub InitMe()
        ' Must match the first entry in Columns and the key in the SQL below.
        mSqlId = "SetupMobilePaymentID"
    End Sub

    ''' <summary>
    ''' FetchMe calls Clear when no row is found or the table is missing, so these are the values
    ''' reported for a store with no setup.
    ''' </summary>
    Protected Overrides Sub ClearMe()
        mVippsClientId = String.Empty
        mVippsClientSecret = String.Empty
        mVippsSubscriptionKey = String.Empty
        mVippsMerchantSerialNumber = String.Empty
        mAskMobileNumber = False
    End Sub

    Protected Overrides Sub DeleteMe()
        ResetSqlConnection()
        Using cmd As New SqlCommand("delete from SetupMobilePayment where SetupMobilePaymentID=@SetupMobilePaymentID", SqlCon)
            cmd.Parameters.AddWithValue("SetupMobilePaymentID", mID)
            SqlCon.Open()
            Try
                cmd.ExecuteNonQuery()
            Finally
                SqlCon.Close()
            End Try
        End Using
        ' The cache is dropped after the delete so the shared Get members stop reporting the
        ' deleted row.
        ResetShared()
    End Sub

    ''' <summary>
    ''' Unlike the other FetchMe methods in this document, a missing row or table clears the fields.
    ''' </summary>
    Protected Overrides Function FetchMe(ByRef SqlReader As SqlDataReader, ByVal filter As String, ByVal closeReader As Boolean) As Boolean
        If SqlReader Is Nothing Then
            ResetSqlConnection()
            Dim cmd As SqlCommand = SqlCon.CreateCommand
            ' The constructor's "1=1" gives "where 1=1", the same row as no filter: the lowest
            ' SetupMobilePaymentID.
            cmd.CommandText = "select top 1 SetupMobilePaymentID, VippsClientId, VippsClientSecret, VippsSubscriptionKey, VippsMerchantSerialNumber, AskMobileNumber from SetupMobilePayment" & If(String.IsNullOrEmpty(filter), "", " where " & filter) & " order by SetupMobilePaymentID"
            ' Only SQL error 208 is caught; any other exception from opening or reading passes to
            ' the caller.
            Try
                SqlCon.Open()
                SqlReader = cmd.ExecuteReader(CommandBehavior.CloseConnection)
            Catch ex As SqlException When ex.Number = 208
                ' Tabellen finnes ikke ennå (ny database før Convert.CheckDatabase).
                SqlCon.Close()
                ' The setup then reads as empty, so IsActive is False until the table exists and a
                ' row is saved.
                Clear()
                Return False
            End Try
        End If
        If SqlReader.Read Then
            Dim oldID = mID
            mID = SqlReader.GetInt32(0)
            mVippsClientId = IsNull(SqlReader(1), String.Empty)
            mVippsClientSecret = IsNull(SqlReader(2), String.Empty)
            mVippsSubscriptionKey = IsNull(SqlReader(3), String.Empty)
            mVippsMerchantSerialNumber = IsNull(SqlReader(4), String.Empty)
            mAskMobileNumber = IsNull(SqlReader(5), False)
            ' With closeReader the reader, and with it the connection, is closed before the state
            ' change and the notices.
            If closeReader Then SqlReader.Close()
            SetObjectState(IObjectBase.ObjectStateEnum.Unchanged)
            SetIsChanged(False)
            If oldID <> mID Then OnIdChanged()
            OnPropertyChange(String.Empty)
            Return True
        Else
            ' When no row is found the reader is closed even if closeReader is False, and the
            ' fields are cleared.
            SqlReader.Close()
            Clear()
            Return False
        End If
    End Function

    ''' <summary>
    ''' Insert when mID is 0, reading the new ID through ExecuteScalar and always raising
    ''' OnIdChanged; otherwise an update through ExecuteNonQuery leaves mID unchanged, so the key
    ''' parameter is added only there.
    ''' </summary>
    Protected Overrides Sub SaveMe()
        ResetSqlConnection()
        Using cmd As SqlCommand = SqlCon.CreateCommand
            If mID = 0 Then
                cmd.CommandText = "insert into SetupMobilePayment (VippsClientId, VippsClientSecret, VippsSubscriptionKey, VippsMerchantSerialNumber, AskMobileNumber) values (@VippsClientId, @VippsClientSecret, @VippsSubscriptionKey, @VippsMerchantSerialNumber, @AskMobileNumber); select cast(scope_identity() as int)"
            Else
                cmd.CommandText = "update SetupMobilePayment set VippsClientId=@VippsClientId, VippsClientSecret=@VippsClientSecret, VippsSubscriptionKey=@VippsSubscriptionKey, VippsMerchantSerialNumber=@VippsMerchantSerialNumber, AskMobileNumber=@AskMobileNumber where SetupMobilePaymentID=@SetupMobilePaymentID"
                cmd.Parameters.AddWithValue("SetupMobilePaymentID", mID)
            End If
            cmd.Parameters.AddWithValue("VippsClientId", mVippsClientId)
            cmd.Parameters.AddWithValue("VippsClientSecret", mVippsClientSecret)
            cmd.Parameters.AddWithValue("VippsSubscriptionKey", mVippsSubscriptionKey)
            cmd.Parameters.AddWithValue("VippsMerchantSerialNumber", mVippsMerchantSerialNumber)
            cmd.Parameters.AddWithValue("AskMobileNumber", mAskMobileNumber)
            SqlCon.Open()
            Try
                If mID = 0 Then
                    mID = CInt(cmd.ExecuteScalar)
                    OnIdChanged()
                Else
                    cmd.ExecuteNonQuery()
                End If
            Finally
                SqlCon.Close()
            End Try
        End Using
        ' Reached only when the save did not throw; the next shared Get then reads the saved row.
        ResetShared()
    End Sub
#End Region

End Class
