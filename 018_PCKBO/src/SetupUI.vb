Imports System.Data.SqlClient
Imports PELLANOR

''' <summary>
''' Innstillinger for skjermbildene (tabellen SetupUI, én rad). De delte Get-medlemmene leser en
''' bufret kopi av raden for gjeldende database; bufferen fornyes når raden lagres eller databasen
''' byttes.
''' </summary>
<PCKClass("AdminEmail", "AdminEmail", "Skjermoppsett", "Skjermoppsett")>
Public Class SetupUI
    Inherits ObjectBase

#Region "Mine variable"
    ''' <summary>
    ''' Screen settings from the single SetupUI row. The shared Get members read them through the
    ''' cached instance rather than from a caller's own instance.
    ''' </summary>
    Private mDoNotShowGiftCardSummary As Boolean
    Private mShowColorCode As Boolean
    Private mShowSCMatrix As Boolean
    Private mAlertNotInStock As Boolean
    Private mDisableCountTimesArticleNo As Boolean
    Private mUseLiveCurrencyRateForGoodsReceipt As Boolean
    ''' <summary>
    ''' Customer number range values. Both are 0 when cleared or when the column is null.
    ''' </summary>
    Private mCustomerNoStart As Integer
    Private mCustomerNoEnd As Integer
    ''' <summary>
    ''' Empty when cleared or null in the row. SendAdminEmail sends nothing while it is empty or
    ''' whitespace.
    ''' </summary>
    Private mAdminEmail As String
