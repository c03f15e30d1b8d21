Imports System.Data.SqlClient
Imports PELLANOR

''' <summary>
''' Oppsett for utskrift og utsending (tabellen SetupPrinting, én rad): hvordan EHF-fakturaer
''' sendes (katalogen de lagres i, aksesspunktets e-postadresse eller FTP-server), og
''' abonnementsnummeret hos Posten for EA-filer (adresseendringer).
''' </summary>
Public Class SetupPrinting
    Inherits ObjectBase

    ''' <summary>
    ''' No initializer; the fields get their values from ClearMe or FetchMe, and the string setters
    ''' store Nothing as given.
    ''' </summary>
    Private mEHFDeliveryMethod As EHFDeliveryMethodEnum
    Private mEASubscriptionNo As Integer
    Private mEHFPath As String
    Private mEHFEmail As String
    Private mEHFFtpServer As String
    Private mEHFFtpUser As String
    Private mEHFFtpPassword As String

    ''' <summary>
    ''' The always-true filter "1=1" goes to Fetch, and FetchMe passes it on to Customer.SelectText.
    ''' </summary>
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

    ''' <summary>
    ''' 0 is both the cleared value and the column default.
    ''' </summary>
    Public Property EASubscriptionNo As Integer
        Get
            Return mEASubscriptionNo
        End Get
        Set(value As Integer)
            If ChangeProperty(mEASubscriptionNo, value) Then OnPropertyChange("EASubscriptionNo")
        End Set
    End Property

    ''' <summary>
    ''' Katalogen EHF-fakturaene lagres i; tom gir katalogen EHF under Mine dokumenter.
    ''' </summary>
    Public Property EHFPath As String
        Get
            Return mEHFPath
        End Get
        Set(value As String)
            If ChangeProperty(mEHFPath, value) Then OnPropertyChange("EHFPath")
        End Set
    End Property

    ''' <summary>
    ''' Aksesspunktets e-postadresse for EHF-fakturaer (EHFDeliveryMethod Email).
    ''' </summary>
    Public Property EHFEmail As String
        Get
            Return mEHFEmail
        End Get
        Set(value As String)
            If ChangeProperty(mEHFEmail, value) Then OnPropertyChange("EHFEmail")
        End Set
    End Property

    ''' <summary>
    ''' Aksesspunktets FTP-server ("vert[:port][/katalog]") for EHF-fakturaer (EHFDeliveryMethod FTP).
    ''' </summary>
    Public Property EHFFtpServer As String
        Get
            Return mEHFFtpServer
        End Get
        Set(value As String)
            If ChangeProperty(mEHFFtpServer, value) Then OnPropertyChange("EHFFtpServer")
        End Set
    End Property

    Public Property EHFFtpUser As String
        Get
            Return mEHFFtpUser
        End Get
        Set(value As String)
            If ChangeProperty(mEHFFtpUser, value) Then OnPropertyChange("EHFFtpUser")
        End Set
    End Property

    Public Property EHFFtpPassword As String
        Get
            Return mEHFFtpPassword
        End Get
        Set(value As String)
            If ChangeProperty(mEHFFtpPassword, value) Then OnPropertyChange("EHFFtpPassword")
        End Set
    End Property
#End Region

