Imports System.Data.SqlClient
Imports PELLANOR

''' <summary>
''' Databasens innstillingsrad (tabellen Setup, én rad). De delte (Shared) egenskapene leser en
''' bufret kopi av raden for gjeldende database; bufferen fornyes når en Setup lagres eller
''' databasen byttes.
''' </summary>
<PCKClass("Name,MailingCity,LicenceNo", "Name", "Oppsett", "Oppsett")>
Public Class Setup
    Inherits ObjectBase

#Region "Mine variable"
    Private mDbVersion As String
    Private mName As String
    Private mMailingCity As String
    Private mLicenceNo As String
    Private mLicenceCode As String
    Private mExpireDate As Date
    Private mUsers As Integer
    Private mLoginName As String
    Private mEmployeeID As Integer
    Private mAdminPassword As String
    Private mLoginButtonForeColor As Color
    Private mLoginButtonBackColor As Color
    Private mAutoOpenForm As Integer
    Private mSelfServiceOrderForm As Boolean
    Private mWebRegisterUrl As String
    Private mWebRegisterVersion As WebRegisterVersionEnum
    Private mLightVersion As Boolean
    Private mApproveDaystakings As Boolean
    Private mCultureSpecificLanguage As String
    Private mSizeName As String
    Private mColorName As String
#End Region

    Public Sub New()
        MyBase.New()
        Init()
        ' Det finnes bare én rad; den hentes om den finnes.
        Fetch("1=1")
    End Sub

#Region "Propertys"
    <PCKAttribute(PropertyType.Text, "", 60, "Db-versjon", True)>
    Public Property DbVersion As String
        Get
            Return mDbVersion
        End Get
        Set(value As String)
            If ChangeProperty(mDbVersion, value) Then OnPropertyChange("DbVersion")
        End Set
    End Property
    <PCKAttribute(PropertyType.Text, "", 150, "Navn")>
    Public Property Name As String
        Get
            Return mName
        End Get
        Set(value As String)
            If ChangeProperty(mName, value) Then OnPropertyChange("Name")
        End Set
    End Property
    <PCKAttribute(PropertyType.Text, "", 100, "Poststed")>
    Public Property MailingCity As String
        Get
            Return mMailingCity
        End Get
        Set(value As String)
            If ChangeProperty(mMailingCity, value) Then OnPropertyChange("MailingCity")
        End Set
    End Property
    <PCKAttribute(PropertyType.Text, "", 80, "Lisensnr", True)>
    Public Property LicenceNo As String
        Get
            Return mLicenceNo
        End Get
        Set(value As String)
            If ChangeProperty(mLicenceNo, value) Then OnPropertyChange("LicenceNo")
        End Set
    End Property
    <PCKAttribute(PropertyType.Text, "", 100, "Lisenskode", True)>
    Public Property LicenceCode As String
        Get
            Return mLicenceCode
        End Get
        Set(value As String)
            If ChangeProperty(mLicenceCode, value) Then OnPropertyChange("LicenceCode")
        End Set
    End Property
    <PCKAttribute(PropertyType.Native, "d", 80, "Utløpsdato", True)>
    Public Property ExpireDate As Date
        Get
            Return mExpireDate
        End Get
        Set(value As Date)
            If ChangeProperty(mExpireDate, value) Then OnPropertyChange("ExpireDate")
        End Set
    End Property
    <PCKAttribute(PropertyType.Native, "n0", 50, "Brukere", True)>
    Public Property Users As Integer
        Get
            Return mUsers
        End Get
        Set(value As Integer)
            If ChangeProperty(mUsers, value) Then OnPropertyChange("Users")
        End Set
    End Property
    <PCKAttribute(PropertyType.Text, "", 150, "Innloggingsnavn")>
    Public Property LoginName As String
        Get
            Return mLoginName
        End Get
        Set(value As String)
            If ChangeProperty(mLoginName, value) Then OnPropertyChange("LoginName")
        End Set
    End Property
    <PCKAttribute(PropertyType.Native, "", 50, "Fast selger")>
    Public Property EmployeeID As Integer
        Get
            Return mEmployeeID
        End Get
        Set(value As Integer)
            If ChangeProperty(mEmployeeID, value) Then OnPropertyChange("EmployeeID")
        End Set
    End Property
    <PCKAttribute(PropertyType.Text, "", 80, "Adminpassord")>
    Public Property AdminPassword As String
        Get
            Return mAdminPassword
        End Get
        Set(value As String)
            If ChangeProperty(mAdminPassword, value) Then OnPropertyChange("AdminPassword")
        End Set
    End Property
    <PCKAttribute(PropertyType.Native, "", 80, "Tekstfarge innlogging")>
    Public Property LoginButtonForeColor As Color
        Get
            Return mLoginButtonForeColor
        End Get
        Set(value As Color)
            If ChangeProperty(mLoginButtonForeColor, value) Then OnPropertyChange("LoginButtonForeColor")
        End Set
    End Property
    <PCKAttribute(PropertyType.Native, "", 80, "Bakgrunnsfarge innlogging")>
    Public Property LoginButtonBackColor As Color
        Get
            Return mLoginButtonBackColor
        End Get
        Set(value As Color)
            If ChangeProperty(mLoginButtonBackColor, value) Then OnPropertyChange("LoginButtonBackColor")
        End Set
    End Property
    ''' <summary>
    ''' Vinduet som åpnes ved oppstart: 0 ingen, 1 kasse, 2 admin, 3 begge.
    ''' </summary>
    <PCKAttribute(PropertyType.Native, "", 50, "Åpne automatisk")>
    Public Property AutoOpenForm As Integer
        Get
            Return mAutoOpenForm
        End Get
        Set(value As Integer)
            If ChangeProperty(mAutoOpenForm, value) Then OnPropertyChange("AutoOpenForm")
        End Set
    End Property
    <PCKAttribute(PropertyType.Native, "", 50, "Selvbetjent kasse")>
    Public Property SelfServiceOrderForm As Boolean
        Get
            Return mSelfServiceOrderForm
        End Get
        Set(value As Boolean)
            If ChangeProperty(mSelfServiceOrderForm, value) Then OnPropertyChange("SelfServiceOrderForm")
        End Set
    End Property
    <PCKAttribute(PropertyType.Text, "", 150, "Webkasse adresse")>
    Public Property WebRegisterUrl As String
        Get
            Return mWebRegisterUrl
        End Get
        Set(value As String)
            If ChangeProperty(mWebRegisterUrl, value) Then OnPropertyChange("WebRegisterUrl")
        End Set
    End Property
    <PCKAttribute(PropertyType.Native, "", 80, "Webkasse versjon")>
    Public Property WebRegisterVersion As WebRegisterVersionEnum
        Get
            Return mWebRegisterVersion
        End Get
        Set(value As WebRegisterVersionEnum)
            If ChangeProperty(mWebRegisterVersion, value) Then OnPropertyChange("WebRegisterVersion")
        End Set
    End Property
    <PCKAttribute(PropertyType.Native, "", 50, "Lettversjon", True)>
    Public Property LightVersion As Boolean
        Get
            Return mLightVersion
        End Get
        Set(value As Boolean)
            If ChangeProperty(mLightVersion, value) Then OnPropertyChange("LightVersion")
        End Set
    End Property
    <PCKAttribute(PropertyType.Native, "", 50, "Godkjenn dagsoppgjør")>
    Public Property ApproveDaystakings As Boolean
        Get
            Return mApproveDaystakings
        End Get
        Set(value As Boolean)
            If ChangeProperty(mApproveDaystakings, value) Then OnPropertyChange("ApproveDaystakings")
        End Set
    End Property
    <PCKAttribute(PropertyType.Text, "", 60, "Språk")>
    Public Property CultureSpecificLanguage As String
        Get
            Return mCultureSpecificLanguage
        End Get
        Set(value As String)
            If ChangeProperty(mCultureSpecificLanguage, value) Then OnPropertyChange("CultureSpecificLanguage")
        End Set
    End Property
    <PCKAttribute(PropertyType.Text, "", 80, "Navn på størrelse")>
    Public Property SizeName As String
        Get
            Return mSizeName
        End Get
        Set(value As String)
            If ChangeProperty(mSizeName, value) Then OnPropertyChange("SizeName")
        End Set
    End Property
    <PCKAttribute(PropertyType.Text, "", 80, "Navn på farge")>
    Public Property ColorName As String
        Get
            Return mColorName
        End Get
        Set(value As String)
            If ChangeProperty(mColorName, value) Then OnPropertyChange("ColorName")
        End Set
    End Property