#End Region

    ''' <summary>
    ''' GetShared also uses this constructor to build the cached instance, so every cache reload
    ''' runs this fetch against the current database.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Init()
        ' Det finnes bare én rad; den hentes om den finnes.
        Fetch("1=1")
    End Sub

#Region "Propertys"
    <PCKAttribute(PropertyType.Native, "", 50, "Ikke vis gavekortoppsummering")>
    Public Property DoNotShowGiftCardSummary As Boolean
        Get
            Return mDoNotShowGiftCardSummary
        End Get
        Set(value As Boolean)
            ' The notification is raised only when ChangeProperty returns True. The same rule
            ' holds for every setter in this class.
            If ChangeProperty(mDoNotShowGiftCardSummary, value) Then OnPropertyChange("DoNotShowGiftCardSummary")
        End Set
    End Property
    <PCKAttribute(PropertyType.Native, "", 50, "Vis fargekode")>
    Public Property ShowColorCode As Boolean
        Get
            Return mShowColorCode
        End Get
        Set(value As Boolean)
            If ChangeProperty(mShowColorCode, value) Then OnPropertyChange("ShowColorCode")
        End Set
    End Property
    <PCKAttribute(PropertyType.Native, "", 50, "Vis størrelse/farge som matrise")>
    Public Property ShowSCMatrix As Boolean
        Get
            Return mShowSCMatrix
        End Get
        Set(value As Boolean)
            If ChangeProperty(mShowSCMatrix, value) Then OnPropertyChange("ShowSCMatrix")
        End Set
    End Property
    <PCKAttribute(PropertyType.Native, "", 50, "Varsle når varen ikke er på lager")>
    Public Property AlertNotInStock As Boolean
        Get
            Return mAlertNotInStock
        End Get
        Set(value As Boolean)
            If ChangeProperty(mAlertNotInStock, value) Then OnPropertyChange("AlertNotInStock")
        End Set
    End Property
    <PCKAttribute(PropertyType.Native, "", 50, "Slå av antall*varenr")>
    Public Property DisableCountTimesArticleNo As Boolean
        Get
            Return mDisableCountTimesArticleNo
        End Get
        Set(value As Boolean)
            If ChangeProperty(mDisableCountTimesArticleNo, value) Then OnPropertyChange("DisableCountTimesArticleNo")
        End Set
    End Property
    <PCKAttribute(PropertyType.Native, "", 50, "Dagens valutakurs ved varemottak")>
    Public Property UseLiveCurrencyRateForGoodsReceipt As Boolean
        Get
            Return mUseLiveCurrencyRateForGoodsReceipt
        End Get
        Set(value As Boolean)
            If ChangeProperty(mUseLiveCurrencyRateForGoodsReceipt, value) Then OnPropertyChange("UseLiveCurrencyRateForGoodsReceipt")
        End Set
    End Property
    <PCKAttribute(PropertyType.Native, "", 80, "Kundenr fra")>
    Public Property CustomerNoStart As Integer
        Get
            Return mCustomerNoStart
        End Get
        Set(value As Integer)
            If ChangeProperty(mCustomerNoStart, value) Then OnPropertyChange("CustomerNoStart")
        End Set
    End Property
    <PCKAttribute(PropertyType.Native, "", 80, "Kundenr til")>
    Public Property CustomerNoEnd As Integer
        Get
            Return mCustomerNoEnd
        End Get
        Set(value As Integer)
            If ChangeProperty(mCustomerNoEnd, value) Then OnPropertyChange("CustomerNoEnd")
        End Set
    End Property
    <PCKAttribute(PropertyType.Text, "", 150, "E-post til systemansvarlig")>
    Public Property AdminEmail As String
        Get
            Return mAdminEmail
        End Get
        Set(value As String)
            ' Unlike the string setters in SetupReminders, this setter stores Nothing as given,
            ' without turning it into String.Empty.
            If ChangeProperty(mAdminEmail, value) Then OnPropertyChange("AdminEmail")
        End Set
    End Property
#End Region

#Region "Delte egenskaper"
    ''' <summary>
    ''' Cached instance and the name of the database it was loaded from. Both are read and written
    ''' only while mSharedLock is held.
    ''' </summary>
    Private Shared mShared As SetupUI
    Private Shared mSharedDatabase As String
    Private Shared ReadOnly mSharedLock As New Object

    ''' <summary>
    ''' Returns Nothing when no database is current. Otherwise it reloads when the cache is empty or
    ''' was loaded for another database. For example, with A cached and CurrentDatabase now B, a new
    ''' instance is read from B and mSharedDatabase becomes B. The load runs inside the lock, so
    ''' concurrent callers wait for one query instead of each running their own.
    ''' </summary>
    Private Shared Function GetShared() As SetupUI
        SyncLock mSharedLock
            If String.IsNullOrEmpty(Database.CurrentDatabase) Then Return Nothing
            If mShared Is Nothing OrElse mSharedDatabase <> Database.CurrentDatabase Then
                mShared = New SetupUI
                mSharedDatabase = Database.CurrentDatabase
            End If
            Return mShared
        End SyncLock
    End Function

    ''' <summary>
    ''' Clears only the instance and leaves mSharedDatabase in place. A Nothing cache forces a
    ''' reload on the next GetShared anyway, so the stale name does no harm.
    ''' </summary>
    Public Shared Sub ResetShared()
        SyncLock mSharedLock
            mShared = Nothing
        End SyncLock
    End Sub

    ''' <summary>
    ''' Each shared getter returns False or 0 when there is no current database. Otherwise it
    ''' returns the cached instance's value, which is the cleared default when no row was found.
    ''' </summary>
    Public Shared Function GetDoNotShowGiftCardSummary() As Boolean
        Dim s = GetShared()
        Return s IsNot Nothing AndAlso s.DoNotShowGiftCardSummary
    End Function
    ''' <summary>
    ''' These read-only shared properties behave like the Get functions, only called without
    ''' parentheses; each read goes through GetShared and may trigger a reload.
    ''' </summary>
    Public Shared ReadOnly Property GetShowColorCode As Boolean
        Get
            Dim s = GetShared()
            Return s IsNot Nothing AndAlso s.ShowColorCode
        End Get
    End Property
    Public Shared ReadOnly Property GetShowSCMatrix As Boolean
        Get
            Dim s = GetShared()
            Return s IsNot Nothing AndAlso s.ShowSCMatrix
        End Get
    End Property
    Public Shared ReadOnly Property GetUseLiveCurrencyRateForGoodsReceipt As Boolean
        Get
            Dim s = GetShared()
            Return s IsNot Nothing AndAlso s.UseLiveCurrencyRateForGoodsReceipt
        End Get
    End Property
    Public Shared Function GetAlertNotInStock() As Boolean
        Dim s = GetShared()
        Return s IsNot Nothing AndAlso s.AlertNotInStock
    End Function
    Public Shared Function GetDisableCountTimesArticleNo() As Boolean
        Dim s = GetShared()
        Return s IsNot Nothing AndAlso s.DisableCountTimesArticleNo
    End Function
    ''' <summary>
    ''' A result of 0 can mean either an unset value or no current database; callers cannot tell the
    ''' two apart.
    ''' </summary>
    Public Shared Function GetCustomerNoStart() As Integer
        Dim s = GetShared()
        Return If(s Is Nothing, 0, s.CustomerNoStart)
    End Function
    Public Shared Function GetCustomerNoEnd() As Integer
        Dim s = GetShared()
        Return If(s Is Nothing, 0, s.CustomerNoEnd)
    End Function

    ''' <summary>
    ''' Sender en melding til systemansvarlig (AdminEmail) fra firmaets avsenderadresse. Uten
    ''' adresse sendes ingenting.
    ''' </summary>
    Public Shared Sub SendAdminEmail(ByVal Subject As String, ByVal Body As String)
        ' GetShared returns Nothing when no database is current, so nothing is sent in that case
        ' either.
        Dim s = GetShared()
        If s Is Nothing OrElse String.IsNullOrWhiteSpace(s.AdminEmail) Then Return
        ' A new Setup is created on each call. Its LicenceNo, DefaultEmail and Name are passed to
        ' SendEmail along with the admin address, subject and body.
        Dim TheSetup As New Setup
        Email.SendEmail(False, TheSetup.LicenceNo, TheSetup.DefaultEmail, TheSetup.Name, s.AdminEmail, String.Empty, String.Empty, Subject, Body)
    End Sub
#End Region

#Region "Programinnstillinger"
    ''' <summary>
    ''' Program settings stored in the same SetupUI row. No shared getters exist for them, so code
    ''' must read them from an instance.
    ''' </summary>
    Private mCashJournalCompact As Boolean
    Private mCashJournalWithDaystakings As Boolean
    Private mCleanCashConString As String
    Private mCleanCashPosId As String
    Private mDisableGtin98 As Boolean
    Private mFlagAsCustomerVoucherIfCustomerMissing As Boolean
    Private mHideBankPaymentButton As Boolean
    Private mInvoiceJournalSpecified As Boolean
    Private mLimitEmployeeToDep As Boolean
    Private mPostAcObject As Boolean
    Private mPostDepartment As Boolean
    Private mPostProject As Boolean
    Private mUseCleanCash As Boolean
    ''' <summary>
    ''' Journal types are enums kept in int columns. FetchMe converts them back with CType and
    ''' SaveMe stores them with CInt; 0 is the cleared value.
    ''' </summary>
    Private mCashJournalType As Reports.JournalType
    Private mInvoiceJournalType As Reports.JournalType
    Private mWebJournalType As Reports.JournalType

    <PCKAttribute(PropertyType.Native, "", 100, "Kassejournal kompakt")>
    Public Property CashJournalCompact As Boolean
        Get
            Return mCashJournalCompact
        End Get
        Set(value As Boolean)
            If ChangeProperty(mCashJournalCompact, value) Then OnPropertyChange("CashJournalCompact")
        End Set
    End Property
    <PCKAttribute(PropertyType.Native, "", 100, "Kassejournal med dagsoppgjør")>
    Public Property CashJournalWithDaystakings As Boolean
        Get
            Return mCashJournalWithDaystakings
        End Get
        Set(value As Boolean)
            If ChangeProperty(mCashJournalWithDaystakings, value) Then OnPropertyChange("CashJournalWithDaystakings")
        End Set
    End Property
    ''' <summary>
    ''' Empty when cleared or null in the row; stored in an nvarchar(200) column.
    ''' </summary>
    <PCKAttribute(PropertyType.Native, "", 50, "CleanCash tilkobling")>
    Public Property CleanCashConString As String
        Get
            Return mCleanCashConString
        End Get
        Set(value As String)
            If ChangeProperty(mCleanCashConString, value) Then OnPropertyChange("CleanCashConString")
        End Set
    End Property
    <PCKAttribute(PropertyType.Native, "", 50, "CleanCash kasse-ID")>
    Public Property CleanCashPosId As String
        Get
            Return mCleanCashPosId
        End Get
        Set(value As String)
            If ChangeProperty(mCleanCashPosId, value) Then OnPropertyChange("CleanCashPosId")
        End Set
    End Property
    <PCKAttribute(PropertyType.Native, "", 100, "Slå av GTIN 98")>
    Public Property DisableGtin98 As Boolean
        Get
            Return mDisableGtin98
        End Get
        Set(value As Boolean)
            If ChangeProperty(mDisableGtin98, value) Then OnPropertyChange("DisableGtin98")
        End Set
    End Property
    <PCKAttribute(PropertyType.Native, "", 100, "Kundebilag uten kunde")>
    Public Property FlagAsCustomerVoucherIfCustomerMissing As Boolean
        Get
            Return mFlagAsCustomerVoucherIfCustomerMissing
        End Get
        Set(value As Boolean)
            If ChangeProperty(mFlagAsCustomerVoucherIfCustomerMissing, value) Then OnPropertyChange("FlagAsCustomerVoucherIfCustomerMissing")
        End Set
    End Property
    <PCKAttribute(PropertyType.Native, "", 100, "Skjul bankbetalingsknapp")>
    Public Property HideBankPaymentButton As Boolean
        Get
            Return mHideBankPaymentButton
        End Get
        Set(value As Boolean)
            If ChangeProperty(mHideBankPaymentButton, value) Then OnPropertyChange("HideBankPaymentButton")
        End Set
    End Property
    <PCKAttribute(PropertyType.Native, "", 100, "Fakturajournal spesifisert")>
    Public Property InvoiceJournalSpecified As Boolean
        Get
            Return mInvoiceJournalSpecified
        End Get
        Set(value As Boolean)
            If ChangeProperty(mInvoiceJournalSpecified, value) Then OnPropertyChange("InvoiceJournalSpecified")
        End Set
    End Property
    <PCKAttribute(PropertyType.Native, "", 100, "Begrens ansatt til avdeling")>
    Public Property LimitEmployeeToDep As Boolean
        Get
            Return mLimitEmployeeToDep
        End Get
        Set(value As Boolean)
            If ChangeProperty(mLimitEmployeeToDep, value) Then OnPropertyChange("LimitEmployeeToDep")
        End Set
    End Property
    <PCKAttribute(PropertyType.Native, "", 100, "Poster objekt")>
    Public Property PostAcObject As Boolean
        Get
            Return mPostAcObject
        End Get
        Set(value As Boolean)
            If ChangeProperty(mPostAcObject, value) Then OnPropertyChange("PostAcObject")
        End Set
    End Property
    <PCKAttribute(PropertyType.Native, "", 100, "Poster avdeling")>
    Public Property PostDepartment As Boolean
        Get
            Return mPostDepartment
        End Get
        Set(value As Boolean)
            If ChangeProperty(mPostDepartment, value) Then OnPropertyChange("PostDepartment")
        End Set
    End Property
    <PCKAttribute(PropertyType.Native, "", 100, "Poster prosjekt")>
    Public Property PostProject As Boolean
        Get
            Return mPostProject
        End Get
        Set(value As Boolean)
            If ChangeProperty(mPostProject, value) Then OnPropertyChange("PostProject")
        End Set
    End Property
    <PCKAttribute(PropertyType.Native, "", 100, "Bruk CleanCash")>
    Public Property UseCleanCash As Boolean
        Get
            Return mUseCleanCash
        End Get
        Set(value As Boolean)
            If ChangeProperty(mUseCleanCash, value) Then OnPropertyChange("UseCleanCash")
        End Set
    End Property
    <PCKAttribute(PropertyType.Native, "", 100, "Kassejournal")>
    Public Property CashJournalType As Reports.JournalType
        Get
            Return mCashJournalType
        End Get
        Set(value As Reports.JournalType)
            If ChangeProperty(mCashJournalType, value) Then OnPropertyChange("CashJournalType")
        End Set
    End Property
    <PCKAttribute(PropertyType.Native, "", 100, "Fakturajournal")>
    Public Property InvoiceJournalType As Reports.JournalType
        Get
            Return mInvoiceJournalType
        End Get
        Set(value As Reports.JournalType)
            If ChangeProperty(mInvoiceJournalType, value) Then OnPropertyChange("InvoiceJournalType")
        End Set
    End Property
    <PCKAttribute(PropertyType.Native, "", 100, "Webjournal")>
    Public Property WebJournalType As Reports.JournalType
        Get
            Return mWebJournalType
        End Get
        Set(value As Reports.JournalType)
            If ChangeProperty(mWebJournalType, value) Then OnPropertyChange("WebJournalType")
        End Set
    End Property