#Region "Database"
    ''' <summary>
    ''' Only EHFDeliveryMethod and EASubscriptionNo have a default ("0"). The nvarchar lengths (255,
    ''' 100, 50) set how long a value each column holds; the setters do not check length.
    ''' </summary>
    Friend Shared ReadOnly Property Columns As ColumnDef()
        Get
            Return New ColumnDef() {
                New ColumnDef("SetupPrintingID", "int", True, False, String.Empty),
                New ColumnDef("EHFDeliveryMethod", "int", False, False, "0"),
                New ColumnDef("EASubscriptionNo", "int", False, False, "0"),
                New ColumnDef("EHFPath", "nvarchar(255)", False),
                New ColumnDef("EHFEmail", "nvarchar(100)", False),
                New ColumnDef("EHFFtpServer", "nvarchar(100)", False),
                New ColumnDef("EHFFtpUser", "nvarchar(50)", False),
                New ColumnDef("EHFFtpPassword", "nvarchar(50)", False)}
        End Get
    End Property

    Protected Overrides Sub InitMe()
        ' Must match the first entry in Columns and the key used in the SQL below.
        mSqlId = "SetupPrintingID"
    End Sub

    Protected Overrides Sub ClearMe()
        ' None is 0, so a cleared object and a new row with the column default read the same.
        mEHFDeliveryMethod = EHFDeliveryMethodEnum.None
        mEASubscriptionNo = 0
        mEHFPath = String.Empty
        mEHFEmail = String.Empty
        mEHFFtpServer = String.Empty
        mEHFFtpUser = String.Empty
        mEHFFtpPassword = String.Empty
    End Sub

    Protected Overrides Sub DeleteMe()
        ResetSqlConnection()
        Using cmd As New SqlCommand("delete from SetupPrinting where SetupPrintingID=@SetupPrintingID", SqlCon)
            ' Deletes by the current mID only; the fields and mID stay as they are.
            cmd.Parameters.AddWithValue("SetupPrintingID", mID)
            SqlCon.Open()
            Try
                cmd.ExecuteNonQuery()
            Finally
                SqlCon.Close()
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Same two reader modes and the same close rule as SetupClient.FetchMe; here the query text
    ''' comes from Customer.SelectText, given the base select, the filter and the key column.
    ''' </summary>
    Protected Overrides Function FetchMe(ByRef SqlReader As SqlDataReader, ByVal filter As String, ByVal closeReader As Boolean) As Boolean
        If SqlReader Is Nothing Then
            ResetSqlConnection()
            SqlCon.Open()
            Dim cmd As New SqlCommand(Customer.SelectText("select SetupPrintingID, EHFDeliveryMethod, EASubscriptionNo, EHFPath, EHFEmail, EHFFtpServer, EHFFtpUser, EHFFtpPassword from SetupPrinting", filter, "SetupPrintingID"), SqlCon)
            SqlReader = cmd.ExecuteReader(CommandBehavior.CloseConnection)
        End If
        Dim found = SqlReader.Read()
        If found Then
            Dim oldID = mID
            mID = SqlReader.GetInt32(0)
            ' The stored int is cast without a check: 2 gives FTP, and an int with no named member
            ' is kept as it is.
            mEHFDeliveryMethod = CType(IsNull(SqlReader(1), 0), EHFDeliveryMethodEnum)
            mEASubscriptionNo = IsNull(SqlReader(2), 0)
            mEHFPath = IsNull(SqlReader(3), String.Empty)
            mEHFEmail = IsNull(SqlReader(4), String.Empty)
            mEHFFtpServer = IsNull(SqlReader(5), String.Empty)
            mEHFFtpUser = IsNull(SqlReader(6), String.Empty)
            mEHFFtpPassword = IsNull(SqlReader(7), String.Empty)
            SetObjectState(IObjectBase.ObjectStateEnum.Unchanged)
            SetIsChanged(False)
            If oldID <> mID Then OnIdChanged()
            OnPropertyChange(String.Empty)
        End If
        ' The reader is left open only for a found row with closeReader False.
        If closeReader OrElse Not found Then SqlReader.Close()
        Return found
    End Function

    ''' <summary>
    ''' Both statements end with a select of the ID, so ExecuteScalar returns the new identity after
    ''' an insert and the unchanged ID after an update.
    ''' </summary>
    Protected Overrides Sub SaveMe()
        ResetSqlConnection()
        Using cmd As SqlCommand = SqlCon.CreateCommand
            If mID = 0 Then
                cmd.CommandText = "insert into SetupPrinting (EHFDeliveryMethod, EASubscriptionNo, EHFPath, EHFEmail, EHFFtpServer, EHFFtpUser, EHFFtpPassword) values (@EHFDeliveryMethod, @EASubscriptionNo, @EHFPath, @EHFEmail, @EHFFtpServer, @EHFFtpUser, @EHFFtpPassword); select cast(scope_identity() as int)"
            Else
                cmd.CommandText = "update SetupPrinting set EHFDeliveryMethod=@EHFDeliveryMethod, EASubscriptionNo=@EASubscriptionNo, EHFPath=@EHFPath, EHFEmail=@EHFEmail, EHFFtpServer=@EHFFtpServer, EHFFtpUser=@EHFFtpUser, EHFFtpPassword=@EHFFtpPassword where SetupPrintingID=@SetupPrintingID; select @SetupPrintingID"
            End If
            ' Added for both statements; the insert does not use it.
            cmd.Parameters.AddWithValue("SetupPrintingID", mID)
            cmd.Parameters.AddWithValue("EHFDeliveryMethod", CInt(mEHFDeliveryMethod))
            cmd.Parameters.AddWithValue("EASubscriptionNo", mEASubscriptionNo)
            ' The If(..., String.Empty) gives a string even when a field holds Nothing, since
            ' these setters store Nothing as given.
            cmd.Parameters.AddWithValue("EHFPath", If(mEHFPath, String.Empty))
            cmd.Parameters.AddWithValue("EHFEmail", If(mEHFEmail, String.Empty))
            cmd.Parameters.AddWithValue("EHFFtpServer", If(mEHFFtpServer, String.Empty))
            cmd.Parameters.AddWithValue("EHFFtpUser", If(mEHFFtpUser, String.Empty))
            cmd.Parameters.AddWithValue("EHFFtpPassword", If(mEHFFtpPassword, String.Empty))
            SqlCon.Open()
            Try
                Dim oldID = mID
                ' An update returns the same ID, so OnIdChanged is raised only when an insert made
                ' a new row.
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
    ''' <summary>
    ''' The value of EHFDeliveryMethod is saved as this int; 0 is both the cleared value and the
    ''' column default.
    ''' </summary>
    None = 0
    Direct = 1
    FTP = 2
    Email = 3
End Enum