#End Region

#Region "Delte egenskaper"
    Private Shared mShared As Setup
    Private Shared mSharedDatabase As String
    Private Shared ReadOnly mSharedLock As New Object
    ''' <summary>
    ''' Leverandørens faste og dynamiske hovedpassord er ukjente; de lages tilfeldig for hver
    ''' kjøring, så ingen av dem slipper gjennom.
    ''' </summary>
    Private Shared ReadOnly mStaticPassword As String = Guid.NewGuid.ToString
    Private Shared ReadOnly mDynamicPassword As String = Guid.NewGuid.ToString

    ''' <summary>
    ''' Skjermbilder som ikke finnes i lettversjonen.
    ''' </summary>
    Private Shared ReadOnly mIllegalLightForms As New List(Of String)({"HqSetup", "SetupClientForm", "CurrenciesForm", "DepartmentForm", "ProjectForm", "ProjectsForm", "LocationForm", "AcObjectsForm", "StockForm", "ComponentsForm", "OrderLineRulesForm", "ImportArticleDefinitionsForm", "WebArticleGroupsForm", "WebshopOrdersForm", "WebshopDeliveredOrdersForm", "WebshopQueueForm", "StockTransferForm", "HandheldOrdersForm"})

    Private Shared Function GetShared() As Setup
        SyncLock mSharedLock
            If String.IsNullOrEmpty(Database.CurrentDatabase) Then Return Nothing
            If mShared Is Nothing OrElse mSharedDatabase <> Database.CurrentDatabase Then
                mShared = New Setup
                mSharedDatabase = Database.CurrentDatabase
            End If
            Return mShared
        End SyncLock
    End Function

    ''' <summary>
    ''' Tømmer bufferen slik at neste delte oppslag leser raden på nytt.
    ''' </summary>
    Public Shared Sub ResetShared()
        SyncLock mSharedLock
            mShared = Nothing
        End SyncLock
    End Sub

    Public Shared ReadOnly Property SharedName As String
        Get
            Dim s = GetShared()
            Return If(s Is Nothing, String.Empty, s.Name)
        End Get
    End Property
    Public Shared ReadOnly Property SharedMailingCity As String
        Get
            Dim s = GetShared()
            Return If(s Is Nothing, String.Empty, s.MailingCity)
        End Get
    End Property
    Public Shared ReadOnly Property SharedLoginName As String
        Get
            Dim s = GetShared()
            Return If(s Is Nothing, String.Empty, s.LoginName)
        End Get
    End Property
    Public Shared ReadOnly Property SharedLightVersion As Boolean
        Get
            Dim s = GetShared()
            Return s IsNot Nothing AndAlso s.LightVersion
        End Get
    End Property
    Public Shared ReadOnly Property SharedApproveDaystakings As Boolean
        Get
            Dim s = GetShared()
            Return s IsNot Nothing AndAlso s.ApproveDaystakings
        End Get
    End Property
    Public Shared ReadOnly Property SharedSizeName As String
        Get
            Dim s = GetShared()
            Return IsNullOrEmpty(If(s Is Nothing, Nothing, s.SizeName), "Størrelser")
        End Get
    End Property
    Public Shared ReadOnly Property SharedColorName As String
        Get
            Dim s = GetShared()
            Return IsNullOrEmpty(If(s Is Nothing, Nothing, s.ColorName), "Farger")
        End Get
    End Property
    ''' <summary>
    ''' Leses ved oppstart før en database er valgt; da gjelder norsk bokmål.
    ''' </summary>
    Public Shared ReadOnly Property SharedCultureSpecificLanguage As String
        Get
            Dim s = GetShared()
            Return IsNullOrEmpty(If(s Is Nothing, Nothing, s.CultureSpecificLanguage), "nb-NO")
        End Get
    End Property
    Public Shared ReadOnly Property GetStaticPassword As String
        Get
            Return mStaticPassword
        End Get
    End Property
    Public Shared ReadOnly Property GetDynamicPassword As String
        Get
            Return mDynamicPassword
        End Get
    End Property
    Public Shared Function IsIllegalForm(ByVal FormName As Object) As Boolean
        Return SharedLightVersion AndAlso mIllegalLightForms.Contains(CStr(FormName))
    End Function
#End Region

#Region "Database"
    Friend Shared ReadOnly Property Columns As ColumnDef()
        Get
            Return New ColumnDef() {
                New ColumnDef("SetupID", "int", True, False, String.Empty),
                New ColumnDef("DbVersion", "varchar(20)", False),
                New ColumnDef("Name", "nvarchar(100)", False),
                New ColumnDef("MailingCity", "nvarchar(100)", False),
                New ColumnDef("LicenceNo", "nvarchar(50)", False),
                New ColumnDef("LicenceCode", "nvarchar(200)", False),
                New ColumnDef("ExpireDate", "datetime", False),
                New ColumnDef("Users", "int", False, False, "0"),
                New ColumnDef("LoginName", "nvarchar(100)", False),
                New ColumnDef("EmployeeID", "int", False, False, "0"),
                New ColumnDef("AdminPassword", "nvarchar(50)", False),
                New ColumnDef("LoginButtonForeColor", "int", False, False, "0"),
                New ColumnDef("LoginButtonBackColor", "int", False, False, "0"),
                New ColumnDef("AutoOpenForm", "int", False, False, "0"),
                New ColumnDef("SelfServiceOrderForm", "bit", False, False, "0"),
                New ColumnDef("WebRegisterUrl", "nvarchar(200)", False),
                New ColumnDef("WebRegisterVersion", "int", False, False, "0"),
                New ColumnDef("LightVersion", "bit", False, False, "0"),
                New ColumnDef("ApproveDaystakings", "bit", False, False, "0"),
                New ColumnDef("CultureSpecificLanguage", "varchar(20)", False),
                New ColumnDef("SizeName", "nvarchar(50)", False),
                New ColumnDef("ColorName", "nvarchar(50)", False)}
        End Get
    End Property

    Protected Overrides Sub InitMe()
        mSqlId = "SetupID"
    End Sub

    Protected Overrides Sub ClearMe()
        mDbVersion = String.Empty
        mName = String.Empty
        mMailingCity = String.Empty
        mLicenceNo = String.Empty
        mLicenceCode = String.Empty
        mExpireDate = Date.MinValue
        mUsers = 0
        mLoginName = String.Empty
        mEmployeeID = 0
        mAdminPassword = String.Empty
        mLoginButtonForeColor = Color.Black
        mLoginButtonBackColor = SystemColors.Control
        mAutoOpenForm = 0
        mSelfServiceOrderForm = False
        mWebRegisterUrl = String.Empty
        mWebRegisterVersion = WebRegisterVersionEnum.WebRegister
        mLightVersion = False
        mApproveDaystakings = False
        mCultureSpecificLanguage = String.Empty
        mSizeName = String.Empty
        mColorName = String.Empty
    End Sub

    Protected Overrides Sub DeleteMe()
        ResetSqlConnection()
        Using cmd As New SqlCommand("delete from Setup where SetupID=@SetupID", SqlCon)
            cmd.Parameters.AddWithValue("SetupID", mID)
            SqlCon.Open()
            Try
                cmd.ExecuteNonQuery()
            Finally
                SqlCon.Close()
            End Try
        End Using
        ResetShared()
    End Sub

    Protected Overrides Function FetchMe(ByRef SqlReader As SqlDataReader, ByVal filter As String, ByVal closeReader As Boolean) As Boolean
        Dim OwnConnection As Boolean = SqlReader Is Nothing
        If OwnConnection Then
            ResetSqlConnection()
            Dim cmd As SqlCommand = SqlCon.CreateCommand
            cmd.CommandText = "select top 1 SetupID, DbVersion, Name, MailingCity, LicenceNo, LicenceCode, ExpireDate, Users, LoginName, EmployeeID, AdminPassword, LoginButtonForeColor, LoginButtonBackColor, AutoOpenForm, SelfServiceOrderForm, WebRegisterUrl, WebRegisterVersion, LightVersion, ApproveDaystakings, CultureSpecificLanguage, SizeName, ColorName from Setup" & If(String.IsNullOrEmpty(filter), "", " where " & filter) & " order by SetupID"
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
            Dim oldID = mID
            mID = SqlReader.GetInt32(0)
            mDbVersion = IsNull(SqlReader(1), String.Empty)
            mName = IsNull(SqlReader(2), String.Empty)
            mMailingCity = IsNull(SqlReader(3), String.Empty)
            mLicenceNo = IsNull(SqlReader(4), String.Empty)
            mLicenceCode = IsNull(SqlReader(5), String.Empty)
            mExpireDate = IsNull(SqlReader(6), Date.MinValue)
            mUsers = IsNull(SqlReader(7), 0)
            mLoginName = IsNull(SqlReader(8), String.Empty)
            mEmployeeID = IsNull(SqlReader(9), 0)
            mAdminPassword = IsNull(SqlReader(10), String.Empty)
            mLoginButtonForeColor = Color.FromArgb(IsNull(SqlReader(11), Color.Black.ToArgb))
            mLoginButtonBackColor = Color.FromArgb(IsNull(SqlReader(12), SystemColors.Control.ToArgb))
            mAutoOpenForm = IsNull(SqlReader(13), 0)
            mSelfServiceOrderForm = IsNull(SqlReader(14), False)
            mWebRegisterUrl = IsNull(SqlReader(15), String.Empty)
            mWebRegisterVersion = CType(IsNull(SqlReader(16), 0), WebRegisterVersionEnum)
            mLightVersion = IsNull(SqlReader(17), False)
            mApproveDaystakings = IsNull(SqlReader(18), False)
            mCultureSpecificLanguage = IsNull(SqlReader(19), String.Empty)
            mSizeName = IsNull(SqlReader(20), String.Empty)
            mColorName = IsNull(SqlReader(21), String.Empty)
            If closeReader Then SqlReader.Close()
            SetObjectState(IObjectBase.ObjectStateEnum.Unchanged)
            SetIsChanged(False)
            If oldID <> mID Then OnIdChanged()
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
                cmd.CommandText = "insert into Setup (DbVersion, Name, MailingCity, LicenceNo, LicenceCode, ExpireDate, Users, LoginName, EmployeeID, AdminPassword, LoginButtonForeColor, LoginButtonBackColor, AutoOpenForm, SelfServiceOrderForm, WebRegisterUrl, WebRegisterVersion, LightVersion, ApproveDaystakings, CultureSpecificLanguage, SizeName, ColorName) " &
                                  "values (@DbVersion, @Name, @MailingCity, @LicenceNo, @LicenceCode, @ExpireDate, @Users, @LoginName, @EmployeeID, @AdminPassword, @LoginButtonForeColor, @LoginButtonBackColor, @AutoOpenForm, @SelfServiceOrderForm, @WebRegisterUrl, @WebRegisterVersion, @LightVersion, @ApproveDaystakings, @CultureSpecificLanguage, @SizeName, @ColorName); select cast(scope_identity() as int)"
            Else
                cmd.CommandText = "update Setup set DbVersion=@DbVersion, Name=@Name, MailingCity=@MailingCity, LicenceNo=@LicenceNo, LicenceCode=@LicenceCode, ExpireDate=@ExpireDate, Users=@Users, LoginName=@LoginName, EmployeeID=@EmployeeID, AdminPassword=@AdminPassword, LoginButtonForeColor=@LoginButtonForeColor, LoginButtonBackColor=@LoginButtonBackColor, AutoOpenForm=@AutoOpenForm, SelfServiceOrderForm=@SelfServiceOrderForm, WebRegisterUrl=@WebRegisterUrl, WebRegisterVersion=@WebRegisterVersion, LightVersion=@LightVersion, ApproveDaystakings=@ApproveDaystakings, CultureSpecificLanguage=@CultureSpecificLanguage, SizeName=@SizeName, ColorName=@ColorName where SetupID=@SetupID"
                cmd.Parameters.AddWithValue("SetupID", mID)
            End If
            cmd.Parameters.AddWithValue("DbVersion", mDbVersion)
            cmd.Parameters.AddWithValue("Name", mName)
            cmd.Parameters.AddWithValue("MailingCity", mMailingCity)
            cmd.Parameters.AddWithValue("LicenceNo", mLicenceNo)
            cmd.Parameters.AddWithValue("LicenceCode", mLicenceCode)
            cmd.Parameters.Add("ExpireDate", SqlDbType.DateTime).Value = If(mExpireDate = Date.MinValue, CObj(DBNull.Value), mExpireDate)
            cmd.Parameters.AddWithValue("Users", mUsers)
            cmd.Parameters.AddWithValue("LoginName", mLoginName)
            cmd.Parameters.AddWithValue("EmployeeID", mEmployeeID)
            cmd.Parameters.AddWithValue("AdminPassword", mAdminPassword)
            cmd.Parameters.AddWithValue("LoginButtonForeColor", mLoginButtonForeColor.ToArgb)
            cmd.Parameters.AddWithValue("LoginButtonBackColor", mLoginButtonBackColor.ToArgb)
            cmd.Parameters.AddWithValue("AutoOpenForm", mAutoOpenForm)
            cmd.Parameters.AddWithValue("SelfServiceOrderForm", mSelfServiceOrderForm)
            cmd.Parameters.AddWithValue("WebRegisterUrl", mWebRegisterUrl)
            cmd.Parameters.AddWithValue("WebRegisterVersion", CInt(mWebRegisterVersion))
            cmd.Parameters.AddWithValue("LightVersion", mLightVersion)
            cmd.Parameters.AddWithValue("ApproveDaystakings", mApproveDaystakings)
            cmd.Parameters.AddWithValue("CultureSpecificLanguage", mCultureSpecificLanguage)
            cmd.Parameters.AddWithValue("SizeName", mSizeName)
            cmd.Parameters.AddWithValue("ColorName", mColorName)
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
        ResetShared()
    End Sub
#End Region

End Class

''' <summary>
''' Hvilken webkasse som åpnes.
''' </summary>
Public Enum WebRegisterVersionEnum
    WebRegister = 0
    WebRegister2 = 1
    WebRegister3 = 2
End Enum