#End Region

#Region "Database"
    ''' <summary>
    ''' 26 columns in the order FetchMe reads them: ordinal n in the select is entry n here. Names
    ''' and types must stay in step with FetchMe and SaveMe.
    ''' </summary>
    Friend Shared ReadOnly Property Columns As ColumnDef()
        Get
            Return New ColumnDef() {
                New ColumnDef("SetupUIID", "int", True, False, String.Empty),
                New ColumnDef("DoNotShowGiftCardSummary", "bit", False, False, "0"),
                New ColumnDef("ShowColorCode", "bit", False, False, "0"),
                New ColumnDef("ShowSCMatrix", "bit", False, False, "0"),
                New ColumnDef("AlertNotInStock", "bit", False, False, "0"),
                New ColumnDef("DisableCountTimesArticleNo", "bit", False, False, "0"),
                New ColumnDef("UseLiveCurrencyRateForGoodsReceipt", "bit", False, False, "0"),
                New ColumnDef("CustomerNoStart", "int", False, False, "0"),
                New ColumnDef("CustomerNoEnd", "int", False, False, "0"),
                New ColumnDef("AdminEmail", "nvarchar(100)", False),
                New ColumnDef("CashJournalCompact", "bit", False, False, "0"),
                New ColumnDef("CashJournalWithDaystakings", "bit", False, False, "0"),
                New ColumnDef("CleanCashConString", "nvarchar(200)", False),
                New ColumnDef("CleanCashPosId", "nvarchar(200)", False),
                New ColumnDef("DisableGtin98", "bit", False, False, "0"),
                New ColumnDef("FlagAsCustomerVoucherIfCustomerMissing", "bit", False, False, "0"),
                New ColumnDef("HideBankPaymentButton", "bit", False, False, "0"),
                New ColumnDef("InvoiceJournalSpecified", "bit", False, False, "0"),
                New ColumnDef("LimitEmployeeToDep", "bit", False, False, "0"),
                New ColumnDef("PostAcObject", "bit", False, False, "0"),
                New ColumnDef("PostDepartment", "bit", False, False, "0"),
                New ColumnDef("PostProject", "bit", False, False, "0"),
                New ColumnDef("UseCleanCash", "bit", False, False, "0"),
                New ColumnDef("CashJournalType", "int", False, False, "0"),
                New ColumnDef("InvoiceJournalType", "int", False, False, "0"),
                New ColumnDef("WebJournalType", "int", False, False, "0")}
        End Get
    End Property

    Protected Overrides Sub InitMe()
        ' Key column name, matching the SetupUIID used in the where clauses of DeleteMe, FetchMe
        ' and SaveMe.
        mSqlId = "SetupUIID"
    End Sub

    ''' <summary>
    ''' Resets every field, including the program settings, to the values FetchMe uses for null
    ''' columns, so a cleared object and a row of nulls look the same.
    ''' </summary>
    Protected Overrides Sub ClearMe()
        mDoNotShowGiftCardSummary = False
        mShowColorCode = False
        mShowSCMatrix = False
        mAlertNotInStock = False
        mDisableCountTimesArticleNo = False
        mUseLiveCurrencyRateForGoodsReceipt = False
        mCustomerNoStart = 0
        mCustomerNoEnd = 0
        mAdminEmail = String.Empty
        mCashJournalCompact = False
        mCashJournalWithDaystakings = False
        mCleanCashConString = String.Empty
        mCleanCashPosId = String.Empty
        mDisableGtin98 = False
        mFlagAsCustomerVoucherIfCustomerMissing = False
        mHideBankPaymentButton = False
        mInvoiceJournalSpecified = False
        mLimitEmployeeToDep = False
        mPostAcObject = False
        mPostDepartment = False
        mPostProject = False
        mUseCleanCash = False
        mCashJournalType = 0
        mInvoiceJournalType = 0
        mWebJournalType = 0
    End Sub

    Protected Overrides Sub DeleteMe()
        ' The connection is closed in Finally. ResetShared runs only after a successful delete,
        ' because an exception skips it.
        ResetSqlConnection()
        Using cmd As New SqlCommand("delete from SetupUI where SetupUIID=@SetupUIID", SqlCon)
            cmd.Parameters.AddWithValue("SetupUIID", mID)
            SqlCon.Open()
            Try
                cmd.ExecuteNonQuery()
            Finally
                SqlCon.Close()
            End Try
        End Using
        ' Drops the cache so the shared getters stop returning the deleted row's values; the next
        ' call reloads, and finds no row.
        ResetShared()
    End Sub

    Protected Overrides Function FetchMe(ByRef SqlReader As SqlDataReader, ByVal filter As String, ByVal closeReader As Boolean) As Boolean
        ' Builds its own select with top 1, adding a where clause only when filter is not empty.
        ' Ordering by SetupUIID makes the lowest id the chosen row. Because of top 1, a reader
        ' opened here never holds a second row for a later call.
        If SqlReader Is Nothing Then
            ResetSqlConnection()
            Dim cmd As SqlCommand = SqlCon.CreateCommand
            cmd.CommandText = "select top 1 SetupUIID, DoNotShowGiftCardSummary, ShowColorCode, ShowSCMatrix, AlertNotInStock, DisableCountTimesArticleNo, UseLiveCurrencyRateForGoodsReceipt, CustomerNoStart, CustomerNoEnd, AdminEmail, " &
                              "CashJournalCompact, CashJournalWithDaystakings, CleanCashConString, CleanCashPosId, DisableGtin98, FlagAsCustomerVoucherIfCustomerMissing, HideBankPaymentButton, InvoiceJournalSpecified, LimitEmployeeToDep, PostAcObject, PostDepartment, PostProject, UseCleanCash, CashJournalType, InvoiceJournalType, WebJournalType from SetupUI" & If(String.IsNullOrEmpty(filter), "", " where " & filter) & " order by SetupUIID"
            ' Any other SqlException propagates. On error 208 no reader owns the connection yet,
            ' so it is closed by hand. The object ends up cleared, and a cached instance keeps
            ' those defaults until the next reset.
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
        ' Ordinals 0 to 25 follow the select list. Null values fall back to False, 0 or
        ' String.Empty.
        If SqlReader.Read Then
            Dim oldID = mID
            mID = SqlReader.GetInt32(0)
            mDoNotShowGiftCardSummary = IsNull(SqlReader(1), False)
            mShowColorCode = IsNull(SqlReader(2), False)
            mShowSCMatrix = IsNull(SqlReader(3), False)
            mAlertNotInStock = IsNull(SqlReader(4), False)
            mDisableCountTimesArticleNo = IsNull(SqlReader(5), False)
            mUseLiveCurrencyRateForGoodsReceipt = IsNull(SqlReader(6), False)
            mCustomerNoStart = IsNull(SqlReader(7), 0)
            mCustomerNoEnd = IsNull(SqlReader(8), 0)
            mAdminEmail = IsNull(SqlReader(9), String.Empty)
            mCashJournalCompact = IsNull(SqlReader(10), False)
            mCashJournalWithDaystakings = IsNull(SqlReader(11), False)
            mCleanCashConString = IsNull(SqlReader(12), String.Empty)
            mCleanCashPosId = IsNull(SqlReader(13), String.Empty)
            mDisableGtin98 = IsNull(SqlReader(14), False)
            mFlagAsCustomerVoucherIfCustomerMissing = IsNull(SqlReader(15), False)
            mHideBankPaymentButton = IsNull(SqlReader(16), False)
            mInvoiceJournalSpecified = IsNull(SqlReader(17), False)
            mLimitEmployeeToDep = IsNull(SqlReader(18), False)
            mPostAcObject = IsNull(SqlReader(19), False)
            mPostDepartment = IsNull(SqlReader(20), False)
            mPostProject = IsNull(SqlReader(21), False)
            mUseCleanCash = IsNull(SqlReader(22), False)
            ' CType takes whatever int is stored, including values that match no named JournalType
            ' member.
            mCashJournalType = CType(IsNull(SqlReader(23), 0), Reports.JournalType)
            mInvoiceJournalType = CType(IsNull(SqlReader(24), 0), Reports.JournalType)
            mWebJournalType = CType(IsNull(SqlReader(25), 0), Reports.JournalType)
            ' The reader is closed here only when the caller asked for it. With closeReader False,
            ' it stays open for the caller.
            If closeReader Then SqlReader.Close()
            SetObjectState(IObjectBase.ObjectStateEnum.Unchanged)
            SetIsChanged(False)
            ' OnIdChanged fires only when a different row's id was loaded. For example, it fires
            ' going from 0 to 1, but not when the same row is re-read.
            If oldID <> mID Then OnIdChanged()
            OnPropertyChange(String.Empty)
            Return True
        Else
            ' A miss closes the reader whatever closeReader says, and clears the fields.
            ' SetupReminders.FetchMe leaves its fields unchanged on a miss instead.
            SqlReader.Close()
            Clear()
            Return False
        End If
    End Function

    Protected Overrides Sub SaveMe()
        ResetSqlConnection()
        Using cmd As SqlCommand = SqlCon.CreateCommand
            ' mID 0 means the row is inserted and scope_identity is returned. Otherwise the row is
            ' updated by SetupUIID, and only that branch adds the SetupUIID parameter.
            If mID = 0 Then
                cmd.CommandText = "insert into SetupUI (DoNotShowGiftCardSummary, ShowColorCode, ShowSCMatrix, AlertNotInStock, DisableCountTimesArticleNo, UseLiveCurrencyRateForGoodsReceipt, CustomerNoStart, CustomerNoEnd, AdminEmail, " &
                                  "CashJournalCompact, CashJournalWithDaystakings, CleanCashConString, CleanCashPosId, DisableGtin98, FlagAsCustomerVoucherIfCustomerMissing, HideBankPaymentButton, InvoiceJournalSpecified, LimitEmployeeToDep, PostAcObject, PostDepartment, PostProject, UseCleanCash, CashJournalType, InvoiceJournalType, WebJournalType) " &
                                  "values (@DoNotShowGiftCardSummary, @ShowColorCode, @ShowSCMatrix, @AlertNotInStock, @DisableCountTimesArticleNo, @UseLiveCurrencyRateForGoodsReceipt, @CustomerNoStart, @CustomerNoEnd, @AdminEmail, " &
                                  "@CashJournalCompact, @CashJournalWithDaystakings, @CleanCashConString, @CleanCashPosId, @DisableGtin98, @FlagAsCustomerVoucherIfCustomerMissing, @HideBankPaymentButton, @InvoiceJournalSpecified, @LimitEmployeeToDep, @PostAcObject, @PostDepartment, @PostProject, @UseCleanCash, @CashJournalType, @InvoiceJournalType, @WebJournalType); select cast(scope_identity() as int)"
            Else
                cmd.CommandText = "update SetupUI set DoNotShowGiftCardSummary=@DoNotShowGiftCardSummary, ShowColorCode=@ShowColorCode, ShowSCMatrix=@ShowSCMatrix, AlertNotInStock=@AlertNotInStock, DisableCountTimesArticleNo=@DisableCountTimesArticleNo, " &
                                  "UseLiveCurrencyRateForGoodsReceipt=@UseLiveCurrencyRateForGoodsReceipt, CustomerNoStart=@CustomerNoStart, CustomerNoEnd=@CustomerNoEnd, AdminEmail=@AdminEmail, " &
                                  "CashJournalCompact=@CashJournalCompact, CashJournalWithDaystakings=@CashJournalWithDaystakings, CleanCashConString=@CleanCashConString, CleanCashPosId=@CleanCashPosId, DisableGtin98=@DisableGtin98, FlagAsCustomerVoucherIfCustomerMissing=@FlagAsCustomerVoucherIfCustomerMissing, HideBankPaymentButton=@HideBankPaymentButton, InvoiceJournalSpecified=@InvoiceJournalSpecified, LimitEmployeeToDep=@LimitEmployeeToDep, PostAcObject=@PostAcObject, PostDepartment=@PostDepartment, PostProject=@PostProject, UseCleanCash=@UseCleanCash, CashJournalType=@CashJournalType, InvoiceJournalType=@InvoiceJournalType, WebJournalType=@WebJournalType where SetupUIID=@SetupUIID"
                cmd.Parameters.AddWithValue("SetupUIID", mID)
            End If
            ' Parameter names match the @ names in both statements, so adding a setting means
            ' adding it to the insert, the update, this list, FetchMe, ClearMe and Columns.
            cmd.Parameters.AddWithValue("DoNotShowGiftCardSummary", mDoNotShowGiftCardSummary)
            cmd.Parameters.AddWithValue("ShowColorCode", mShowColorCode)
            cmd.Parameters.AddWithValue("ShowSCMatrix", mShowSCMatrix)
            cmd.Parameters.AddWithValue("AlertNotInStock", mAlertNotInStock)
            cmd.Parameters.AddWithValue("DisableCountTimesArticleNo", mDisableCountTimesArticleNo)
            cmd.Parameters.AddWithValue("UseLiveCurrencyRateForGoodsReceipt", mUseLiveCurrencyRateForGoodsReceipt)
            cmd.Parameters.AddWithValue("CustomerNoStart", mCustomerNoStart)
            cmd.Parameters.AddWithValue("CustomerNoEnd", mCustomerNoEnd)
            cmd.Parameters.AddWithValue("AdminEmail", mAdminEmail)
            cmd.Parameters.AddWithValue("CashJournalCompact", mCashJournalCompact)
            cmd.Parameters.AddWithValue("CashJournalWithDaystakings", mCashJournalWithDaystakings)
            cmd.Parameters.AddWithValue("CleanCashConString", mCleanCashConString)
            cmd.Parameters.AddWithValue("CleanCashPosId", mCleanCashPosId)
            cmd.Parameters.AddWithValue("DisableGtin98", mDisableGtin98)
            cmd.Parameters.AddWithValue("FlagAsCustomerVoucherIfCustomerMissing", mFlagAsCustomerVoucherIfCustomerMissing)
            cmd.Parameters.AddWithValue("HideBankPaymentButton", mHideBankPaymentButton)
            cmd.Parameters.AddWithValue("InvoiceJournalSpecified", mInvoiceJournalSpecified)
            cmd.Parameters.AddWithValue("LimitEmployeeToDep", mLimitEmployeeToDep)
            cmd.Parameters.AddWithValue("PostAcObject", mPostAcObject)
            cmd.Parameters.AddWithValue("PostDepartment", mPostDepartment)
            cmd.Parameters.AddWithValue("PostProject", mPostProject)
            cmd.Parameters.AddWithValue("UseCleanCash", mUseCleanCash)
            ' Enums are passed as int to match the int columns that FetchMe casts back.
            cmd.Parameters.AddWithValue("CashJournalType", CInt(mCashJournalType))
            cmd.Parameters.AddWithValue("InvoiceJournalType", CInt(mInvoiceJournalType))
            cmd.Parameters.AddWithValue("WebJournalType", CInt(mWebJournalType))
            SqlCon.Open()
            Try
                ' ExecuteScalar is used only for the insert, where the new identity becomes mID
                ' and OnIdChanged always fires. An update leaves mID unchanged.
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
        ' Resets the cache so the next shared getter re-reads the saved row. The cached instance
        ' is a separate object, so edits made on this instance reach the shared getters only
        ' through this reload. The reset is skipped if saving throws.
        ResetShared()
    End Sub
#End Region

End Class
