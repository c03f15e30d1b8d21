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
    ''' <summary>
    ''' Backing field for the DbVersion column, varchar(20). ClearMe sets it to String.Empty and
    ''' FetchMe uses String.Empty when the column is NULL. After either call it is a real string,
    ''' which the AddWithValue call for it in SaveMe needs.
    ''' </summary>
    Private mDbVersion As String
    ''' <summary>
    ''' Name is listed in the PCKClass attribute on the class and is read through SharedName. Its
    ''' column is nvarchar(100), so the database holds at most 100 characters, whatever the
    ''' attribute's width argument says.
    ''' </summary>
    Private mName As String
    Private mMailingCity As String
    ''' <summary>
    ''' LicenceNo and LicenceCode are plain text columns, nvarchar(50) and nvarchar(200). Nothing in
    ''' this class checks one against the other; they are only loaded, held and saved.
    ''' </summary>
    Private mLicenceNo As String
    Private mLicenceCode As String
    ''' <summary>
    ''' Date.MinValue means "no expiry date" everywhere in this class. ClearMe sets it, FetchMe
    ''' substitutes it for a NULL column, and SaveMe writes it back as NULL. That conversion is
    ''' needed because the SQL Server datetime type cannot hold year 1; its range starts in 1753.
    ''' </summary>
    Private mExpireDate As Date
    ''' <summary>
    ''' Whole number with column default 0. The attribute formats it with "n0", so it is shown
    ''' without decimals.
    ''' </summary>
    Private mUsers As Integer
    Private mLoginName As String
    Private mEmployeeID As Integer
    ''' <summary>
    ''' Administrator password column, nvarchar(50). It is stored and loaded as plain text by SaveMe
    ''' and FetchMe, like every other string field here.
    ''' </summary>
    Private mAdminPassword As String
    ''' <summary>
    ''' Held as a Color but stored as the int from ToArgb. For example, Color.Black is ARGB
    ''' 0xFF000000, which as a signed Int32 is -16777216. FetchMe turns that number back into a
    ''' Color with Color.FromArgb.
    ''' </summary>
    Private mLoginButtonForeColor As Color
    ''' <summary>
    ''' Defaults to SystemColors.Control, but only its ARGB number at save time is written. After a
    ''' round trip through the row, the value is a plain ARGB color and no longer follows later
    ''' changes to the Windows control color.
    ''' </summary>
    Private mLoginButtonBackColor As Color
    Private mAutoOpenForm As Integer
    Private mSelfServiceOrderForm As Boolean
    Private mWebRegisterUrl As String
    ''' <summary>
    ''' Stored as the enum's Int32 value. FetchMe casts the number back with CType, which accepts
    ''' any integer, so a number with no matching member stays as an undefined enum value.
    ''' </summary>
    Private mWebRegisterVersion As WebRegisterVersionEnum
    ''' <summary>
    ''' Drives SharedLightVersion and, through it, IsIllegalForm. Only the cached shared instance is
    ''' consulted there, not whichever Setup object was edited.
    ''' </summary>
    Private mLightVersion As Boolean
    Private mApproveDaystakings As Boolean
    ''' <summary>
    ''' Culture name such as "nb-NO", stored as varchar(20). SharedCultureSpecificLanguage supplies
    ''' "nb-NO" when this is empty or no row is cached.
    ''' </summary>
    Private mCultureSpecificLanguage As String
    Private mSizeName As String
    Private mColorName As String
    Private mName2 As String
    Private mMailingAddress As String
    Private mMailingZip As String
    Private mTelephone As String
    Private mTelefax As String
    Private mCompanyNo As String
    Private mCompanyEmail As String
    Private mCompanyWeb As String
    Private mBankAccount As String
    ''' <summary>
    ''' Image decoded from the Logo column by BytesToImage on every fetch and replaced outright by
    ''' the next fetch. ImageToBytes re-encodes it as PNG on every save. Nothing means the column is
    ''' NULL.
    ''' </summary>
    Private mLogo As Image
    ''' <summary>
    ''' The misspelling also appears in the property, the Columns entry, the select list, both SQL
    ''' statements and the parameter name. A rename must change all of them together, or the column
    ''' name and the reader ordinal will no longer match.
    ''' </summary>
    Private mDitributorName As String
    Private mDistributorPhone As String
    Private mPrinter As String
    Private mCashPrinter As String
    Private mLabelPrinter As String
    Private mInvoicePrinter As String
    Private mPickingListPrinter As String
    Private mExtraPrinter1 As String
    Private mExtraPrinter2 As String
    Private mExtraPrinter3 As String
    Private mExtraPrinter4 As String
    Private mExtraPrinter5 As String
    Private mExtraPrinter6 As String
    ''' <summary>
    ''' CashCustomer and UserCashCustomer are two separate int columns, both defaulting to 0. The
    ''' attribute labels tell the general cash customer from the one for this register; no code in
    ''' this class chooses between them.
    ''' </summary>
    Private mCashCustomer As Integer
    Private mUserCashCustomer As Integer
    Private mLocationID As Integer
    Private mShippingMethodId As Integer
    Private mOrderTemplateID As Integer
    Private mDeliveredOrderTemplateId As Integer
    Private mArticleLabelLayoutID As Integer
    ''' <summary>
    ''' Lazily created LabelLayout for mArticleLabelLayoutID. The ArticleLabelLayout getter fills
    ''' it. The ArticleLabelLayoutID setter and FetchMe reset it to Nothing, so the next read builds
    ''' an object for the current ID.
    ''' </summary>
    Private mArticleLabelLayout As LabelLayout
    Private mGiftCardArticleID As Integer
    Private mCentralizedGiftCardId As Integer
    Private mPrePaymentArticleID As Integer
    ''' <summary>
    ''' The column is decimal(18,4), so four decimals survive in the database even though the
    ''' property's attribute uses the format string "n2".
    ''' </summary>
    Private mGiftCardThreshold As Decimal
    ''' <summary>
    ''' Misspelled the same way in the column, select list, insert, update and parameter. All of
    ''' them must change together if it is renamed.
    ''' </summary>
    Private mFavoutitesGroup As Integer
    Private mField1OrderForm As String
    Private mReducedVatName As String
    Private mAlternativePriceName As String
    Private mCustomerScreenNo As Integer
    Private mCustomerScreenImageCatalog As String
    Private mCustomerScreenInterval As Integer
    Private mInactivityTimer As Integer
    Private mDashboardCode As String
    ''' <summary>
    ''' Kept exactly as typed. Nothing in this class parses, checks or converts the text.
    ''' </summary>
    Private mOpenCashDrawerHexString As String
    Private mOrderClearPassword As String
    ''' <summary>
    ''' These three enum fields are stored in int columns defaulting to 0. ClearMe uses CType(0, …)
    ''' for each, so the member with value 0 is the cleared state.
    ''' </summary>
    Private mOrderTotalLayout As OrderTotalLayout
    Private mDataGridViewEnterKeyCashOrder As DataGridViewEnterKeyCashOrder
    Private mCurrencyInUse As CurrencyInUse
    Private mAskRecalc As Boolean
    Private mAskReference As Boolean
    Private mAutoCompleteSale As Boolean
    Private mCanEditOrderInfo As Boolean
    Private mDefaultAlternativeTax As Boolean
    Private mDoNotMergeOrderLines As Boolean
    Private mDoNotShowEmployeeButtons As Boolean
    Private mHideFavourites As Boolean
    Private mNewSaveGetButton As Boolean
    Private mNoEplToCount As Boolean
    Private mNoOrderdocumentsCashOrder As Boolean
    Private mPickingListWhenParked As Boolean
    Private mRememberCashEmployee As Boolean
    Private mRequireFullPayment As Boolean
    Private mShowAlternativePrice As Boolean
    Private mShowAlternativesButton As Boolean
    Private mShowCashOrdersOfTodayButton As Boolean
    Private mShowExVat As Boolean
    Private mShowGiftAmount As Boolean
    Private mShowPickingListComment As Boolean
    Private mShowReducedVatButton As Boolean
    Private mShowReturnAmount As Boolean
    Private mPCKService As Boolean
    Private mITUInUse As Boolean
    ''' <summary>
    ''' Saved with CInt and read back with CType from an int column defaulting to 0, like every
    ''' other enum field in this class.
    ''' </summary>
    Private mItuDriver As ITUForm.ItuDriverEnun
    Private mCashMachineType As CashMachine.CashMachineTypeEnum
    Private mCashMachineConString As String
    ''' <summary>
    ''' The weight fields that follow configure a serial link. Their defaults (9600 baud, 8 data
    ''' bits, stop-bits value 1, factor 1, everything else 0 or empty) are written in three places
    ''' that must agree: ClearMe, the FetchMe fallbacks and the Columns defaults.
    ''' </summary>
    Private mWeightInUse As Boolean
    Private mWeightPort As String
    Private mWeightBaudRate As Integer
    ''' <summary>
    ''' Parity value 0 is IO.Ports.Parity.None, which is what both ClearMe and the FetchMe fallback
    ''' produce.
    ''' </summary>
    Private mWeightParity As IO.Ports.Parity
    Private mWeightBits As Integer
    ''' <summary>
    ''' Value 1 is StopBits.One. Value 0 would be StopBits.None, which System.IO.Ports.SerialPort
    ''' rejects when assigned, so the cleared state of this field is a usable setting.
    ''' </summary>
    Private mWeightStopBits As IO.Ports.StopBits
    Private mWeightHandShake As IO.Ports.Handshake
    ''' <summary>
    ''' Stored as decimal(18,4) with default 0. Like WeightFactor, it is a Decimal rather than an
    ''' Integer.
    ''' </summary>
    Private mWeightMinValue As Decimal
    Private mWeightStartPos As Integer
    Private mWeightLength As Integer
    Private mWeightDecimalSeparator As String
    Private mWeightCommand As String
    ''' <summary>
    ''' Cleared and NULL value is 1, not 0 (column default "1", ClearMe 1D, FetchMe fallback 1D).
    ''' Every other numeric weight field defaults to 0.
    ''' </summary>
    Private mWeightFactor As Decimal
    Private mWeightSendSuffix As String
    Private mWeightReceiveTerminator As String
    Private mWeightReadTimeout As Integer
    Private mWeightReadRetries As Integer
    ''' <summary>
    ''' The display fields configure a second serial device. Its defaults are 9600 baud and width
    ''' 20, repeated in ClearMe, FetchMe and Columns.
    ''' </summary>
    Private mDisplayInUse As Boolean
    Private mDisplayComPort As String
    Private mDisplayBaudRate As Integer
    Private mDisplayWidth As Integer
    Private mDisplayInitHexString As String
    Private mDisplayHomeHexString As String
    ''' <summary>
    ''' The spelling "Handskake" is shared by the property, column, parameter and both SQL
    ''' statements.
    ''' </summary>
    Private mDisplayHandskake As IO.Ports.Handshake
    Private mDisplayWelcomeLine1 As String
    Private mDisplayWelcomeLine2 As String
    ''' <summary>
    ''' Chooses the accounting target. Value 0, None, is the cleared and NULL state.
    ''' </summary>
    Private mAccountingJournalType As AccountingJournalTypeEnum
    Private mAccountingJournalUsername As String
    ''' <summary>
    ''' Stored as plain text in an nvarchar(100) column, like the other passwords in this class.
    ''' </summary>
    Private mAccountingJournalPassword As String
    Private mAccountantEmail As String
    Private mVoucherTypeGeneral As Integer
    Private mVoucherTypeInvoice As Integer
    Private mVoucherTypeCreditNote As Integer
    ''' <summary>
    ''' The four Next…No counters start at 1 (column default "1", ClearMe 1, FetchMe fallback 1).
    ''' Only NextCashSpecificationNo has a method here that advances it in the database.
    ''' </summary>
    Private mNextInvoiceNo As Integer
    Private mNextCashSpecificationNo As Integer
    Private mNextCashJournalNo As Integer
    Private mNextInvoiceJournalNo As Integer
    Private mCashAccount As Integer
    Private mCashWithDrawalAccount As Integer
    Private mRoundingAccount As Integer
    Private mReturnAccount As Integer
    Private mGiftAccount As Integer
    Private mDaysTakingDifferenceAccount As Integer
    Private mStandardAccountingBankAccount As Integer
    Private mCashMachineAccount As Integer
    Private mSentToBookingAccount As Integer
    Private mInvoiceFeeAccount As Integer
    Private mInvoiceFeeFreeAccount As Integer
    Private mInvoiceFeeVatID As Integer
    ''' <summary>
    ''' The double m is needed because the public property itself is named mCash_Account. That is
    ''' also the name of the column and of the SQL parameter.
    ''' </summary>
    Private mmCash_Account As Integer
    Private mExtraAccount As Integer
    Private mBankInterimAccount As Integer
    Private mBackupPath As String
    Private mDefaultEmail As String
    Private mSMSPassword As String
    Private mDepartmentID As Integer
    ''' <summary>
    ''' Lazily created Department for mDepartmentID. Like the label layout cache, FetchMe drops it
    ''' so a fresh object is built for a newly loaded ID.
    ''' </summary>
    Private mDepartment As Department
    Private mStandardDepartmentID As Integer
    ''' <summary>
    ''' Second Department cache, for mStandardDepartmentID, with its own IdChanged handler.
    ''' </summary>
    Private mStandardDepartment As Department
#End Region

    ''' <summary>
    ''' Every New Setup reads the database at once. That includes the one GetShared creates while
    ''' holding mSharedLock, so constructing this class costs a query each time.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        ' Init runs before Fetch. Fetch passes the filter "1=1", which FetchMe appends after
        ' "where". With "top 1" and "order by SetupID", this loads the row with the lowest
        ' SetupID. Without a row, or without a table, the object stays cleared with mID left at
        ' its cleared value.
        Init()
        ' Det finnes bare én rad; den hentes om den finnes.
        Fetch("1=1")
    End Sub

#Region "Propertys"
    ''' <summary>
    ''' DbVersion is one of seven properties whose PCKAttribute has a fifth argument True. The
    ''' others are LicenceNo, LicenceCode, ExpireDate, Users, LightVersion and PCKService; no other
    ''' property in this class passes it.
    ''' </summary>
    <PCKAttribute(PropertyType.Text, "", 60, "Db-versjon", True)>
    Public Property DbVersion As String
        Get
            Return mDbVersion
        End Get
        Set(value As String)
            ' Each setter in this class hands the backing field and the new value to
            ' ChangeProperty. It raises OnPropertyChange with the property's own name only when
            ' ChangeProperty returns True, so listeners hear only about assignments it reports as
            ' changes.
            If ChangeProperty(mDbVersion, value) Then OnPropertyChange("DbVersion")
        End Set
    End Property
    ''' <summary>
    ''' Name is both the first field and the display field in the PCKClass attribute on the class,
    ''' and SharedName reads it from the cached row.
    ''' </summary>
    <PCKAttribute(PropertyType.Text, "", 150, "Navn")>
    Public Property Name As String
        Get
            Return mName
        End Get
        Set(value As String)
            If ChangeProperty(mName, value) Then OnPropertyChange("Name")
        End Set
    End Property
    ''' <summary>
    ''' MailingCity is the second field listed in PCKClass and is exposed as SharedMailingCity.
    ''' </summary>
    <PCKAttribute(PropertyType.Text, "", 100, "Poststed")>
    Public Property MailingCity As String
        Get
            Return mMailingCity
        End Get
        Set(value As String)
            If ChangeProperty(mMailingCity, value) Then OnPropertyChange("MailingCity")
        End Set
    End Property
    ''' <summary>
    ''' LicenceNo is the third PCKClass field and is exposed as SharedLicenceNo, which returns
    ''' String.Empty when no database is current.
    ''' </summary>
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
    ''' <summary>
    ''' The "d" format shows only the date. A Date.MinValue here means the stored column was NULL.
    ''' </summary>
    <PCKAttribute(PropertyType.Native, "d", 80, "Utløpsdato", True)>
    Public Property ExpireDate As Date
        Get
            Return mExpireDate
        End Get
        Set(value As Date)
            ' Assigning Date.MinValue is the way to clear the expiry date; SaveMe turns exactly
            ' that value into a NULL parameter.
            If ChangeProperty(mExpireDate, value) Then OnPropertyChange("ExpireDate")
        End Set
    End Property
    ''' <summary>
    ''' Users defaults to 0 through ClearMe, the FetchMe fallback and the column default.
    ''' </summary>
    <PCKAttribute(PropertyType.Native, "n0", 50, "Brukere", True)>
    Public Property Users As Integer
        Get
            Return mUsers
        End Get
        Set(value As Integer)
            If ChangeProperty(mUsers, value) Then OnPropertyChange("Users")
        End Set
    End Property
    ''' <summary>
    ''' LoginName is exposed as SharedLoginName. Callers without a current database get String.Empty
    ''' rather than Nothing.
    ''' </summary>
    <PCKAttribute(PropertyType.Text, "", 150, "Innloggingsnavn")>
    Public Property LoginName As String
        Get
            Return mLoginName
        End Get
        Set(value As String)
            If ChangeProperty(mLoginName, value) Then OnPropertyChange("LoginName")
        End Set
    End Property
    ''' <summary>
    ''' Plain employee number with default 0. No Employee object is cached for it, unlike the
    ''' department and label layout IDs.
    ''' </summary>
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
    ''' <summary>
    ''' The Color is converted with ToArgb in SaveMe, so assigning a named or system color stores
    ''' only its current ARGB number.
    ''' </summary>
    <PCKAttribute(PropertyType.Native, "", 80, "Tekstfarge innlogging")>
    Public Property LoginButtonForeColor As Color
        Get
            Return mLoginButtonForeColor
        End Get
        Set(value As Color)
            If ChangeProperty(mLoginButtonForeColor, value) Then OnPropertyChange("LoginButtonForeColor")
        End Set
    End Property
    ''' <summary>
    ''' Same storage as the foreground color. The cleared value is SystemColors.Control, and a NULL
    ''' column falls back to that color's ARGB number.
    ''' </summary>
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
    ''' <summary>
    ''' Bit column with default 0, so a database without a value reads as False.
    ''' </summary>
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
    ''' <summary>
    ''' The enum's three members map to 0, 1 and 2 in the column. Renumbering them would change the
    ''' meaning of rows already saved.
    ''' </summary>
    <PCKAttribute(PropertyType.Native, "", 80, "Webkasse versjon")>
    Public Property WebRegisterVersion As WebRegisterVersionEnum
        Get
            Return mWebRegisterVersion
        End Get
        Set(value As WebRegisterVersionEnum)
            If ChangeProperty(mWebRegisterVersion, value) Then OnPropertyChange("WebRegisterVersion")
        End Set
    End Property
    ''' <summary>
    ''' This flag gates IsIllegalForm: while the cached row has it set, the forms in the
    ''' light-version list are reported as illegal.
    ''' </summary>
    <PCKAttribute(PropertyType.Native, "", 50, "Lettversjon", True)>
    Public Property LightVersion As Boolean
        Get
            Return mLightVersion
        End Get
        Set(value As Boolean)
            If ChangeProperty(mLightVersion, value) Then OnPropertyChange("LightVersion")
        End Set
    End Property
    ''' <summary>
    ''' Exposed as SharedApproveDaystakings, which returns False when no database is current.
    ''' </summary>
    <PCKAttribute(PropertyType.Native, "", 50, "Godkjenn dagsoppgjør")>
    Public Property ApproveDaystakings As Boolean
        Get
            Return mApproveDaystakings
        End Get
        Set(value As Boolean)
            If ChangeProperty(mApproveDaystakings, value) Then OnPropertyChange("ApproveDaystakings")
        End Set
    End Property
    ''' <summary>
    ''' The same label "Språk" is used by the Language property further down, a separate int column.
    ''' This one holds a culture name and feeds SharedCultureSpecificLanguage.
    ''' </summary>
    <PCKAttribute(PropertyType.Text, "", 60, "Språk")>
    Public Property CultureSpecificLanguage As String
        Get
            Return mCultureSpecificLanguage
        End Get
        Set(value As String)
            If ChangeProperty(mCultureSpecificLanguage, value) Then OnPropertyChange("CultureSpecificLanguage")
        End Set
    End Property
    ''' <summary>
    ''' SharedSizeName passes this value, or Nothing when no row is cached, to IsNullOrEmpty
    ''' together with the fallback "Størrelser".
    ''' </summary>
    <PCKAttribute(PropertyType.Text, "", 80, "Navn på størrelse")>
    Public Property SizeName As String
        Get
            Return mSizeName
        End Get
        Set(value As String)
            If ChangeProperty(mSizeName, value) Then OnPropertyChange("SizeName")
        End Set
    End Property
    ''' <summary>
    ''' SharedColorName does the same with the fallback "Farger".
    ''' </summary>
    <PCKAttribute(PropertyType.Text, "", 80, "Navn på farge")>
    Public Property ColorName As String
        Get
            Return mColorName
        End Get
        Set(value As String)
            If ChangeProperty(mColorName, value) Then OnPropertyChange("ColorName")
        End Set
    End Property
    <PCKAttribute(PropertyType.Text, "", 100, "Navn 2")>
    Public Property Name2 As String
        Get
            Return mName2
        End Get
        Set(value As String)
            If ChangeProperty(mName2, value) Then OnPropertyChange("Name2")
        End Set
    End Property
    <PCKAttribute(PropertyType.Text, "", 100, "Postadresse")>
    Public Property MailingAddress As String
        Get
            Return mMailingAddress
        End Get
        Set(value As String)
            If ChangeProperty(mMailingAddress, value) Then OnPropertyChange("MailingAddress")
        End Set
    End Property
    <PCKAttribute(PropertyType.Text, "", 100, "Postnr")>
    Public Property MailingZip As String
        Get
            Return mMailingZip
        End Get
        Set(value As String)
            If ChangeProperty(mMailingZip, value) Then OnPropertyChange("MailingZip")
        End Set
    End Property
    <PCKAttribute(PropertyType.Text, "", 100, "Telefon")>
    Public Property Telephone As String
        Get
            Return mTelephone
        End Get
        Set(value As String)
            If ChangeProperty(mTelephone, value) Then OnPropertyChange("Telephone")
        End Set
    End Property
    <PCKAttribute(PropertyType.Text, "", 100, "Telefaks")>
    Public Property Telefax As String
        Get
            Return mTelefax
        End Get
        Set(value As String)
            If ChangeProperty(mTelefax, value) Then OnPropertyChange("Telefax")
        End Set
    End Property
    <PCKAttribute(PropertyType.Text, "", 100, "Org.nr")>
    Public Property CompanyNo As String
        Get
            Return mCompanyNo
        End Get
        Set(value As String)
            If ChangeProperty(mCompanyNo, value) Then OnPropertyChange("CompanyNo")
        End Set
    End Property
    <PCKAttribute(PropertyType.Text, "", 100, "E-post")>
    Public Property CompanyEmail As String
        Get
            Return mCompanyEmail
        End Get
        Set(value As String)
            If ChangeProperty(mCompanyEmail, value) Then OnPropertyChange("CompanyEmail")
        End Set
    End Property
    <PCKAttribute(PropertyType.Text, "", 100, "Hjemmeside")>
    Public Property CompanyWeb As String
        Get
            Return mCompanyWeb
        End Get
        Set(value As String)
            If ChangeProperty(mCompanyWeb, value) Then OnPropertyChange("CompanyWeb")
        End Set
    End Property
    <PCKAttribute(PropertyType.Text, "", 100, "Bankkonto")>
    Public Property BankAccount As String
        Get
            Return mBankAccount
        End Get
        Set(value As String)
            If ChangeProperty(mBankAccount, value) Then OnPropertyChange("BankAccount")
        End Set
    End Property
    ''' <summary>
    ''' PropertyType.Native on an Image. The stored form is PNG bytes in an image column, produced
    ''' by ImageToBytes.
    ''' </summary>
    <PCKAttribute(PropertyType.Native, "", 100, "Logo")>
    Public Property Logo As Image
        Get
            Return mLogo
        End Get
        Set(value As Image)
            ' ChangeProperty receives the Image reference, and SaveMe re-encodes whatever image is
            ' held at save time.
            If ChangeProperty(mLogo, value) Then OnPropertyChange("Logo")
        End Set
    End Property
    ''' <summary>
    ''' The property keeps the misspelled name so that it matches its column and SQL parameter.
    ''' </summary>
    <PCKAttribute(PropertyType.Text, "", 100, "Forhandler")>
    Public Property DitributorName As String
        Get
            Return mDitributorName
        End Get
        Set(value As String)
            If ChangeProperty(mDitributorName, value) Then OnPropertyChange("DitributorName")
        End Set
    End Property
    <PCKAttribute(PropertyType.Text, "", 100, "Forhandlers telefon")>
    Public Property DistributorPhone As String
        Get
            Return mDistributorPhone
        End Get
        Set(value As String)
            If ChangeProperty(mDistributorPhone, value) Then OnPropertyChange("DistributorPhone")
        End Set
    End Property
    ''' <summary>
    ''' Printer, CashPrinter and LabelPrinter have Shared readers below; the invoice, picking-list
    ''' and extra printers are read only from a Setup instance.
    ''' </summary>
    <PCKAttribute(PropertyType.Text, "", 100, "Skriver")>
    Public Property Printer As String
        Get
            Return mPrinter
        End Get
        Set(value As String)
            If ChangeProperty(mPrinter, value) Then OnPropertyChange("Printer")
        End Set
    End Property
    <PCKAttribute(PropertyType.Text, "", 100, "Kasseskriver")>
    Public Property CashPrinter As String
        Get
            Return mCashPrinter
        End Get
        Set(value As String)
            If ChangeProperty(mCashPrinter, value) Then OnPropertyChange("CashPrinter")
        End Set
    End Property
    <PCKAttribute(PropertyType.Text, "", 100, "Etikettskriver")>
    Public Property LabelPrinter As String
        Get
            Return mLabelPrinter
        End Get
        Set(value As String)
            If ChangeProperty(mLabelPrinter, value) Then OnPropertyChange("LabelPrinter")
        End Set
    End Property
    <PCKAttribute(PropertyType.Text, "", 100, "Fakturaskriver")>
    Public Property InvoicePrinter As String
        Get
            Return mInvoicePrinter
        End Get
        Set(value As String)
            If ChangeProperty(mInvoicePrinter, value) Then OnPropertyChange("InvoicePrinter")
        End Set
    End Property
    <PCKAttribute(PropertyType.Text, "", 100, "Plukklisteskriver")>
    Public Property PickingListPrinter As String
        Get
            Return mPickingListPrinter
        End Get
        Set(value As String)
            If ChangeProperty(mPickingListPrinter, value) Then OnPropertyChange("PickingListPrinter")
        End Set
    End Property
    <PCKAttribute(PropertyType.Text, "", 100, "Ekstra skriver 1")>
    Public Property ExtraPrinter1 As String
        Get
            Return mExtraPrinter1
        End Get
        Set(value As String)
            If ChangeProperty(mExtraPrinter1, value) Then OnPropertyChange("ExtraPrinter1")
        End Set
    End Property
    <PCKAttribute(PropertyType.Text, "", 100, "Ekstra skriver 2")>
    Public Property ExtraPrinter2 As String
        Get
            Return mExtraPrinter2
        End Get
        Set(value As String)
            If ChangeProperty(mExtraPrinter2, value) Then OnPropertyChange("ExtraPrinter2")
        End Set
    End Property
    <PCKAttribute(PropertyType.Text, "", 100, "Ekstra skriver 3")>
    Public Property ExtraPrinter3 As String
        Get
            Return mExtraPrinter3
        End Get
        Set(value As String)
            If ChangeProperty(mExtraPrinter3, value) Then OnPropertyChange("ExtraPrinter3")
        End Set
    End Property
    <PCKAttribute(PropertyType.Text, "", 100, "Ekstra skriver 4")>
    Public Property ExtraPrinter4 As String
        Get
            Return mExtraPrinter4
        End Get
        Set(value As String)
            If ChangeProperty(mExtraPrinter4, value) Then OnPropertyChange("ExtraPrinter4")
        End Set
    End Property
    <PCKAttribute(PropertyType.Text, "", 100, "Ekstra skriver 5")>
    Public Property ExtraPrinter5 As String
        Get
            Return mExtraPrinter5
        End Get
        Set(value As String)
            If ChangeProperty(mExtraPrinter5, value) Then OnPropertyChange("ExtraPrinter5")
        End Set
    End Property
    <PCKAttribute(PropertyType.Text, "", 100, "Ekstra skriver 6")>
    Public Property ExtraPrinter6 As String
        Get
            Return mExtraPrinter6
        End Get
        Set(value As String)
            If ChangeProperty(mExtraPrinter6, value) Then OnPropertyChange("ExtraPrinter6")
        End Set
    End Property
    ''' <summary>
    ''' CashCustomer is a customer number with default 0. The following UserCashCustomer is a
    ''' separate column and is not derived from it.
    ''' </summary>
    <PCKAttribute(PropertyType.Native, "", 80, "Kontantkunde")>
    Public Property CashCustomer As Integer
        Get
            Return mCashCustomer
        End Get
        Set(value As Integer)
            If ChangeProperty(mCashCustomer, value) Then OnPropertyChange("CashCustomer")
        End Set
    End Property
    <PCKAttribute(PropertyType.Native, "", 80, "Kontantkunde på denne kassen")>
    Public Property UserCashCustomer As Integer
        Get
            Return mUserCashCustomer
        End Get
        Set(value As Integer)
            If ChangeProperty(mUserCashCustomer, value) Then OnPropertyChange("UserCashCustomer")
        End Set
    End Property
    ''' <summary>
    ''' Integer ID with default 0. No Location object is created for it in this class.
    ''' </summary>
    <PCKAttribute(PropertyType.Native, "", 80, "Lager")>
    Public Property LocationID As Integer
        Get
            Return mLocationID
        End Get
        Set(value As Integer)
            If ChangeProperty(mLocationID, value) Then OnPropertyChange("LocationID")
        End Set
    End Property
    <PCKAttribute(PropertyType.Native, "", 80, "Leveringsmåte")>
    Public Property ShippingMethodId As Integer
        Get
            Return mShippingMethodId
        End Get
        Set(value As Integer)
            If ChangeProperty(mShippingMethodId, value) Then OnPropertyChange("ShippingMethodId")
        End Set
    End Property
    <PCKAttribute(PropertyType.Native, "", 80, "Ordremal")>
    Public Property OrderTemplateID As Integer
        Get
            Return mOrderTemplateID
        End Get
        Set(value As Integer)
            If ChangeProperty(mOrderTemplateID, value) Then OnPropertyChange("OrderTemplateID")
        End Set
    End Property
    ''' <summary>
    ''' Exposed as GetDeliveredOrderTemplateId, which returns 0 when no database is current.
    ''' </summary>
    <PCKAttribute(PropertyType.Native, "", 80, "Ordremal for levert ordre")>
    Public Property DeliveredOrderTemplateId As Integer
        Get
            Return mDeliveredOrderTemplateId
        End Get
        Set(value As Integer)
            If ChangeProperty(mDeliveredOrderTemplateId, value) Then OnPropertyChange("DeliveredOrderTemplateId")
        End Set
    End Property
    ''' <summary>
    ''' The plain ID of the article label layout. The ArticleLabelLayout property below gives the
    ''' same setting as a LabelLayout object, and the two stay in step through the setter and
    ''' ArticleLabelLayoutIdChanged.
    ''' </summary>
    <PCKAttribute(PropertyType.Native, "", 80, "Etikettoppsett for varer")>
    Public Property ArticleLabelLayoutID As Integer
        Get
            Return mArticleLabelLayoutID
        End Get
        Set(value As Integer)
            ' Besides updating the field, a successful change must invalidate the cached
            ' LabelLayout. Otherwise ArticleLabelLayout would keep returning the object built for
            ' the old ID.
            If ChangeProperty(mArticleLabelLayoutID, value) Then
                ' Dropping the reference is enough; the next ArticleLabelLayout read constructs a
                ' new LabelLayout for the new ID.
                mArticleLabelLayout = Nothing
                OnPropertyChange("ArticleLabelLayoutID")
            End If
        End Set
    End Property
    ''' <summary>
    ''' Etikettoppsettet for varer (ArticleLabelLayoutID) som objekt; et annet ID på det velger et
    ''' annet oppsett.
    ''' </summary>
    <PCKAttribute(PropertyType.PCKObject, "", 100, "Etikettoppsett for varer")>
    Public ReadOnly Property ArticleLabelLayout As LabelLayout
        Get
            ' The object is built only on first read after a fetch or ID change. Until then only
            ' mArticleLabelLayoutID is kept.
            If mArticleLabelLayout Is Nothing Then
                ' The LabelLayout is constructed from the ID held at this moment, for example 0
                ' right after ClearMe.
                mArticleLabelLayout = New LabelLayout(mArticleLabelLayoutID)
                ' SetDenyCreate(True) is applied to each layout object this getter builds, before
                ' it is handed out.
                mArticleLabelLayout.SetDenyCreate(True)
                ' The handler mirrors ID changes made on the returned object back into this Setup,
                ' so choosing another layout through the object updates ArticleLabelLayoutID as
                ' well.
                AddHandler mArticleLabelLayout.IdChanged, AddressOf ArticleLabelLayoutIdChanged
            End If
            Return mArticleLabelLayout
        End Get
    End Property

    ''' <summary>
    ''' Handles IdChanged from the cached LabelLayout by copying its ID into mArticleLabelLayoutID
    ''' through ChangeProperty.
    ''' </summary>
    Private Sub ArticleLabelLayoutIdChanged(ByVal sender As Object, ByVal e As IdChangedEventArgs)
        ' The notification is raised as "ArticleLabelLayout", not "ArticleLabelLayoutID". A
        ' listener has to watch that name to see changes made through the object, while changes
        ' through the ID setter arrive as "ArticleLabelLayoutID".
        If ChangeProperty(mArticleLabelLayoutID, mArticleLabelLayout.ID) Then OnPropertyChange("ArticleLabelLayout")
    End Sub
    ''' <summary>
    ''' Exposed as SharedGiftCardArticleId, which returns 0 when no database is current.
    ''' </summary>
    <PCKAttribute(PropertyType.Native, "", 80, "Gavekortvare")>
    Public Property GiftCardArticleID As Integer
        Get
            Return mGiftCardArticleID
        End Get
        Set(value As Integer)
            If ChangeProperty(mGiftCardArticleID, value) Then OnPropertyChange("GiftCardArticleID")
        End Set
    End Property
    ''' <summary>
    ''' Exposed as SharedCentralizedGiftCardId, which also returns 0 without a current database.
    ''' </summary>
    <PCKAttribute(PropertyType.Native, "", 80, "Sentral gavekortvare")>
    Public Property CentralizedGiftCardId As Integer
        Get
            Return mCentralizedGiftCardId
        End Get
        Set(value As Integer)
            If ChangeProperty(mCentralizedGiftCardId, value) Then OnPropertyChange("CentralizedGiftCardId")
        End Set
    End Property
    <PCKAttribute(PropertyType.Native, "", 80, "Forskuddsvare")>
    Public Property PrePaymentArticleID As Integer
        Get
            Return mPrePaymentArticleID
        End Get
        Set(value As Integer)
            If ChangeProperty(mPrePaymentArticleID, value) Then OnPropertyChange("PrePaymentArticleID")
        End Set
    End Property
    ''' <summary>
    ''' Decimal held at four decimals in the column but formatted with "n2" by its attribute.
    ''' </summary>
    <PCKAttribute(PropertyType.Native, "n2", 80, "Minste restbeløp på gavekort")>
    Public Property GiftCardThreshold As Decimal
        Get
            Return mGiftCardThreshold
        End Get
        Set(value As Decimal)
            If ChangeProperty(mGiftCardThreshold, value) Then OnPropertyChange("GiftCardThreshold")
        End Set
    End Property
    ''' <summary>
    ''' The misspelled name is used the same way in the column and SQL, so it must be renamed
    ''' everywhere at once.
    ''' </summary>
    <PCKAttribute(PropertyType.Native, "", 80, "Favorittgruppe")>
    Public Property FavoutitesGroup As Integer
        Get
            Return mFavoutitesGroup
        End Get
        Set(value As Integer)
            If ChangeProperty(mFavoutitesGroup, value) Then OnPropertyChange("FavoutitesGroup")
        End Set
    End Property
    <PCKAttribute(PropertyType.Text, "", 100, "Felt 1 i kassen")>
    Public Property Field1OrderForm As String
        Get
            Return mField1OrderForm
        End Get
        Set(value As String)
            If ChangeProperty(mField1OrderForm, value) Then OnPropertyChange("Field1OrderForm")
        End Set
    End Property
    <PCKAttribute(PropertyType.Text, "", 100, "Navn på redusert mva")>
    Public Property ReducedVatName As String
        Get
            Return mReducedVatName
        End Get
        Set(value As String)
            If ChangeProperty(mReducedVatName, value) Then OnPropertyChange("ReducedVatName")
        End Set
    End Property
    ''' <summary>
    ''' SharedAlternativePriceName falls back to "Alternativ pris" through IsNullOrEmpty when this
    ''' is empty or no row is cached.
    ''' </summary>
    <PCKAttribute(PropertyType.Text, "", 100, "Navn på alternativ pris")>
    Public Property AlternativePriceName As String
        Get
            Return mAlternativePriceName
        End Get
        Set(value As String)
            If ChangeProperty(mAlternativePriceName, value) Then OnPropertyChange("AlternativePriceName")
        End Set
    End Property
    <PCKAttribute(PropertyType.Native, "", 80, "Kundeskjerm nr")>
    Public Property CustomerScreenNo As Integer
        Get
            Return mCustomerScreenNo
        End Get
        Set(value As Integer)
            If ChangeProperty(mCustomerScreenNo, value) Then OnPropertyChange("CustomerScreenNo")
        End Set
    End Property
    <PCKAttribute(PropertyType.Text, "", 100, "Bildekatalog for kundeskjerm")>
    Public Property CustomerScreenImageCatalog As String
        Get
            Return mCustomerScreenImageCatalog
        End Get
        Set(value As String)
            If ChangeProperty(mCustomerScreenImageCatalog, value) Then OnPropertyChange("CustomerScreenImageCatalog")
        End Set
    End Property
    ''' <summary>
    ''' Whole seconds according to its label, with default 0. Nothing in this class checks the
    ''' range.
    ''' </summary>
    <PCKAttribute(PropertyType.Native, "", 80, "Bildeintervall kundeskjerm (sek)")>
    Public Property CustomerScreenInterval As Integer
        Get
            Return mCustomerScreenInterval
        End Get
        Set(value As Integer)
            If ChangeProperty(mCustomerScreenInterval, value) Then OnPropertyChange("CustomerScreenInterval")
        End Set
    End Property
    ''' <summary>
    ''' Seconds according to the label, default 0. The class only stores the number.
    ''' </summary>
    <PCKAttribute(PropertyType.Native, "", 80, "Tidsavbrudd i kassen (sek)")>
    Public Property InactivityTimer As Integer
        Get
            Return mInactivityTimer
        End Get
        Set(value As Integer)
            If ChangeProperty(mInactivityTimer, value) Then OnPropertyChange("InactivityTimer")
        End Set
    End Property
    <PCKAttribute(PropertyType.Text, "", 100, "Dashbordkode")>
    Public Property DashboardCode As String
        Get
            Return mDashboardCode
        End Get
        Set(value As String)
            If ChangeProperty(mDashboardCode, value) Then OnPropertyChange("DashboardCode")
        End Set
    End Property
    ''' <summary>
    ''' Stored and returned as text. This class never converts it to bytes.
    ''' </summary>
    <PCKAttribute(PropertyType.Text, "", 100, "Åpne kasseskuff (hex)")>
    Public Property OpenCashDrawerHexString As String
        Get
            Return mOpenCashDrawerHexString
        End Get
        Set(value As String)
            If ChangeProperty(mOpenCashDrawerHexString, value) Then OnPropertyChange("OpenCashDrawerHexString")
        End Set
    End Property
    ''' <summary>
    ''' Plain text password column, nvarchar(50), held and saved as typed.
    ''' </summary>
    <PCKAttribute(PropertyType.Text, "", 100, "Passord for å tømme ordre")>
    Public Property OrderClearPassword As String
        Get
            Return mOrderClearPassword
        End Get
        Set(value As String)
            If ChangeProperty(mOrderClearPassword, value) Then OnPropertyChange("OrderClearPassword")
        End Set
    End Property
    ''' <summary>
    ''' Enum values 0 to 4 are stored as integers. Standard (0) is the cleared and NULL state.
    ''' </summary>
    <PCKAttribute(PropertyType.Native, "", 80, "Visning av ordretotal")>
    Public Property OrderTotalLayout As OrderTotalLayout
        Get
            Return mOrderTotalLayout
        End Get
        Set(value As OrderTotalLayout)
            If ChangeProperty(mOrderTotalLayout, value) Then OnPropertyChange("OrderTotalLayout")
        End Set
    End Property
    ''' <summary>
    ''' Standard (0) is the cleared state; Article is 1.
    ''' </summary>
    <PCKAttribute(PropertyType.Native, "", 80, "Enter i varelinjene")>
    Public Property DataGridViewEnterKeyCashOrder As DataGridViewEnterKeyCashOrder
        Get
            Return mDataGridViewEnterKeyCashOrder
        End Get
        Set(value As DataGridViewEnterKeyCashOrder)
            If ChangeProperty(mDataGridViewEnterKeyCashOrder, value) Then OnPropertyChange("DataGridViewEnterKeyCashOrder")
        End Set
    End Property
    ''' <summary>
    ''' CurrencyInUse has a single member, Norway = 0, so every cleared or NULL row maps to it.
    ''' </summary>
    <PCKAttribute(PropertyType.Native, "", 80, "Valuta i bruk")>
    Public Property CurrencyInUse As CurrencyInUse
        Get
            Return mCurrencyInUse
        End Get
        Set(value As CurrencyInUse)
            If ChangeProperty(mCurrencyInUse, value) Then OnPropertyChange("CurrencyInUse")
        End Set
    End Property
    <PCKAttribute(PropertyType.Native, "", 50, "Spør om omregning av ordre")>
    Public Property AskRecalc As Boolean
        Get
            Return mAskRecalc
        End Get
        Set(value As Boolean)
            If ChangeProperty(mAskRecalc, value) Then OnPropertyChange("AskRecalc")
        End Set
    End Property
    <PCKAttribute(PropertyType.Native, "", 50, "Advar om brukt referanse")>
    Public Property AskReference As Boolean
        Get
            Return mAskReference
        End Get
        Set(value As Boolean)
            If ChangeProperty(mAskReference, value) Then OnPropertyChange("AskReference")
        End Set
    End Property
    <PCKAttribute(PropertyType.Native, "", 50, "Fullfør salget automatisk")>
    Public Property AutoCompleteSale As Boolean
        Get
            Return mAutoCompleteSale
        End Get
        Set(value As Boolean)
            If ChangeProperty(mAutoCompleteSale, value) Then OnPropertyChange("AutoCompleteSale")
        End Set
    End Property
    <PCKAttribute(PropertyType.Native, "", 50, "Kan endre ordreinfo")>
    Public Property CanEditOrderInfo As Boolean
        Get
            Return mCanEditOrderInfo
        End Get
        Set(value As Boolean)
            If ChangeProperty(mCanEditOrderInfo, value) Then OnPropertyChange("CanEditOrderInfo")
        End Set
    End Property
    <PCKAttribute(PropertyType.Native, "", 50, "Alternativ mva som standard")>
    Public Property DefaultAlternativeTax As Boolean
        Get
            Return mDefaultAlternativeTax
        End Get
        Set(value As Boolean)
            If ChangeProperty(mDefaultAlternativeTax, value) Then OnPropertyChange("DefaultAlternativeTax")
        End Set
    End Property
    <PCKAttribute(PropertyType.Native, "", 50, "Ikke slå sammen like varelinjer")>
    Public Property DoNotMergeOrderLines As Boolean
        Get
            Return mDoNotMergeOrderLines
        End Get
        Set(value As Boolean)
            If ChangeProperty(mDoNotMergeOrderLines, value) Then OnPropertyChange("DoNotMergeOrderLines")
        End Set
    End Property
    ''' <summary>
    ''' Exposed as SharedDoNotShowEmployeeButtons, False without a current database.
    ''' </summary>
    <PCKAttribute(PropertyType.Native, "", 50, "Ikke vis selgerknapper")>
    Public Property DoNotShowEmployeeButtons As Boolean
        Get
            Return mDoNotShowEmployeeButtons
        End Get
        Set(value As Boolean)
            If ChangeProperty(mDoNotShowEmployeeButtons, value) Then OnPropertyChange("DoNotShowEmployeeButtons")
        End Set
    End Property
    <PCKAttribute(PropertyType.Native, "", 50, "Skjul favoritter")>
    Public Property HideFavourites As Boolean
        Get
            Return mHideFavourites
        End Get
        Set(value As Boolean)
            If ChangeProperty(mHideFavourites, value) Then OnPropertyChange("HideFavourites")
        End Set
    End Property
    <PCKAttribute(PropertyType.Native, "", 50, "Lagre/hent-knapp alltid aktiv")>
    Public Property NewSaveGetButton As Boolean
        Get
            Return mNewSaveGetButton
        End Get
        Set(value As Boolean)
            If ChangeProperty(mNewSaveGetButton, value) Then OnPropertyChange("NewSaveGetButton")
        End Set
    End Property
    <PCKAttribute(PropertyType.Native, "", 50, "Ikke regn om antall med EPL ved varemottak")>
    Public Property NoEplToCount As Boolean
        Get
            Return mNoEplToCount
        End Get
        Set(value As Boolean)
            If ChangeProperty(mNoEplToCount, value) Then OnPropertyChange("NoEplToCount")
        End Set
    End Property
    <PCKAttribute(PropertyType.Native, "", 50, "Ingen ordredokumenter på kontantsalg")>
    Public Property NoOrderdocumentsCashOrder As Boolean
        Get
            Return mNoOrderdocumentsCashOrder
        End Get
        Set(value As Boolean)
            If ChangeProperty(mNoOrderdocumentsCashOrder, value) Then OnPropertyChange("NoOrderdocumentsCashOrder")
        End Set
    End Property
    <PCKAttribute(PropertyType.Native, "", 50, "Plukkliste ved parkering")>
    Public Property PickingListWhenParked As Boolean
        Get
            Return mPickingListWhenParked
        End Get
        Set(value As Boolean)
            If ChangeProperty(mPickingListWhenParked, value) Then OnPropertyChange("PickingListWhenParked")
        End Set
    End Property
    <PCKAttribute(PropertyType.Native, "", 50, "Husk selger")>
    Public Property RememberCashEmployee As Boolean
        Get
            Return mRememberCashEmployee
        End Get
        Set(value As Boolean)
            If ChangeProperty(mRememberCashEmployee, value) Then OnPropertyChange("RememberCashEmployee")
        End Set
    End Property
    <PCKAttribute(PropertyType.Native, "", 50, "Krev full betaling")>
    Public Property RequireFullPayment As Boolean
        Get
            Return mRequireFullPayment
        End Get
        Set(value As Boolean)
            If ChangeProperty(mRequireFullPayment, value) Then OnPropertyChange("RequireFullPayment")
        End Set
    End Property
    <PCKAttribute(PropertyType.Native, "", 50, "Vis alternativ pris")>
    Public Property ShowAlternativePrice As Boolean
        Get
            Return mShowAlternativePrice
        End Get
        Set(value As Boolean)
            If ChangeProperty(mShowAlternativePrice, value) Then OnPropertyChange("ShowAlternativePrice")
        End Set
    End Property
    <PCKAttribute(PropertyType.Native, "", 50, "Vis alternativer-knapp")>
    Public Property ShowAlternativesButton As Boolean
        Get
            Return mShowAlternativesButton
        End Get
        Set(value As Boolean)
            If ChangeProperty(mShowAlternativesButton, value) Then OnPropertyChange("ShowAlternativesButton")
        End Set
    End Property
    <PCKAttribute(PropertyType.Native, "", 50, "Vis knapp for dagens kontantsalg")>
    Public Property ShowCashOrdersOfTodayButton As Boolean
        Get
            Return mShowCashOrdersOfTodayButton
        End Get
        Set(value As Boolean)
            If ChangeProperty(mShowCashOrdersOfTodayButton, value) Then OnPropertyChange("ShowCashOrdersOfTodayButton")
        End Set
    End Property
    <PCKAttribute(PropertyType.Native, "", 50, "Vis priser eks. mva")>
    Public Property ShowExVat As Boolean
        Get
            Return mShowExVat
        End Get
        Set(value As Boolean)
            If ChangeProperty(mShowExVat, value) Then OnPropertyChange("ShowExVat")
        End Set
    End Property
    <PCKAttribute(PropertyType.Native, "", 50, "Vis gavebeløp-knapp")>
    Public Property ShowGiftAmount As Boolean
        Get
            Return mShowGiftAmount
        End Get
        Set(value As Boolean)
            If ChangeProperty(mShowGiftAmount, value) Then OnPropertyChange("ShowGiftAmount")
        End Set
    End Property
    ''' <summary>
    ''' Read through ShowPickingListCommentCurrentValue, which is False when no database is current.
    ''' </summary>
    <PCKAttribute(PropertyType.Native, "", 50, "Vis plukklistekommentar")>
    Public Property ShowPickingListComment As Boolean
        Get
            Return mShowPickingListComment
        End Get
        Set(value As Boolean)
            If ChangeProperty(mShowPickingListComment, value) Then OnPropertyChange("ShowPickingListComment")
        End Set
    End Property
    <PCKAttribute(PropertyType.Native, "", 50, "Vis redusert mva-knapp")>
    Public Property ShowReducedVatButton As Boolean
        Get
            Return mShowReducedVatButton
        End Get
        Set(value As Boolean)
            If ChangeProperty(mShowReducedVatButton, value) Then OnPropertyChange("ShowReducedVatButton")
        End Set
    End Property
    <PCKAttribute(PropertyType.Native, "", 50, "Vis tilgodelapp-knapp")>
    Public Property ShowReturnAmount As Boolean
        Get
            Return mShowReturnAmount
        End Get
        Set(value As Boolean)
            If ChangeProperty(mShowReturnAmount, value) Then OnPropertyChange("ShowReturnAmount")
        End Set
    End Property
    ''' <summary>
    ''' One of the seven properties whose attribute has the fifth argument True. It is a bit column
    ''' with default 0.
    ''' </summary>
    <PCKAttribute(PropertyType.Native, "", 50, "PCK-service", True)>
    Public Property PCKService As Boolean
        Get
            Return mPCKService
        End Get
        Set(value As Boolean)
            If ChangeProperty(mPCKService, value) Then OnPropertyChange("PCKService")
        End Set
    End Property
    <PCKAttribute(PropertyType.Native, "", 50, "Bankterminal i bruk")>
    Public Property ITUInUse As Boolean
        Get
            Return mITUInUse
        End Get
        Set(value As Boolean)
            If ChangeProperty(mITUInUse, value) Then OnPropertyChange("ITUInUse")
        End Set
    End Property
    ''' <summary>
    ''' The enum type name is spelled ItuDriverEnun in ITUForm. It is stored as an int with default
    ''' 0.
    ''' </summary>
    <PCKAttribute(PropertyType.Native, "", 80, "Bankterminal")>
    Public Property ItuDriver As ITUForm.ItuDriverEnun
        Get
            Return mItuDriver
        End Get
        Set(value As ITUForm.ItuDriverEnun)
            If ChangeProperty(mItuDriver, value) Then OnPropertyChange("ItuDriver")
        End Set
    End Property
    ''' <summary>
    ''' Enum from CashMachine, stored as an int with default 0, the same as ItuDriver.
    ''' </summary>
    <PCKAttribute(PropertyType.Native, "", 80, "Betalingsautomat")>
    Public Property CashMachineType As CashMachine.CashMachineTypeEnum
        Get
            Return mCashMachineType
        End Get
        Set(value As CashMachine.CashMachineTypeEnum)
            If ChangeProperty(mCashMachineType, value) Then OnPropertyChange("CashMachineType")
        End Set
    End Property
    <PCKAttribute(PropertyType.Text, "", 100, "Tilkobling betalingsautomat")>
    Public Property CashMachineConString As String
        Get
            Return mCashMachineConString
        End Get
        Set(value As String)
            If ChangeProperty(mCashMachineConString, value) Then OnPropertyChange("CashMachineConString")
        End Set
    End Property
    ''' <summary>
    ''' The weight properties from here to WeightReadRetries are independent columns. The class does
    ''' no cross-checks between them, such as WeightStartPos against WeightLength.
    ''' </summary>
    <PCKAttribute(PropertyType.Native, "", 50, "Vekt i bruk")>
    Public Property WeightInUse As Boolean
        Get
            Return mWeightInUse
        End Get
        Set(value As Boolean)
            If ChangeProperty(mWeightInUse, value) Then OnPropertyChange("WeightInUse")
        End Set
    End Property
    <PCKAttribute(PropertyType.Text, "", 100, "Vekt port")>
    Public Property WeightPort As String
        Get
            Return mWeightPort
        End Get
        Set(value As String)
            If ChangeProperty(mWeightPort, value) Then OnPropertyChange("WeightPort")
        End Set
    End Property
    ''' <summary>
    ''' Default 9600 comes from ClearMe, the FetchMe fallback and the column default "9600".
    ''' </summary>
    <PCKAttribute(PropertyType.Native, "", 80, "Vekt hastighet")>
    Public Property WeightBaudRate As Integer
        Get
            Return mWeightBaudRate
        End Get
        Set(value As Integer)
            If ChangeProperty(mWeightBaudRate, value) Then OnPropertyChange("WeightBaudRate")
        End Set
    End Property
    ''' <summary>
    ''' Assigning an IO.Ports.Parity stores its integer; None is 0, the default.
    ''' </summary>
    <PCKAttribute(PropertyType.Native, "", 80, "Vekt paritet")>
    Public Property WeightParity As IO.Ports.Parity
        Get
            Return mWeightParity
        End Get
        Set(value As IO.Ports.Parity)
            If ChangeProperty(mWeightParity, value) Then OnPropertyChange("WeightParity")
        End Set
    End Property
    ''' <summary>
    ''' Default 8 data bits, set in all three default places.
    ''' </summary>
    <PCKAttribute(PropertyType.Native, "", 80, "Vekt databiter")>
    Public Property WeightBits As Integer
        Get
            Return mWeightBits
        End Get
        Set(value As Integer)
            If ChangeProperty(mWeightBits, value) Then OnPropertyChange("WeightBits")
        End Set
    End Property
    ''' <summary>
    ''' Stored as the StopBits integer. Default 1 is StopBits.One.
    ''' </summary>
    <PCKAttribute(PropertyType.Native, "", 80, "Vekt stoppbiter")>
    Public Property WeightStopBits As IO.Ports.StopBits
        Get
            Return mWeightStopBits
        End Get
        Set(value As IO.Ports.StopBits)
            If ChangeProperty(mWeightStopBits, value) Then OnPropertyChange("WeightStopBits")
        End Set
    End Property
    ''' <summary>
    ''' Handshake 0 is Handshake.None, the cleared and NULL value.
    ''' </summary>
    <PCKAttribute(PropertyType.Native, "", 80, "Vekt handshake")>
    Public Property WeightHandShake As IO.Ports.Handshake
        Get
            Return mWeightHandShake
        End Get
        Set(value As IO.Ports.Handshake)
            If ChangeProperty(mWeightHandShake, value) Then OnPropertyChange("WeightHandShake")
        End Set
    End Property
    ''' <summary>
    ''' Decimal with four decimals in the column and "n2" in the attribute.
    ''' </summary>
    <PCKAttribute(PropertyType.Native, "n2", 80, "Vekt minste vekt")>
    Public Property WeightMinValue As Decimal
        Get
            Return mWeightMinValue
        End Get
        Set(value As Decimal)
            If ChangeProperty(mWeightMinValue, value) Then OnPropertyChange("WeightMinValue")
        End Set
    End Property
    ''' <summary>
    ''' WeightStartPos and WeightLength both default to 0 and are stored as given.
    ''' </summary>
    <PCKAttribute(PropertyType.Native, "", 80, "Vekt startposisjon")>
    Public Property WeightStartPos As Integer
        Get
            Return mWeightStartPos
        End Get
        Set(value As Integer)
            If ChangeProperty(mWeightStartPos, value) Then OnPropertyChange("WeightStartPos")
        End Set
    End Property
    <PCKAttribute(PropertyType.Native, "", 80, "Vekt lengde")>
    Public Property WeightLength As Integer
        Get
            Return mWeightLength
        End Get
        Set(value As Integer)
            If ChangeProperty(mWeightLength, value) Then OnPropertyChange("WeightLength")
        End Set
    End Property
    <PCKAttribute(PropertyType.Text, "", 100, "Vekt desimaltegn")>
    Public Property WeightDecimalSeparator As String
        Get
            Return mWeightDecimalSeparator
        End Get
        Set(value As String)
            If ChangeProperty(mWeightDecimalSeparator, value) Then OnPropertyChange("WeightDecimalSeparator")
        End Set
    End Property
    <PCKAttribute(PropertyType.Text, "", 100, "Vekt kommando")>
    Public Property WeightCommand As String
        Get
            Return mWeightCommand
        End Get
        Set(value As String)
            If ChangeProperty(mWeightCommand, value) Then OnPropertyChange("WeightCommand")
        End Set
    End Property
    ''' <summary>
    ''' Default 1, so a freshly cleared or NULL row has factor 1 rather than 0.
    ''' </summary>
    <PCKAttribute(PropertyType.Native, "n2", 80, "Vekt faktor")>
    Public Property WeightFactor As Decimal
        Get
            Return mWeightFactor
        End Get
        Set(value As Decimal)
            If ChangeProperty(mWeightFactor, value) Then OnPropertyChange("WeightFactor")
        End Set
    End Property
    <PCKAttribute(PropertyType.Text, "", 100, "Vekt sendesuffiks")>
    Public Property WeightSendSuffix As String
        Get
            Return mWeightSendSuffix
        End Get
        Set(value As String)
            If ChangeProperty(mWeightSendSuffix, value) Then OnPropertyChange("WeightSendSuffix")
        End Set
    End Property
    <PCKAttribute(PropertyType.Text, "", 100, "Vekt mottaksterminator")>
    Public Property WeightReceiveTerminator As String
        Get
            Return mWeightReceiveTerminator
        End Get
        Set(value As String)
            If ChangeProperty(mWeightReceiveTerminator, value) Then OnPropertyChange("WeightReceiveTerminator")
        End Set
    End Property
    ''' <summary>
    ''' The label says milliseconds, default 0. The class holds the number without interpreting it.
    ''' </summary>
    <PCKAttribute(PropertyType.Native, "", 80, "Vekt tidsavbrudd (ms)")>
    Public Property WeightReadTimeout As Integer
        Get
            Return mWeightReadTimeout
        End Get
        Set(value As Integer)
            If ChangeProperty(mWeightReadTimeout, value) Then OnPropertyChange("WeightReadTimeout")
        End Set
    End Property
    <PCKAttribute(PropertyType.Native, "", 80, "Vekt leseforsøk")>
    Public Property WeightReadRetries As Integer
        Get
            Return mWeightReadRetries
        End Get
        Set(value As Integer)
            If ChangeProperty(mWeightReadRetries, value) Then OnPropertyChange("WeightReadRetries")
        End Set
    End Property
    ''' <summary>
    ''' The display properties from here to DisplayWelcomeLine2 are stored one column each, with no
    ''' validation in this class.
    ''' </summary>
    <PCKAttribute(PropertyType.Native, "", 50, "Kundedisplay i bruk")>
    Public Property DisplayInUse As Boolean
        Get
            Return mDisplayInUse
        End Get
        Set(value As Boolean)
            If ChangeProperty(mDisplayInUse, value) Then OnPropertyChange("DisplayInUse")
        End Set
    End Property
    <PCKAttribute(PropertyType.Text, "", 100, "Kundedisplay port")>
    Public Property DisplayComPort As String
        Get
            Return mDisplayComPort
        End Get
        Set(value As String)
            If ChangeProperty(mDisplayComPort, value) Then OnPropertyChange("DisplayComPort")
        End Set
    End Property
    ''' <summary>
    ''' Default 9600 baud, the same as the weight port, set in ClearMe, FetchMe and Columns.
    ''' </summary>
    <PCKAttribute(PropertyType.Native, "", 80, "Kundedisplay hastighet")>
    Public Property DisplayBaudRate As Integer
        Get
            Return mDisplayBaudRate
        End Get
        Set(value As Integer)
            If ChangeProperty(mDisplayBaudRate, value) Then OnPropertyChange("DisplayBaudRate")
        End Set
    End Property
    ''' <summary>
    ''' Default width 20 from ClearMe, the FetchMe fallback and the column default "20".
    ''' </summary>
    <PCKAttribute(PropertyType.Native, "", 80, "Kundedisplay bredde")>
    Public Property DisplayWidth As Integer
        Get
            Return mDisplayWidth
        End Get
        Set(value As Integer)
            If ChangeProperty(mDisplayWidth, value) Then OnPropertyChange("DisplayWidth")
        End Set
    End Property
    <PCKAttribute(PropertyType.Text, "", 100, "Kundedisplay init (hex)")>
    Public Property DisplayInitHexString As String
        Get
            Return mDisplayInitHexString
        End Get
        Set(value As String)
            If ChangeProperty(mDisplayInitHexString, value) Then OnPropertyChange("DisplayInitHexString")
        End Set
    End Property
    <PCKAttribute(PropertyType.Text, "", 100, "Kundedisplay hjem (hex)")>
    Public Property DisplayHomeHexString As String
        Get
            Return mDisplayHomeHexString
        End Get
        Set(value As String)
            If ChangeProperty(mDisplayHomeHexString, value) Then OnPropertyChange("DisplayHomeHexString")
        End Set
    End Property
    ''' <summary>
    ''' Same integer storage as WeightHandShake; Handshake.None (0) is the default.
    ''' </summary>
    <PCKAttribute(PropertyType.Native, "", 80, "Kundedisplay handshake")>
    Public Property DisplayHandskake As IO.Ports.Handshake
        Get
            Return mDisplayHandskake
        End Get
        Set(value As IO.Ports.Handshake)
            If ChangeProperty(mDisplayHandskake, value) Then OnPropertyChange("DisplayHandskake")
        End Set
    End Property
    <PCKAttribute(PropertyType.Text, "", 100, "Kundedisplay velkomstlinje 1")>
    Public Property DisplayWelcomeLine1 As String
        Get
            Return mDisplayWelcomeLine1
        End Get
        Set(value As String)
            If ChangeProperty(mDisplayWelcomeLine1, value) Then OnPropertyChange("DisplayWelcomeLine1")
        End Set
    End Property
    <PCKAttribute(PropertyType.Text, "", 100, "Kundedisplay velkomstlinje 2")>
    Public Property DisplayWelcomeLine2 As String
        Get
            Return mDisplayWelcomeLine2
        End Get
        Set(value As String)
            If ChangeProperty(mDisplayWelcomeLine2, value) Then OnPropertyChange("DisplayWelcomeLine2")
        End Set
    End Property
    ''' <summary>
    ''' None (0) is the default. The enum's other member has value 1.
    ''' </summary>
    <PCKAttribute(PropertyType.Native, "", 80, "Regnskapssystem")>
    Public Property AccountingJournalType As AccountingJournalTypeEnum
        Get
            Return mAccountingJournalType
        End Get
        Set(value As AccountingJournalTypeEnum)
            If ChangeProperty(mAccountingJournalType, value) Then OnPropertyChange("AccountingJournalType")
        End Set
    End Property
    <PCKAttribute(PropertyType.Text, "", 100, "Regnskapssystem brukernavn")>
    Public Property AccountingJournalUsername As String
        Get
            Return mAccountingJournalUsername
        End Get
        Set(value As String)
            If ChangeProperty(mAccountingJournalUsername, value) Then OnPropertyChange("AccountingJournalUsername")
        End Set
    End Property
    <PCKAttribute(PropertyType.Text, "", 100, "Regnskapssystem passord")>
    Public Property AccountingJournalPassword As String
        Get
            Return mAccountingJournalPassword
        End Get
        Set(value As String)
            If ChangeProperty(mAccountingJournalPassword, value) Then OnPropertyChange("AccountingJournalPassword")
        End Set
    End Property
    <PCKAttribute(PropertyType.Text, "", 100, "E-post til regnskapsfører")>
    Public Property AccountantEmail As String
        Get
            Return mAccountantEmail
        End Get
        Set(value As String)
            If ChangeProperty(mAccountantEmail, value) Then OnPropertyChange("AccountantEmail")
        End Set
    End Property
    <PCKAttribute(PropertyType.Native, "", 80, "Bilagsart på hovedboksføringer")>
    Public Property VoucherTypeGeneral As Integer
        Get
            Return mVoucherTypeGeneral
        End Get
        Set(value As Integer)
            If ChangeProperty(mVoucherTypeGeneral, value) Then OnPropertyChange("VoucherTypeGeneral")
        End Set
    End Property
    <PCKAttribute(PropertyType.Native, "", 80, "Bilagsart på faktura i reskontro")>
    Public Property VoucherTypeInvoice As Integer
        Get
            Return mVoucherTypeInvoice
        End Get
        Set(value As Integer)
            If ChangeProperty(mVoucherTypeInvoice, value) Then OnPropertyChange("VoucherTypeInvoice")
        End Set
    End Property
    <PCKAttribute(PropertyType.Native, "", 80, "Bilagsart på kreditnota i reskontro")>
    Public Property VoucherTypeCreditNote As Integer
        Get
            Return mVoucherTypeCreditNote
        End Get
        Set(value As Integer)
            If ChangeProperty(mVoucherTypeCreditNote, value) Then OnPropertyChange("VoucherTypeCreditNote")
        End Set
    End Property
    ''' <summary>
    ''' NextInvoiceNo is only held and saved here. No method in this class advances it in the
    ''' database the way GetNextCashSpecificationNo does for its counter.
    ''' </summary>
    <PCKAttribute(PropertyType.Native, "", 80, "Neste fakturanr")>
    Public Property NextInvoiceNo As Integer
        Get
            Return mNextInvoiceNo
        End Get
        Set(value As Integer)
            If ChangeProperty(mNextInvoiceNo, value) Then OnPropertyChange("NextInvoiceNo")
        End Set
    End Property
    ''' <summary>
    ''' GetNextCashSpecificationNo updates this field after incrementing the column. SaveMe also
    ''' writes the field back as a normal column.
    ''' </summary>
    <PCKAttribute(PropertyType.Native, "", 80, "Neste dagsoppgjørsnr")>
    Public Property NextCashSpecificationNo As Integer
        Get
            Return mNextCashSpecificationNo
        End Get
        Set(value As Integer)
            If ChangeProperty(mNextCashSpecificationNo, value) Then OnPropertyChange("NextCashSpecificationNo")
        End Set
    End Property
    <PCKAttribute(PropertyType.Native, "", 80, "Neste kassejournalnr")>
    Public Property NextCashJournalNo As Integer
        Get
            Return mNextCashJournalNo
        End Get
        Set(value As Integer)
            If ChangeProperty(mNextCashJournalNo, value) Then OnPropertyChange("NextCashJournalNo")
        End Set
    End Property
    <PCKAttribute(PropertyType.Native, "", 80, "Neste fakturajournalnr")>
    Public Property NextInvoiceJournalNo As Integer
        Get
            Return mNextInvoiceJournalNo
        End Get
        Set(value As Integer)
            If ChangeProperty(mNextInvoiceJournalNo, value) Then OnPropertyChange("NextInvoiceJournalNo")
        End Set
    End Property
    <PCKAttribute(PropertyType.Native, "", 80, "Kassebeholdningskonto")>
    Public Property CashAccount As Integer
        Get
            Return mCashAccount
        End Get
        Set(value As Integer)
            If ChangeProperty(mCashAccount, value) Then OnPropertyChange("CashAccount")
        End Set
    End Property
    <PCKAttribute(PropertyType.Native, "", 80, "Kasse uttakskonto")>
    Public Property CashWithDrawalAccount As Integer
        Get
            Return mCashWithDrawalAccount
        End Get
        Set(value As Integer)
            If ChangeProperty(mCashWithDrawalAccount, value) Then OnPropertyChange("CashWithDrawalAccount")
        End Set
    End Property
    <PCKAttribute(PropertyType.Native, "", 80, "Øreavrundingskonto")>
    Public Property RoundingAccount As Integer
        Get
            Return mRoundingAccount
        End Get
        Set(value As Integer)
            If ChangeProperty(mRoundingAccount, value) Then OnPropertyChange("RoundingAccount")
        End Set
    End Property
    <PCKAttribute(PropertyType.Native, "", 80, "Tilgodelappkonto")>
    Public Property ReturnAccount As Integer
        Get
            Return mReturnAccount
        End Get
        Set(value As Integer)
            If ChangeProperty(mReturnAccount, value) Then OnPropertyChange("ReturnAccount")
        End Set
    End Property
    <PCKAttribute(PropertyType.Native, "", 80, "Gavekortkonto")>
    Public Property GiftAccount As Integer
        Get
            Return mGiftAccount
        End Get
        Set(value As Integer)
            If ChangeProperty(mGiftAccount, value) Then OnPropertyChange("GiftAccount")
        End Set
    End Property
    <PCKAttribute(PropertyType.Native, "", 80, "Kassediffkonto")>
    Public Property DaysTakingDifferenceAccount As Integer
        Get
            Return mDaysTakingDifferenceAccount
        End Get
        Set(value As Integer)
            If ChangeProperty(mDaysTakingDifferenceAccount, value) Then OnPropertyChange("DaysTakingDifferenceAccount")
        End Set
    End Property
    <PCKAttribute(PropertyType.Native, "", 80, "Bankkort konto")>
    Public Property StandardAccountingBankAccount As Integer
        Get
            Return mStandardAccountingBankAccount
        End Get
        Set(value As Integer)
            If ChangeProperty(mStandardAccountingBankAccount, value) Then OnPropertyChange("StandardAccountingBankAccount")
        End Set
    End Property
    <PCKAttribute(PropertyType.Native, "", 80, "Betalingsautomat konto")>
    Public Property CashMachineAccount As Integer
        Get
            Return mCashMachineAccount
        End Get
        Set(value As Integer)
            If ChangeProperty(mCashMachineAccount, value) Then OnPropertyChange("CashMachineAccount")
        End Set
    End Property
    <PCKAttribute(PropertyType.Native, "", 80, "Hotellbooking konto")>
    Public Property SentToBookingAccount As Integer
        Get
            Return mSentToBookingAccount
        End Get
        Set(value As Integer)
            If ChangeProperty(mSentToBookingAccount, value) Then OnPropertyChange("SentToBookingAccount")
        End Set
    End Property
    <PCKAttribute(PropertyType.Native, "", 80, "Fakturagebyr konto")>
    Public Property InvoiceFeeAccount As Integer
        Get
            Return mInvoiceFeeAccount
        End Get
        Set(value As Integer)
            If ChangeProperty(mInvoiceFeeAccount, value) Then OnPropertyChange("InvoiceFeeAccount")
        End Set
    End Property
    <PCKAttribute(PropertyType.Native, "", 80, "Fakturageb. kto (fri)")>
    Public Property InvoiceFeeFreeAccount As Integer
        Get
            Return mInvoiceFeeFreeAccount
        End Get
        Set(value As Integer)
            If ChangeProperty(mInvoiceFeeFreeAccount, value) Then OnPropertyChange("InvoiceFeeFreeAccount")
        End Set
    End Property
    <PCKAttribute(PropertyType.Native, "", 80, "Fakturagebyr mva")>
    Public Property InvoiceFeeVatID As Integer
        Get
            Return mInvoiceFeeVatID
        End Get
        Set(value As Integer)
            If ChangeProperty(mInvoiceFeeVatID, value) Then OnPropertyChange("InvoiceFeeVatID")
        End Set
    End Property
    ''' <summary>
    ''' The property name itself starts with m, which is why its backing field is mmCash_Account.
    ''' The column and SQL parameter use the property name.
    ''' </summary>
    <PCKAttribute(PropertyType.Native, "", 80, "Mobilbetaling konto")>
    Public Property mCash_Account As Integer
        Get
            Return mmCash_Account
        End Get
        Set(value As Integer)
            If ChangeProperty(mmCash_Account, value) Then OnPropertyChange("mCash_Account")
        End Set
    End Property
    ''' <summary>
    ''' Labelled as the tips account, though the property and column are named ExtraAccount.
    ''' </summary>
    <PCKAttribute(PropertyType.Native, "", 80, "Tips konto")>
    Public Property ExtraAccount As Integer
        Get
            Return mExtraAccount
        End Get
        Set(value As Integer)
            If ChangeProperty(mExtraAccount, value) Then OnPropertyChange("ExtraAccount")
        End Set
    End Property
    <PCKAttribute(PropertyType.Native, "", 80, "Bankinterim konto")>
    Public Property BankInterimAccount As Integer
        Get
            Return mBankInterimAccount
        End Get
        Set(value As Integer)
            If ChangeProperty(mBankInterimAccount, value) Then OnPropertyChange("BankInterimAccount")
        End Set
    End Property
    <PCKAttribute(PropertyType.Text, "", 100, "Katalog for sikkerhetskopi")>
    Public Property BackupPath As String
        Get
            Return mBackupPath
        End Get
        Set(value As String)
            If ChangeProperty(mBackupPath, value) Then OnPropertyChange("BackupPath")
        End Set
    End Property
    <PCKAttribute(PropertyType.Text, "", 100, "Avsender e-post")>
    Public Property DefaultEmail As String
        Get
            Return mDefaultEmail
        End Get
        Set(value As String)
            If ChangeProperty(mDefaultEmail, value) Then OnPropertyChange("DefaultEmail")
        End Set
    End Property
    ''' <summary>
    ''' Also readable without an instance through GetSMSPassword, which gives String.Empty when no
    ''' database is current.
    ''' </summary>
    <PCKAttribute(PropertyType.Text, "", 100, "SMS passord")>
    Public Property SMSPassword As String
        Get
            Return mSMSPassword
        End Get
        Set(value As String)
            If ChangeProperty(mSMSPassword, value) Then OnPropertyChange("SMSPassword")
        End Set
    End Property
    ''' <summary>
    ''' Avdelingen denne kassen fører salget på.
    ''' </summary>
    <PCKAttribute(PropertyType.PCKObject, "", 100, "Avdeling")>
    Public ReadOnly Property Department As Department
        Get
            ' Built on first read from mDepartmentID, the same way as the label layout cache.
            If mDepartment Is Nothing Then
                ' Constructed with the ID held now, 0 after ClearMe or when the column was NULL.
                mDepartment = New Department(mDepartmentID)
                ' SetDenyCreate(True) is set on each Department this getter builds.
                mDepartment.SetDenyCreate(True)
                ' The handler copies later ID changes on the object back into mDepartmentID.
                AddHandler mDepartment.IdChanged, AddressOf DepartmentIdChanged
            End If
            ' Later reads return the same Department until FetchMe drops it.
            Return mDepartment
        End Get
    End Property

    ''' <summary>
    ''' Mirrors an ID change on the cached Department into mDepartmentID and notifies listeners
    ''' under the name "Department".
    ''' </summary>
    Private Sub DepartmentIdChanged(ByVal sender As Object, ByVal e As IdChangedEventArgs)
        ' ChangeProperty compares the stored ID with the object's new ID, so an unchanged ID
        ' raises no notification.
        If ChangeProperty(mDepartmentID, mDepartment.ID) Then OnPropertyChange("Department")
    End Sub
    ''' <summary>
    ''' Avdelingen salget føres på når kassen ikke har en egen (Department).
    ''' </summary>
    <PCKAttribute(PropertyType.PCKObject, "", 100, "Standard avdeling")>
    Public ReadOnly Property StandardDepartment As Department
        Get
            ' Same lazy pattern as Department, using mStandardDepartmentID and its own cache
            ' field.
            If mStandardDepartment Is Nothing Then
                ' Built from the ID held now; after ClearMe that is 0.
                mStandardDepartment = New Department(mStandardDepartmentID)
                ' SetDenyCreate(True) is applied to this object as well.
                mStandardDepartment.SetDenyCreate(True)
                ' Attaches a separate handler, so changes reach mStandardDepartmentID and not
                ' mDepartmentID.
                AddHandler mStandardDepartment.IdChanged, AddressOf StandardDepartmentIdChanged
            End If
            ' The same instance is returned until FetchMe resets the cache.
            Return mStandardDepartment
        End Get
    End Property

    ''' <summary>
    ''' Copies the standard department object's new ID into mStandardDepartmentID.
    ''' </summary>
    Private Sub StandardDepartmentIdChanged(ByVal sender As Object, ByVal e As IdChangedEventArgs)
        ' The notification name is "StandardDepartment".
        If ChangeProperty(mStandardDepartmentID, mStandardDepartment.ID) Then OnPropertyChange("StandardDepartment")
    End Sub
#End Region

#Region "Delte egenskaper"
    ''' <summary>
    ''' The Setup cached for the database named in mSharedDatabase. Reads and writes happen only
    ''' under mSharedLock, in GetShared and ResetShared.
    ''' </summary>
    Private Shared mShared As Setup
    ''' <summary>
    ''' Name of the database mShared was loaded from. GetShared compares it with
    ''' Database.CurrentDatabase to see whether the cache belongs to another database.
    ''' </summary>
    Private Shared mSharedDatabase As String
    ''' <summary>
    ''' A private lock object, so outside code cannot take this lock. It serializes creation and
    ''' reset of the cached Setup.
    ''' </summary>
    Private Shared ReadOnly mSharedLock As New Object
    ''' <summary>
    ''' Leverandørens faste og dynamiske hovedpassord er ukjente; de lages tilfeldig for hver
    ''' kjøring, så ingen av dem slipper gjennom.
    ''' </summary>
    Private Shared ReadOnly mStaticPassword As String = Guid.NewGuid.ToString
    ''' <summary>
    ''' Like the static value above it, this is set once when the class's Shared fields are
    ''' initialized. It is the same for every Setup instance and every database during a run.
    ''' </summary>
    Private Shared ReadOnly mDynamicPassword As String = Guid.NewGuid.ToString

    ''' <summary>
    ''' Skjermbilder som ikke finnes i lettversjonen.
    ''' </summary>
    Private Shared ReadOnly mIllegalLightForms As New List(Of String)({"HqSetup", "SetupClientForm", "CurrenciesForm", "DepartmentForm", "ProjectForm", "ProjectsForm", "LocationForm", "AcObjectsForm", "StockForm", "ComponentsForm", "OrderLineRulesForm", "ImportArticleDefinitionsForm", "WebArticleGroupsForm", "WebshopOrdersForm", "WebshopDeliveredOrdersForm", "WebshopQueueForm", "StockTransferForm", "HandheldOrdersForm"})

    ''' <summary>
    ''' Returns the cached Setup for the current database, building it when needed. Every Shared
    ''' reader below calls this and handles Nothing by returning its fallback.
    ''' </summary>
    Private Shared Function GetShared() As Setup
        ' Holding the lock across the check and the construction stops two threads from each
        ' building a Setup and overwriting each other's cache entry.
        SyncLock mSharedLock
            ' With no database selected there is nothing to read. Returning Nothing leaves mShared
            ' and mSharedDatabase as they were.
            If String.IsNullOrEmpty(Database.CurrentDatabase) Then Return Nothing
            ' Rebuilds when the cache was reset or belongs to another database. For example, with
            ' the cache holding database A, switching CurrentDatabase to B makes the names differ,
            ' so a new Setup is read from B.
            If mShared Is Nothing OrElse mSharedDatabase <> Database.CurrentDatabase Then
                ' The constructor runs FetchMe inside the lock, so the query for the row is part
                ' of the locked section.
                mShared = New Setup
                ' Recorded after construction, so a constructor that throws leaves the old
                ' database name in place.
                mSharedDatabase = Database.CurrentDatabase
            End If
            ' Callers get the shared instance itself, not a copy; edits to it are visible to every
            ' later Shared read until the cache is reset.
            Return mShared
        End SyncLock
    End Function

    ''' <summary>
    ''' Tømmer bufferen slik at neste delte oppslag leser raden på nytt.
    ''' </summary>
    Public Shared Sub ResetShared()
        ' Uses the same lock as GetShared, so a reset cannot interleave with a rebuild.
        SyncLock mSharedLock
            ' Only the instance is cleared; mSharedDatabase keeps its value, but GetShared
            ' rebuilds anyway because mShared is Nothing.
            mShared = Nothing
        End SyncLock
    End Sub

    ''' <summary>
    ''' Each Shared reader follows one pattern: fetch the cached instance once into s, then return a
    ''' fixed fallback when s is Nothing.
    ''' </summary>
    Public Shared ReadOnly Property SharedName As String
        Get
            Dim s = GetShared()
            ' Without a current database this gives String.Empty, never Nothing.
            Return If(s Is Nothing, String.Empty, s.Name)
        End Get
    End Property
    Public Shared ReadOnly Property SharedMailingCity As String
        Get
            Dim s = GetShared()
            ' Same pattern; String.Empty when no database is current.
            Return If(s Is Nothing, String.Empty, s.MailingCity)
        End Get
    End Property
    Public Shared ReadOnly Property SharedLoginName As String
        Get
            Dim s = GetShared()
            ' Same pattern for LoginName.
            Return If(s Is Nothing, String.Empty, s.LoginName)
        End Get
    End Property
    Public Shared ReadOnly Property SharedLightVersion As Boolean
        Get
            Dim s = GetShared()
            ' AndAlso stops at the Nothing check, so LightVersion is read only from an existing
            ' cached row.
            Return s IsNot Nothing AndAlso s.LightVersion
        End Get
    End Property
    Public Shared ReadOnly Property SharedApproveDaystakings As Boolean
        Get
            Dim s = GetShared()
            ' False when no database is current, otherwise the cached flag.
            Return s IsNot Nothing AndAlso s.ApproveDaystakings
        End Get
    End Property
    Public Shared ReadOnly Property SharedSizeName As String
        Get
            Dim s = GetShared()
            ' Before a database is chosen, s is Nothing and IsNullOrEmpty receives Nothing
            ' together with "Størrelser". With a stored SizeName of "Str" it receives "Str".
            Return IsNullOrEmpty(If(s Is Nothing, Nothing, s.SizeName), "Størrelser")
        End Get
    End Property
    Public Shared ReadOnly Property SharedColorName As String
        Get
            Dim s = GetShared()
            ' Same construction with the fallback "Farger".
            Return IsNullOrEmpty(If(s Is Nothing, Nothing, s.ColorName), "Farger")
        End Get
    End Property
    ''' <summary>
    ''' Leses ved oppstart før en database er valgt; da gjelder norsk bokmål.
    ''' </summary>
    Public Shared ReadOnly Property SharedCultureSpecificLanguage As String
        Get
            Dim s = GetShared()
            ' Same construction with "nb-NO" as the fallback.
            Return IsNullOrEmpty(If(s Is Nothing, Nothing, s.CultureSpecificLanguage), "nb-NO")
        End Get
    End Property
    Public Shared ReadOnly Property GetStaticPassword As String
        Get
            ' Returns the Shared random value unchanged; it is the same string on every call
            ' within one run.
            Return mStaticPassword
        End Get
    End Property
    Public Shared ReadOnly Property GetDynamicPassword As String
        Get
            ' Like GetStaticPassword, this returns the value fixed when the class was initialized.
            Return mDynamicPassword
        End Get
    End Property
    ''' <summary>
    ''' FormName is an Object and is converted with CStr. A Nothing argument becomes an empty
    ''' string, which is not in the list, so it gives False.
    ''' </summary>
    Public Shared Function IsIllegalForm(ByVal FormName As Object) As Boolean
        ' AndAlso checks the light-version flag first, so outside the light version the list is
        ' never consulted. Inside it, the 18-name list is matched case-sensitively: "StockForm"
        ' gives True, "stockform" gives False.
        Return SharedLightVersion AndAlso mIllegalLightForms.Contains(CStr(FormName))
    End Function
    Public Shared ReadOnly Property SharedLicenceNo As String
        Get
            Dim s = GetShared()
            ' String.Empty when no database is current.
            Return If(s Is Nothing, String.Empty, s.LicenceNo)
        End Get
    End Property
    Public Shared ReadOnly Property SharedName2 As String
        Get
            Dim s = GetShared()
            ' Same fallback for Name2.
            Return If(s Is Nothing, String.Empty, s.Name2)
        End Get
    End Property
    Public Shared ReadOnly Property SharedPrinter As String
        Get
            Dim s = GetShared()
            ' Same fallback for Printer.
            Return If(s Is Nothing, String.Empty, s.Printer)
        End Get
    End Property
    Public Shared ReadOnly Property SharedCashPrinter As String
        Get
            Dim s = GetShared()
            ' Same fallback for CashPrinter.
            Return If(s Is Nothing, String.Empty, s.CashPrinter)
        End Get
    End Property
    Public Shared ReadOnly Property SharedLabelPrinter As String
        Get
            Dim s = GetShared()
            ' Same fallback for LabelPrinter.
            Return If(s Is Nothing, String.Empty, s.LabelPrinter)
        End Get
    End Property
    Public Shared ReadOnly Property SharedAlternativePriceName As String
        Get
            Dim s = GetShared()
            ' The fallback text "Alternativ pris" is passed to IsNullOrEmpty together with the
            ' stored name or Nothing.
            Return IsNullOrEmpty(If(s Is Nothing, Nothing, s.AlternativePriceName), "Alternativ pris")
        End Get
    End Property
    Public Shared ReadOnly Property SharedGiftCardArticleId As Integer
        Get
            Dim s = GetShared()
            ' Returns 0 when there is no current database.
            Return If(s Is Nothing, 0, s.GiftCardArticleID)
        End Get
    End Property
    Public Shared ReadOnly Property SharedCentralizedGiftCardId As Integer
        Get
            Dim s = GetShared()
            ' Returns 0 when there is no current database.
            Return If(s Is Nothing, 0, s.CentralizedGiftCardId)
        End Get
    End Property
    Public Shared ReadOnly Property GetDeliveredOrderTemplateId As Integer
        Get
            Dim s = GetShared()
            ' Returns 0 when there is no current database.
            Return If(s Is Nothing, 0, s.DeliveredOrderTemplateId)
        End Get
    End Property
    Public Shared ReadOnly Property ShowPickingListCommentCurrentValue As Boolean
        Get
            Dim s = GetShared()
            ' False when no row is cached.
            Return s IsNot Nothing AndAlso s.ShowPickingListComment
        End Get
    End Property
    Public Shared ReadOnly Property SharedDoNotShowEmployeeButtons As Boolean
        Get
            Dim s = GetShared()
            ' False when no row is cached.
            Return s IsNot Nothing AndAlso s.DoNotShowEmployeeButtons
        End Get
    End Property
    ''' <summary>
    ''' Returns the ID, not the LabelLayout object, so calling it never constructs a layout.
    ''' </summary>
    Public Shared Function GetArticleLabelLayoutId() As Integer
        Dim s = GetShared()
        ' Returns 0 when there is no current database.
        Return If(s Is Nothing, 0, s.ArticleLabelLayoutID)
    End Function
    Public Shared Function GetSMSPassword() As String
        Dim s = GetShared()
        ' String.Empty when no database is current.
        Return If(s Is Nothing, String.Empty, s.SMSPassword)
    End Function
#End Region

#Region "Nummerserier"
    ''' <summary>
    ''' Gir neste dagsoppgjørsnummer og teller opp telleren i databasen, slik at to kasser aldri
    ''' får samme nummer.
    ''' </summary>
    Public Function GetNextCashSpecificationNo() As Integer
        ' Each database method in this class calls ResetSqlConnection before using SqlCon.
        ResetSqlConnection()
        ' Both statements run as one batch. The select subtracts 1 from the already incremented
        ' value, so it returns the number before the increment. For example, with 42 stored, the
        ' column becomes 43 and the query returns 42.
        Using cmd As New SqlCommand("update Setup set NextCashSpecificationNo=NextCashSpecificationNo+1 where SetupID=@SetupID; select NextCashSpecificationNo-1 from Setup where SetupID=@SetupID", SqlCon)
            ' Uses this object's mID. If no row has that SetupID, the update changes nothing, the
            ' select returns no row, ExecuteScalar returns Nothing, and CInt turns that into 0.
            cmd.Parameters.AddWithValue("SetupID", mID)
            ' The connection is opened only after the command is built, and the Finally below
            ' closes it whatever happens.
            SqlCon.Open()
            Try
                ' The value before the increment, 42 in the example above.
                Dim no = CInt(cmd.ExecuteScalar)
                ' Sets the field to the number now stored in the column, 43 in the example. This
                ' goes directly to the field rather than through the property setter, so
                ' ChangeProperty is not called.
                mNextCashSpecificationNo = no + 1
                ' Notifies under the property's name even though the setter was bypassed.
                OnPropertyChange("NextCashSpecificationNo")
                ' Returning inside Try still runs the Finally, so the connection is closed after
                ' the value is returned.
                Return no
            Finally
                ' Closing in Finally also covers a failing ExecuteScalar.
                SqlCon.Close()
            End Try
        End Using
    End Function
#End Region

#Region "Programinnstillinger"
    ''' <summary>
    ''' The fields from here on follow the same pattern as the first block. Their PCKAttribute uses
    ''' PropertyType.Native even for strings, where the first block used PropertyType.Text.
    ''' </summary>
    Private mAccountingJournalAgreementNo As String
    Private mAccountingJournalPath As String
    Private mAlternativesInPlInfo As Boolean
    Private mArticleExportFileName As String
    Private mArticlesFromCashPassword As String
    Private mAskOrderCount As Boolean
    Private mAskOrderCountOnPark As Boolean
    Private mAutoItuReconciliation As Boolean
    Private mAutomaticInvoiceFee As Boolean
    Private mBIC As String
    Private mBackupAfterDaystaking As Boolean
    Private mBackupEmail As String
    Private mBackupFTPCatalog As String
    Private mBackupFTPPort As Integer
    ''' <summary>
    ''' The backup FTP password is plain text in an nvarchar(200) column, like the other credentials
    ''' in this block.
    ''' </summary>
    Private mBackupFTPPsw As String
    Private mBackupFTPServer As String
    Private mBackupFTPUser As String
    Private mBestSellerCatalog As String
    Private mBestSellerPassword As String
    Private mBestSellerPort As Integer
    Private mBestSellerUsername As String
    Private mBestsellerPath As String
    Private mBestsellerServer As String
    Private mCompanyInfo As String
    ''' <summary>
    ''' The column is decimal(18,2), unlike the four-decimal columns in the first block, so saving
    ''' rounds to two decimals.
    ''' </summary>
    Private mCountedCashVerifyLimit As Decimal
    Private mDaysTakingPassword As String
    Private mDefaultAccountingJournalPath As String
    Private mExchangePassword As String
    Private mExchangeUser As String
    Private mExchangeWSUrl As String
    Private mGln As String
    Private mHiddenDaysTaking As Boolean
    Private mHideDaysTakingPrintButton As Boolean
    Private mIBAN As String
    ''' <summary>
    ''' Default 0 here, unlike the 9600 used for the weight and display ports.
    ''' </summary>
    Private mITUBaudRate As Integer
    Private mITUComPort As String
    Private mITUOperator As String
    Private mITUPopup As Boolean
    Private mIncludeInvoiceCustomerDiscount As Boolean
    Private mInitInvoiceDate As Boolean
    ''' <summary>
    ''' InvoiceFeeAmount and InvoiceFeeThreshold are decimal(18,2) columns defaulting to 0. The
    ''' class stores them and applies neither.
    ''' </summary>
    Private mInvoiceFeeAmount As Decimal
    Private mInvoiceFeeThreshold As Decimal
    Private mItuAskExtra As Boolean
    Private mItuPassword As String
    Private mKodabasCustomerNo As String
    Private mKodabasPassword As String
    Private mKodabasPath As String
    Private mLabelsWithNetPrice As Boolean
    Private mMaintenancePassword As String
    ''' <summary>
    ''' MaxNextArtNo and MinNextArtNo are kept as strings, so any ordering or comparison of them is
    ''' up to the code that reads them.
    ''' </summary>
    Private mMaxNextArtNo As String
    Private mMinNextArtNo As String
    ''' <summary>
    ''' Unlike the four counters in the first block, this one defaults to 0 in ClearMe, FetchMe and
    ''' Columns.
    ''' </summary>
    Private mNextWebJournalNo As Integer
    Private mOrderImportFileName As String
    Private mPostDepartment As Boolean
    Private mPostVat As Boolean
    Private mPrePayedText As String
    Private mPrePaymentText As String
    Private mRefundNoteLimit As Decimal
    Private mReminderEmail As String
    Private mReminderPassword As String
    Private mReminderUsername As String
    Private mSMSNumbersDaysTakingReport As String
    Private mSMSPasswordDaysTakingReport As String
    Private mShowA4Button As Boolean
    Private mShowAllParkedOrders As Boolean
    Private mShowEmployeeOnDailyStatistics As Boolean
    Private mStdOrderTemplateID As Integer
    Private mUseInternalEmail As Boolean
    Private mVerifyUpdateDepProAcObj As Boolean
    Private mVisitingAddress As String
    Private mVisitingCity As String
    Private mVisitingZip As String
    Private mWaiters As Integer
    Private mWebFtpPassword As String
    Private mWebFtpServer As String
    Private mWebFtpUser As String
    Private mWebImages As Boolean
    Private mSendTurnover As Boolean
    Private mDashboardRESTUrl As String
    ''' <summary>
    ''' The four enum fields ending this block are saved with CInt and read back with CType from int
    ''' columns defaulting to 0.
    ''' </summary>
    Private mItuProtocol As ITUForm.ProtocolEnum
    Private mLanguage As MessagesLanguage
    Private mReminderFormat As Reminders.ElectronicReminders.ReminderFormat
    Private mWebSyncLayout As WebSyncLayout
    ''' <summary>
    ''' A second image field with the same PNG storage as mLogo, in its own LocalLogo column.
    ''' </summary>
    Private mLocalLogo As Image

    ''' <summary>
    ''' A string property marked PropertyType.Native, as in the rest of this block.
    ''' </summary>
    <PCKAttribute(PropertyType.Native, "", 50, "Avtalenr. regnskap")>
    Public Property AccountingJournalAgreementNo As String
        Get
            Return mAccountingJournalAgreementNo
        End Get
        Set(value As String)
            ' Setters in this block follow the same ChangeProperty pattern as the first block.
            If ChangeProperty(mAccountingJournalAgreementNo, value) Then OnPropertyChange("AccountingJournalAgreementNo")
        End Set
    End Property
    <PCKAttribute(PropertyType.Native, "", 50, "Mappe for regnskapsfil")>
    Public Property AccountingJournalPath As String
        Get
            Return mAccountingJournalPath
        End Get
        Set(value As String)
            If ChangeProperty(mAccountingJournalPath, value) Then OnPropertyChange("AccountingJournalPath")
        End Set
    End Property
    <PCKAttribute(PropertyType.Native, "", 100, "Alternativer i plukkliste")>
    Public Property AlternativesInPlInfo As Boolean
        Get
            Return mAlternativesInPlInfo
        End Get
        Set(value As Boolean)
            If ChangeProperty(mAlternativesInPlInfo, value) Then OnPropertyChange("AlternativesInPlInfo")
        End Set
    End Property
    <PCKAttribute(PropertyType.Native, "", 50, "Filnavn vareeksport")>
    Public Property ArticleExportFileName As String
        Get
            Return mArticleExportFileName
        End Get
        Set(value As String)
            If ChangeProperty(mArticleExportFileName, value) Then OnPropertyChange("ArticleExportFileName")
        End Set
    End Property
    <PCKAttribute(PropertyType.Native, "", 50, "Passord varer fra kasse")>
    Public Property ArticlesFromCashPassword As String
        Get
            Return mArticlesFromCashPassword
        End Get
        Set(value As String)
            If ChangeProperty(mArticlesFromCashPassword, value) Then OnPropertyChange("ArticlesFromCashPassword")
        End Set
    End Property
    <PCKAttribute(PropertyType.Native, "", 100, "Spør om antall ordre")>
    Public Property AskOrderCount As Boolean
        Get
            Return mAskOrderCount
        End Get
        Set(value As Boolean)
            If ChangeProperty(mAskOrderCount, value) Then OnPropertyChange("AskOrderCount")
        End Set
    End Property
    <PCKAttribute(PropertyType.Native, "", 100, "Spør om antall ved parkering")>
    Public Property AskOrderCountOnPark As Boolean
        Get
            Return mAskOrderCountOnPark
        End Get
        Set(value As Boolean)
            If ChangeProperty(mAskOrderCountOnPark, value) Then OnPropertyChange("AskOrderCountOnPark")
        End Set
    End Property
    <PCKAttribute(PropertyType.Native, "", 100, "Automatisk terminaloppgjør")>
    Public Property AutoItuReconciliation As Boolean
        Get
            Return mAutoItuReconciliation
        End Get
        Set(value As Boolean)
            If ChangeProperty(mAutoItuReconciliation, value) Then OnPropertyChange("AutoItuReconciliation")
        End Set
    End Property
    <PCKAttribute(PropertyType.Native, "", 100, "Automatisk fakturagebyr")>
    Public Property AutomaticInvoiceFee As Boolean
        Get
            Return mAutomaticInvoiceFee
        End Get
        Set(value As Boolean)
            If ChangeProperty(mAutomaticInvoiceFee, value) Then OnPropertyChange("AutomaticInvoiceFee")
        End Set
    End Property
    <PCKAttribute(PropertyType.Native, "", 50, "BIC")>
    Public Property BIC As String
        Get
            Return mBIC
        End Get
        Set(value As String)
            If ChangeProperty(mBIC, value) Then OnPropertyChange("BIC")
        End Set
    End Property
    <PCKAttribute(PropertyType.Native, "", 100, "Backup etter dagsoppgjør")>
    Public Property BackupAfterDaystaking As Boolean
        Get
            Return mBackupAfterDaystaking
        End Get
        Set(value As Boolean)
            If ChangeProperty(mBackupAfterDaystaking, value) Then OnPropertyChange("BackupAfterDaystaking")
        End Set
    End Property
    <PCKAttribute(PropertyType.Native, "", 50, "E-post for backup")>
    Public Property BackupEmail As String
        Get
            Return mBackupEmail
        End Get
        Set(value As String)
            If ChangeProperty(mBackupEmail, value) Then OnPropertyChange("BackupEmail")
        End Set
    End Property
    <PCKAttribute(PropertyType.Native, "", 50, "FTP-mappe backup")>
    Public Property BackupFTPCatalog As String
        Get
            Return mBackupFTPCatalog
        End Get
        Set(value As String)
            If ChangeProperty(mBackupFTPCatalog, value) Then OnPropertyChange("BackupFTPCatalog")
        End Set
    End Property
    ''' <summary>
    ''' Port number with default 0. No range check is done here.
    ''' </summary>
    <PCKAttribute(PropertyType.Native, "", 100, "FTP-port backup")>
    Public Property BackupFTPPort As Integer
        Get
            Return mBackupFTPPort
        End Get
        Set(value As Integer)
            If ChangeProperty(mBackupFTPPort, value) Then OnPropertyChange("BackupFTPPort")
        End Set
    End Property
    <PCKAttribute(PropertyType.Native, "", 50, "FTP-passord backup")>
    Public Property BackupFTPPsw As String
        Get
            Return mBackupFTPPsw
        End Get
        Set(value As String)
            If ChangeProperty(mBackupFTPPsw, value) Then OnPropertyChange("BackupFTPPsw")
        End Set
    End Property
    <PCKAttribute(PropertyType.Native, "", 50, "FTP-server backup")>
    Public Property BackupFTPServer As String
        Get
            Return mBackupFTPServer
        End Get
        Set(value As String)
            If ChangeProperty(mBackupFTPServer, value) Then OnPropertyChange("BackupFTPServer")
        End Set
    End Property
    <PCKAttribute(PropertyType.Native, "", 50, "FTP-bruker backup")>
    Public Property BackupFTPUser As String
        Get
            Return mBackupFTPUser
        End Get
        Set(value As String)
            If ChangeProperty(mBackupFTPUser, value) Then OnPropertyChange("BackupFTPUser")
        End Set
    End Property
    <PCKAttribute(PropertyType.Native, "", 50, "Bestseller mappe")>
    Public Property BestSellerCatalog As String
        Get
            Return mBestSellerCatalog
        End Get
        Set(value As String)
            If ChangeProperty(mBestSellerCatalog, value) Then OnPropertyChange("BestSellerCatalog")
        End Set
    End Property
    <PCKAttribute(PropertyType.Native, "", 50, "Bestseller passord")>
    Public Property BestSellerPassword As String
        Get
            Return mBestSellerPassword
        End Get
        Set(value As String)
            If ChangeProperty(mBestSellerPassword, value) Then OnPropertyChange("BestSellerPassword")
        End Set
    End Property
    <PCKAttribute(PropertyType.Native, "", 100, "Bestseller port")>
    Public Property BestSellerPort As Integer
        Get
            Return mBestSellerPort
        End Get
        Set(value As Integer)
            If ChangeProperty(mBestSellerPort, value) Then OnPropertyChange("BestSellerPort")
        End Set
    End Property
    <PCKAttribute(PropertyType.Native, "", 50, "Bestseller bruker")>
    Public Property BestSellerUsername As String
        Get
            Return mBestSellerUsername
        End Get
        Set(value As String)
            If ChangeProperty(mBestSellerUsername, value) Then OnPropertyChange("BestSellerUsername")
        End Set
    End Property
    <PCKAttribute(PropertyType.Native, "", 50, "Bestseller sti")>
    Public Property BestsellerPath As String
        Get
            Return mBestsellerPath
        End Get
        Set(value As String)
            If ChangeProperty(mBestsellerPath, value) Then OnPropertyChange("BestsellerPath")
        End Set
    End Property
    <PCKAttribute(PropertyType.Native, "", 50, "Bestseller server")>
    Public Property BestsellerServer As String
        Get
            Return mBestsellerServer
        End Get
        Set(value As String)
            If ChangeProperty(mBestsellerServer, value) Then OnPropertyChange("BestsellerServer")
        End Set
    End Property
    <PCKAttribute(PropertyType.Native, "", 50, "Firmainformasjon")>
    Public Property CompanyInfo As String
        Get
            Return mCompanyInfo
        End Get
        Set(value As String)
            If ChangeProperty(mCompanyInfo, value) Then OnPropertyChange("CompanyInfo")
        End Set
    End Property
    ''' <summary>
    ''' Two decimals are kept by the decimal(18,2) column.
    ''' </summary>
    <PCKAttribute(PropertyType.Native, "", 100, "Grense for kontroll av opptalt kontant")>
    Public Property CountedCashVerifyLimit As Decimal
        Get
            Return mCountedCashVerifyLimit
        End Get
        Set(value As Decimal)
            If ChangeProperty(mCountedCashVerifyLimit, value) Then OnPropertyChange("CountedCashVerifyLimit")
        End Set
    End Property
    ''' <summary>
    ''' Plain text column, nvarchar(200), saved and loaded as typed.
    ''' </summary>
    <PCKAttribute(PropertyType.Native, "", 50, "Passord dagsoppgjør")>
    Public Property DaysTakingPassword As String
        Get
            Return mDaysTakingPassword
        End Get
        Set(value As String)
            If ChangeProperty(mDaysTakingPassword, value) Then OnPropertyChange("DaysTakingPassword")
        End Set
    End Property
    <PCKAttribute(PropertyType.Native, "", 50, "Standard mappe regnskapsfil")>
    Public Property DefaultAccountingJournalPath As String
        Get
            Return mDefaultAccountingJournalPath
        End Get
        Set(value As String)
            If ChangeProperty(mDefaultAccountingJournalPath, value) Then OnPropertyChange("DefaultAccountingJournalPath")
        End Set
    End Property
    <PCKAttribute(PropertyType.Native, "", 50, "Exchange passord")>
    Public Property ExchangePassword As String
        Get
            Return mExchangePassword
        End Get
        Set(value As String)
            If ChangeProperty(mExchangePassword, value) Then OnPropertyChange("ExchangePassword")
        End Set
    End Property
    <PCKAttribute(PropertyType.Native, "", 50, "Exchange bruker")>
    Public Property ExchangeUser As String
        Get
            Return mExchangeUser
        End Get
        Set(value As String)
            If ChangeProperty(mExchangeUser, value) Then OnPropertyChange("ExchangeUser")
        End Set
    End Property
    <PCKAttribute(PropertyType.Native, "", 50, "Exchange adresse")>
    Public Property ExchangeWSUrl As String
        Get
            Return mExchangeWSUrl
        End Get
        Set(value As String)
            If ChangeProperty(mExchangeWSUrl, value) Then OnPropertyChange("ExchangeWSUrl")
        End Set
    End Property
    <PCKAttribute(PropertyType.Native, "", 50, "GLN")>
    Public Property Gln As String
        Get
            Return mGln
        End Get
        Set(value As String)
            If ChangeProperty(mGln, value) Then OnPropertyChange("Gln")
        End Set
    End Property
    <PCKAttribute(PropertyType.Native, "", 100, "Skjult dagsoppgjør")>
    Public Property HiddenDaysTaking As Boolean
        Get
            Return mHiddenDaysTaking
        End Get
        Set(value As Boolean)
            If ChangeProperty(mHiddenDaysTaking, value) Then OnPropertyChange("HiddenDaysTaking")
        End Set
    End Property
    <PCKAttribute(PropertyType.Native, "", 100, "Skjul utskriftsknapp dagsoppgjør")>
    Public Property HideDaysTakingPrintButton As Boolean
        Get
            Return mHideDaysTakingPrintButton
        End Get
        Set(value As Boolean)
            If ChangeProperty(mHideDaysTakingPrintButton, value) Then OnPropertyChange("HideDaysTakingPrintButton")
        End Set
    End Property
    <PCKAttribute(PropertyType.Native, "", 50, "IBAN")>
    Public Property IBAN As String
        Get
            Return mIBAN
        End Get
        Set(value As String)
            If ChangeProperty(mIBAN, value) Then OnPropertyChange("IBAN")
        End Set
    End Property
    ''' <summary>
    ''' Defaults to 0 in all three default places, so an unset row gives 0 rather than a usable baud
    ''' rate.
    ''' </summary>
    <PCKAttribute(PropertyType.Native, "", 100, "Terminal baudrate")>
    Public Property ITUBaudRate As Integer
        Get
            Return mITUBaudRate
        End Get
        Set(value As Integer)
            If ChangeProperty(mITUBaudRate, value) Then OnPropertyChange("ITUBaudRate")
        End Set
    End Property
    <PCKAttribute(PropertyType.Native, "", 50, "Terminal COM-port")>
    Public Property ITUComPort As String
        Get
            Return mITUComPort
        End Get
        Set(value As String)
            If ChangeProperty(mITUComPort, value) Then OnPropertyChange("ITUComPort")
        End Set
    End Property
    <PCKAttribute(PropertyType.Native, "", 50, "Terminal operatør")>
    Public Property ITUOperator As String
        Get
            Return mITUOperator
        End Get
        Set(value As String)
            If ChangeProperty(mITUOperator, value) Then OnPropertyChange("ITUOperator")
        End Set
    End Property
    <PCKAttribute(PropertyType.Native, "", 100, "Terminal popup")>
    Public Property ITUPopup As Boolean
        Get
            Return mITUPopup
        End Get
        Set(value As Boolean)
            If ChangeProperty(mITUPopup, value) Then OnPropertyChange("ITUPopup")
        End Set
    End Property
    <PCKAttribute(PropertyType.Native, "", 100, "Ta med kunderabatt på faktura")>
    Public Property IncludeInvoiceCustomerDiscount As Boolean
        Get
            Return mIncludeInvoiceCustomerDiscount
        End Get
        Set(value As Boolean)
            If ChangeProperty(mIncludeInvoiceCustomerDiscount, value) Then OnPropertyChange("IncludeInvoiceCustomerDiscount")
        End Set
    End Property
    <PCKAttribute(PropertyType.Native, "", 100, "Sett fakturadato")>
    Public Property InitInvoiceDate As Boolean
        Get
            Return mInitInvoiceDate
        End Get
        Set(value As Boolean)
            If ChangeProperty(mInitInvoiceDate, value) Then OnPropertyChange("InitInvoiceDate")
        End Set
    End Property
    ''' <summary>
    ''' Decimal amount with default 0, stored at two decimals.
    ''' </summary>
    <PCKAttribute(PropertyType.Native, "", 100, "Fakturagebyr")>
    Public Property InvoiceFeeAmount As Decimal
        Get
            Return mInvoiceFeeAmount
        End Get
        Set(value As Decimal)
            If ChangeProperty(mInvoiceFeeAmount, value) Then OnPropertyChange("InvoiceFeeAmount")
        End Set
    End Property
    ''' <summary>
    ''' Decimal with default 0, stored at two decimals.
    ''' </summary>
    <PCKAttribute(PropertyType.Native, "", 100, "Grense fakturagebyr")>
    Public Property InvoiceFeeThreshold As Decimal
        Get
            Return mInvoiceFeeThreshold
        End Get
        Set(value As Decimal)
            If ChangeProperty(mInvoiceFeeThreshold, value) Then OnPropertyChange("InvoiceFeeThreshold")
        End Set
    End Property
    <PCKAttribute(PropertyType.Native, "", 100, "Terminal spør om ekstra")>
    Public Property ItuAskExtra As Boolean
        Get
            Return mItuAskExtra
        End Get
        Set(value As Boolean)
            If ChangeProperty(mItuAskExtra, value) Then OnPropertyChange("ItuAskExtra")
        End Set
    End Property
    <PCKAttribute(PropertyType.Native, "", 50, "Terminal passord")>
    Public Property ItuPassword As String
        Get
            Return mItuPassword
        End Get
        Set(value As String)
            If ChangeProperty(mItuPassword, value) Then OnPropertyChange("ItuPassword")
        End Set
    End Property
    <PCKAttribute(PropertyType.Native, "", 50, "Kodabas kundenr.")>
    Public Property KodabasCustomerNo As String
        Get
            Return mKodabasCustomerNo
        End Get
        Set(value As String)
            If ChangeProperty(mKodabasCustomerNo, value) Then OnPropertyChange("KodabasCustomerNo")
        End Set
    End Property
    <PCKAttribute(PropertyType.Native, "", 50, "Kodabas passord")>
    Public Property KodabasPassword As String
        Get
            Return mKodabasPassword
        End Get
        Set(value As String)
            If ChangeProperty(mKodabasPassword, value) Then OnPropertyChange("KodabasPassword")
        End Set
    End Property
    <PCKAttribute(PropertyType.Native, "", 50, "Kodabas sti")>
    Public Property KodabasPath As String
        Get
            Return mKodabasPath
        End Get
        Set(value As String)
            If ChangeProperty(mKodabasPath, value) Then OnPropertyChange("KodabasPath")
        End Set
    End Property
    <PCKAttribute(PropertyType.Native, "", 100, "Etiketter med nettopris")>
    Public Property LabelsWithNetPrice As Boolean
        Get
            Return mLabelsWithNetPrice
        End Get
        Set(value As Boolean)
            If ChangeProperty(mLabelsWithNetPrice, value) Then OnPropertyChange("LabelsWithNetPrice")
        End Set
    End Property
    <PCKAttribute(PropertyType.Native, "", 50, "Vedlikeholdspassord")>
    Public Property MaintenancePassword As String
        Get
            Return mMaintenancePassword
        End Get
        Set(value As String)
            If ChangeProperty(mMaintenancePassword, value) Then OnPropertyChange("MaintenancePassword")
        End Set
    End Property
    ''' <summary>
    ''' A string, so for example "9" compares greater than "10" in ordinal order. The class itself
    ''' never compares the two.
    ''' </summary>
    <PCKAttribute(PropertyType.Native, "", 50, "Høyeste neste varenr.")>
    Public Property MaxNextArtNo As String
        Get
            Return mMaxNextArtNo
        End Get
        Set(value As String)
            If ChangeProperty(mMaxNextArtNo, value) Then OnPropertyChange("MaxNextArtNo")
        End Set
    End Property
    <PCKAttribute(PropertyType.Native, "", 50, "Laveste neste varenr.")>
    Public Property MinNextArtNo As String
        Get
            Return mMinNextArtNo
        End Get
        Set(value As String)
            If ChangeProperty(mMinNextArtNo, value) Then OnPropertyChange("MinNextArtNo")
        End Set
    End Property
    ''' <summary>
    ''' Starts at 0, not 1 like the counters in the first block.
    ''' </summary>
    <PCKAttribute(PropertyType.Native, "", 100, "Neste webjournalnr.")>
    Public Property NextWebJournalNo As Integer
        Get
            Return mNextWebJournalNo
        End Get
        Set(value As Integer)
            If ChangeProperty(mNextWebJournalNo, value) Then OnPropertyChange("NextWebJournalNo")
        End Set
    End Property
    <PCKAttribute(PropertyType.Native, "", 50, "Filnavn ordreimport")>
    Public Property OrderImportFileName As String
        Get
            Return mOrderImportFileName
        End Get
        Set(value As String)
            If ChangeProperty(mOrderImportFileName, value) Then OnPropertyChange("OrderImportFileName")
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
    <PCKAttribute(PropertyType.Native, "", 100, "Poster mva")>
    Public Property PostVat As Boolean
        Get
            Return mPostVat
        End Get
        Set(value As Boolean)
            If ChangeProperty(mPostVat, value) Then OnPropertyChange("PostVat")
        End Set
    End Property
    <PCKAttribute(PropertyType.Native, "", 50, "Tekst forskuddsbetalt")>
    Public Property PrePayedText As String
        Get
            Return mPrePayedText
        End Get
        Set(value As String)
            If ChangeProperty(mPrePayedText, value) Then OnPropertyChange("PrePayedText")
        End Set
    End Property
    <PCKAttribute(PropertyType.Native, "", 50, "Tekst forskudd")>
    Public Property PrePaymentText As String
        Get
            Return mPrePaymentText
        End Get
        Set(value As String)
            If ChangeProperty(mPrePaymentText, value) Then OnPropertyChange("PrePaymentText")
        End Set
    End Property
    ''' <summary>
    ''' Decimal limit with default 0, stored at two decimals.
    ''' </summary>
    <PCKAttribute(PropertyType.Native, "", 100, "Grense tilgodelapp")>
    Public Property RefundNoteLimit As Decimal
        Get
            Return mRefundNoteLimit
        End Get
        Set(value As Decimal)
            If ChangeProperty(mRefundNoteLimit, value) Then OnPropertyChange("RefundNoteLimit")
        End Set
    End Property
    <PCKAttribute(PropertyType.Native, "", 50, "E-post purring")>
    Public Property ReminderEmail As String
        Get
            Return mReminderEmail
        End Get
        Set(value As String)
            If ChangeProperty(mReminderEmail, value) Then OnPropertyChange("ReminderEmail")
        End Set
    End Property
    <PCKAttribute(PropertyType.Native, "", 50, "Passord purring")>
    Public Property ReminderPassword As String
        Get
            Return mReminderPassword
        End Get
        Set(value As String)
            If ChangeProperty(mReminderPassword, value) Then OnPropertyChange("ReminderPassword")
        End Set
    End Property
    <PCKAttribute(PropertyType.Native, "", 50, "Bruker purring")>
    Public Property ReminderUsername As String
        Get
            Return mReminderUsername
        End Get
        Set(value As String)
            If ChangeProperty(mReminderUsername, value) Then OnPropertyChange("ReminderUsername")
        End Set
    End Property
    <PCKAttribute(PropertyType.Native, "", 50, "SMS-numre dagsoppgjør")>
    Public Property SMSNumbersDaysTakingReport As String
        Get
            Return mSMSNumbersDaysTakingReport
        End Get
        Set(value As String)
            If ChangeProperty(mSMSNumbersDaysTakingReport, value) Then OnPropertyChange("SMSNumbersDaysTakingReport")
        End Set
    End Property
    <PCKAttribute(PropertyType.Native, "", 50, "SMS-passord dagsoppgjør")>
    Public Property SMSPasswordDaysTakingReport As String
        Get
            Return mSMSPasswordDaysTakingReport
        End Get
        Set(value As String)
            If ChangeProperty(mSMSPasswordDaysTakingReport, value) Then OnPropertyChange("SMSPasswordDaysTakingReport")
        End Set
    End Property
    <PCKAttribute(PropertyType.Native, "", 100, "Vis A4-knapp")>
    Public Property ShowA4Button As Boolean
        Get
            Return mShowA4Button
        End Get
        Set(value As Boolean)
            If ChangeProperty(mShowA4Button, value) Then OnPropertyChange("ShowA4Button")
        End Set
    End Property
    <PCKAttribute(PropertyType.Native, "", 100, "Vis alle parkerte ordre")>
    Public Property ShowAllParkedOrders As Boolean
        Get
            Return mShowAllParkedOrders
        End Get
        Set(value As Boolean)
            If ChangeProperty(mShowAllParkedOrders, value) Then OnPropertyChange("ShowAllParkedOrders")
        End Set
    End Property
    <PCKAttribute(PropertyType.Native, "", 100, "Vis ansatt på dagsstatistikk")>
    Public Property ShowEmployeeOnDailyStatistics As Boolean
        Get
            Return mShowEmployeeOnDailyStatistics
        End Get
        Set(value As Boolean)
            If ChangeProperty(mShowEmployeeOnDailyStatistics, value) Then OnPropertyChange("ShowEmployeeOnDailyStatistics")
        End Set
    End Property
    ''' <summary>
    ''' A separate column from OrderTemplateID in the first block; both default to 0 and nothing
    ''' links them.
    ''' </summary>
    <PCKAttribute(PropertyType.Native, "", 100, "Standard ordremal")>
    Public Property StdOrderTemplateID As Integer
        Get
            Return mStdOrderTemplateID
        End Get
        Set(value As Integer)
            If ChangeProperty(mStdOrderTemplateID, value) Then OnPropertyChange("StdOrderTemplateID")
        End Set
    End Property
    <PCKAttribute(PropertyType.Native, "", 100, "Bruk intern e-post")>
    Public Property UseInternalEmail As Boolean
        Get
            Return mUseInternalEmail
        End Get
        Set(value As Boolean)
            If ChangeProperty(mUseInternalEmail, value) Then OnPropertyChange("UseInternalEmail")
        End Set
    End Property
    <PCKAttribute(PropertyType.Native, "", 100, "Bekreft endring av avdeling/prosjekt/objekt")>
    Public Property VerifyUpdateDepProAcObj As Boolean
        Get
            Return mVerifyUpdateDepProAcObj
        End Get
        Set(value As Boolean)
            If ChangeProperty(mVerifyUpdateDepProAcObj, value) Then OnPropertyChange("VerifyUpdateDepProAcObj")
        End Set
    End Property
    <PCKAttribute(PropertyType.Native, "", 50, "Besøksadresse")>
    Public Property VisitingAddress As String
        Get
            Return mVisitingAddress
        End Get
        Set(value As String)
            If ChangeProperty(mVisitingAddress, value) Then OnPropertyChange("VisitingAddress")
        End Set
    End Property
    <PCKAttribute(PropertyType.Native, "", 50, "Besøkssted")>
    Public Property VisitingCity As String
        Get
            Return mVisitingCity
        End Get
        Set(value As String)
            If ChangeProperty(mVisitingCity, value) Then OnPropertyChange("VisitingCity")
        End Set
    End Property
    <PCKAttribute(PropertyType.Native, "", 50, "Besøkspostnr.")>
    Public Property VisitingZip As String
        Get
            Return mVisitingZip
        End Get
        Set(value As String)
            If ChangeProperty(mVisitingZip, value) Then OnPropertyChange("VisitingZip")
        End Set
    End Property
    <PCKAttribute(PropertyType.Native, "", 100, "Servitører")>
    Public Property Waiters As Integer
        Get
            Return mWaiters
        End Get
        Set(value As Integer)
            If ChangeProperty(mWaiters, value) Then OnPropertyChange("Waiters")
        End Set
    End Property
    <PCKAttribute(PropertyType.Native, "", 50, "Web FTP passord")>
    Public Property WebFtpPassword As String
        Get
            Return mWebFtpPassword
        End Get
        Set(value As String)
            If ChangeProperty(mWebFtpPassword, value) Then OnPropertyChange("WebFtpPassword")
        End Set
    End Property
    <PCKAttribute(PropertyType.Native, "", 50, "Web FTP server")>
    Public Property WebFtpServer As String
        Get
            Return mWebFtpServer
        End Get
        Set(value As String)
            If ChangeProperty(mWebFtpServer, value) Then OnPropertyChange("WebFtpServer")
        End Set
    End Property
    <PCKAttribute(PropertyType.Native, "", 50, "Web FTP bruker")>
    Public Property WebFtpUser As String
        Get
            Return mWebFtpUser
        End Get
        Set(value As String)
            If ChangeProperty(mWebFtpUser, value) Then OnPropertyChange("WebFtpUser")
        End Set
    End Property
    <PCKAttribute(PropertyType.Native, "", 100, "Bilder til web")>
    Public Property WebImages As Boolean
        Get
            Return mWebImages
        End Get
        Set(value As Boolean)
            If ChangeProperty(mWebImages, value) Then OnPropertyChange("WebImages")
        End Set
    End Property
    <PCKAttribute(PropertyType.Native, "", 100, "Send omsetning til dashbord")>
    Public Property SendTurnover As Boolean
        Get
            Return mSendTurnover
        End Get
        Set(value As Boolean)
            If ChangeProperty(mSendTurnover, value) Then OnPropertyChange("SendTurnover")
        End Set
    End Property
    <PCKAttribute(PropertyType.Native, "", 50, "Dashbord adresse")>
    Public Property DashboardRESTUrl As String
        Get
            Return mDashboardRESTUrl
        End Get
        Set(value As String)
            If ChangeProperty(mDashboardRESTUrl, value) Then OnPropertyChange("DashboardRESTUrl")
        End Set
    End Property
    ''' <summary>
    ''' Enum from ITUForm, stored as an int with default 0.
    ''' </summary>
    <PCKAttribute(PropertyType.Native, "", 100, "Terminalprotokoll")>
    Public Property ItuProtocol As ITUForm.ProtocolEnum
        Get
            Return mItuProtocol
        End Get
        Set(value As ITUForm.ProtocolEnum)
            If ChangeProperty(mItuProtocol, value) Then OnPropertyChange("ItuProtocol")
        End Set
    End Property
    ''' <summary>
    ''' An int-backed MessagesLanguage, separate from the CultureSpecificLanguage string, although
    ''' both are labelled "Språk".
    ''' </summary>
    <PCKAttribute(PropertyType.Native, "", 100, "Språk")>
    Public Property Language As MessagesLanguage
        Get
            Return mLanguage
        End Get
        Set(value As MessagesLanguage)
            If ChangeProperty(mLanguage, value) Then OnPropertyChange("Language")
        End Set
    End Property
    ''' <summary>
    ''' Enum from Reminders.ElectronicReminders, stored as an int with default 0.
    ''' </summary>
    <PCKAttribute(PropertyType.Native, "", 100, "Purreformat")>
    Public Property ReminderFormat As Reminders.ElectronicReminders.ReminderFormat
        Get
            Return mReminderFormat
        End Get
        Set(value As Reminders.ElectronicReminders.ReminderFormat)
            If ChangeProperty(mReminderFormat, value) Then OnPropertyChange("ReminderFormat")
        End Set
    End Property
    ''' <summary>
    ''' Stored as an int. The cleared value is 0, assigned without CType in ClearMe.
    ''' </summary>
    <PCKAttribute(PropertyType.Native, "", 100, "Web synkroniseringsoppsett")>
    Public Property WebSyncLayout As WebSyncLayout
        Get
            Return mWebSyncLayout
        End Get
        Set(value As WebSyncLayout)
            If ChangeProperty(mWebSyncLayout, value) Then OnPropertyChange("WebSyncLayout")
        End Set
    End Property
    ''' <summary>
    ''' Same storage as Logo: PNG bytes in an image column, Nothing for NULL.
    ''' </summary>
    <PCKAttribute(PropertyType.Native, "", 100, "Lokal logo")>
    Public Property LocalLogo As Image
        Get
            Return mLocalLogo
        End Get
        Set(value As Image)
            If ChangeProperty(mLocalLogo, value) Then OnPropertyChange("LocalLogo")
        End Set
    End Property
#End Region

#Region "Database"
    ''' <summary>
    ''' Builds a new array on every read, so callers can change the returned array without affecting
    ''' later reads.
    ''' </summary>
    Friend Shared ReadOnly Property Columns As ColumnDef()
        Get
            ' The column list must stay in step with FetchMe's select list and ordinals, SaveMe's
            ' insert and update text, and its parameters. The first entry, SetupID, is the only
            ' one whose third argument is True. Entries with a fifth argument give the default
            ' text; string and image columns give none.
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
                New ColumnDef("ColorName", "nvarchar(50)", False),
                New ColumnDef("Name2", "nvarchar(100)", False),
                New ColumnDef("MailingAddress", "nvarchar(100)", False),
                New ColumnDef("MailingZip", "nvarchar(20)", False),
                New ColumnDef("Telephone", "nvarchar(50)", False),
                New ColumnDef("Telefax", "nvarchar(50)", False),
                New ColumnDef("CompanyNo", "nvarchar(50)", False),
                New ColumnDef("CompanyEmail", "nvarchar(100)", False),
                New ColumnDef("CompanyWeb", "nvarchar(100)", False),
                New ColumnDef("BankAccount", "nvarchar(50)", False),
                New ColumnDef("Logo", "image", False),
                New ColumnDef("DitributorName", "nvarchar(100)", False),
                New ColumnDef("DistributorPhone", "nvarchar(50)", False),
                New ColumnDef("Printer", "nvarchar(200)", False),
                New ColumnDef("CashPrinter", "nvarchar(200)", False),
                New ColumnDef("LabelPrinter", "nvarchar(200)", False),
                New ColumnDef("InvoicePrinter", "nvarchar(200)", False),
                New ColumnDef("PickingListPrinter", "nvarchar(200)", False),
                New ColumnDef("ExtraPrinter1", "nvarchar(200)", False),
                New ColumnDef("ExtraPrinter2", "nvarchar(200)", False),
                New ColumnDef("ExtraPrinter3", "nvarchar(200)", False),
                New ColumnDef("ExtraPrinter4", "nvarchar(200)", False),
                New ColumnDef("ExtraPrinter5", "nvarchar(200)", False),
                New ColumnDef("ExtraPrinter6", "nvarchar(200)", False),
                New ColumnDef("CashCustomer", "int", False, False, "0"),
                New ColumnDef("UserCashCustomer", "int", False, False, "0"),
                New ColumnDef("LocationID", "int", False, False, "0"),
                New ColumnDef("ShippingMethodId", "int", False, False, "0"),
                New ColumnDef("OrderTemplateID", "int", False, False, "0"),
                New ColumnDef("DeliveredOrderTemplateId", "int", False, False, "0"),
                New ColumnDef("ArticleLabelLayoutID", "int", False, False, "0"),
                New ColumnDef("GiftCardArticleID", "int", False, False, "0"),
                New ColumnDef("CentralizedGiftCardId", "int", False, False, "0"),
                New ColumnDef("PrePaymentArticleID", "int", False, False, "0"),
                New ColumnDef("GiftCardThreshold", "decimal(18,4)", False, False, "0"),
                New ColumnDef("FavoutitesGroup", "int", False, False, "0"),
                New ColumnDef("Field1OrderForm", "nvarchar(100)", False),
                New ColumnDef("ReducedVatName", "nvarchar(50)", False),
                New ColumnDef("AlternativePriceName", "nvarchar(50)", False),
                New ColumnDef("CustomerScreenNo", "int", False, False, "0"),
                New ColumnDef("CustomerScreenImageCatalog", "nvarchar(200)", False),
                New ColumnDef("CustomerScreenInterval", "int", False, False, "0"),
                New ColumnDef("InactivityTimer", "int", False, False, "0"),
                New ColumnDef("DashboardCode", "nvarchar(100)", False),
                New ColumnDef("OpenCashDrawerHexString", "nvarchar(100)", False),
                New ColumnDef("OrderClearPassword", "nvarchar(50)", False),
                New ColumnDef("OrderTotalLayout", "int", False, False, "0"),
                New ColumnDef("DataGridViewEnterKeyCashOrder", "int", False, False, "0"),
                New ColumnDef("CurrencyInUse", "int", False, False, "0"),
                New ColumnDef("AskRecalc", "bit", False, False, "0"),
                New ColumnDef("AskReference", "bit", False, False, "0"),
                New ColumnDef("AutoCompleteSale", "bit", False, False, "0"),
                New ColumnDef("CanEditOrderInfo", "bit", False, False, "0"),
                New ColumnDef("DefaultAlternativeTax", "bit", False, False, "0"),
                New ColumnDef("DoNotMergeOrderLines", "bit", False, False, "0"),
                New ColumnDef("DoNotShowEmployeeButtons", "bit", False, False, "0"),
                New ColumnDef("HideFavourites", "bit", False, False, "0"),
                New ColumnDef("NewSaveGetButton", "bit", False, False, "0"),
                New ColumnDef("NoEplToCount", "bit", False, False, "0"),
                New ColumnDef("NoOrderdocumentsCashOrder", "bit", False, False, "0"),
                New ColumnDef("PickingListWhenParked", "bit", False, False, "0"),
                New ColumnDef("RememberCashEmployee", "bit", False, False, "0"),
                New ColumnDef("RequireFullPayment", "bit", False, False, "0"),
                New ColumnDef("ShowAlternativePrice", "bit", False, False, "0"),
                New ColumnDef("ShowAlternativesButton", "bit", False, False, "0"),
                New ColumnDef("ShowCashOrdersOfTodayButton", "bit", False, False, "0"),
                New ColumnDef("ShowExVat", "bit", False, False, "0"),
                New ColumnDef("ShowGiftAmount", "bit", False, False, "0"),
                New ColumnDef("ShowPickingListComment", "bit", False, False, "0"),
                New ColumnDef("ShowReducedVatButton", "bit", False, False, "0"),
                New ColumnDef("ShowReturnAmount", "bit", False, False, "0"),
                New ColumnDef("PCKService", "bit", False, False, "0"),
                New ColumnDef("ITUInUse", "bit", False, False, "0"),
                New ColumnDef("ItuDriver", "int", False, False, "0"),
                New ColumnDef("CashMachineType", "int", False, False, "0"),
                New ColumnDef("CashMachineConString", "nvarchar(200)", False),
                New ColumnDef("WeightInUse", "bit", False, False, "0"),
                New ColumnDef("WeightPort", "nvarchar(20)", False),
                New ColumnDef("WeightBaudRate", "int", False, False, "9600"),
                New ColumnDef("WeightParity", "int", False, False, "0"),
                New ColumnDef("WeightBits", "int", False, False, "8"),
                New ColumnDef("WeightStopBits", "int", False, False, "1"),
                New ColumnDef("WeightHandShake", "int", False, False, "0"),
                New ColumnDef("WeightMinValue", "decimal(18,4)", False, False, "0"),
                New ColumnDef("WeightStartPos", "int", False, False, "0"),
                New ColumnDef("WeightLength", "int", False, False, "0"),
                New ColumnDef("WeightDecimalSeparator", "nvarchar(5)", False),
                New ColumnDef("WeightCommand", "nvarchar(50)", False),
                New ColumnDef("WeightFactor", "decimal(18,4)", False, False, "1"),
                New ColumnDef("WeightSendSuffix", "nvarchar(20)", False),
                New ColumnDef("WeightReceiveTerminator", "nvarchar(20)", False),
                New ColumnDef("WeightReadTimeout", "int", False, False, "0"),
                New ColumnDef("WeightReadRetries", "int", False, False, "0"),
                New ColumnDef("DisplayInUse", "bit", False, False, "0"),
                New ColumnDef("DisplayComPort", "nvarchar(20)", False),
                New ColumnDef("DisplayBaudRate", "int", False, False, "9600"),
                New ColumnDef("DisplayWidth", "int", False, False, "20"),
                New ColumnDef("DisplayInitHexString", "nvarchar(100)", False),
                New ColumnDef("DisplayHomeHexString", "nvarchar(100)", False),
                New ColumnDef("DisplayHandskake", "int", False, False, "0"),
                New ColumnDef("DisplayWelcomeLine1", "nvarchar(50)", False),
                New ColumnDef("DisplayWelcomeLine2", "nvarchar(50)", False),
                New ColumnDef("AccountingJournalType", "int", False, False, "0"),
                New ColumnDef("AccountingJournalUsername", "nvarchar(100)", False),
                New ColumnDef("AccountingJournalPassword", "nvarchar(100)", False),
                New ColumnDef("AccountantEmail", "nvarchar(100)", False),
                New ColumnDef("VoucherTypeGeneral", "int", False, False, "0"),
                New ColumnDef("VoucherTypeInvoice", "int", False, False, "0"),
                New ColumnDef("VoucherTypeCreditNote", "int", False, False, "0"),
                New ColumnDef("NextInvoiceNo", "int", False, False, "1"),
                New ColumnDef("NextCashSpecificationNo", "int", False, False, "1"),
                New ColumnDef("NextCashJournalNo", "int", False, False, "1"),
                New ColumnDef("NextInvoiceJournalNo", "int", False, False, "1"),
                New ColumnDef("CashAccount", "int", False, False, "0"),
                New ColumnDef("CashWithDrawalAccount", "int", False, False, "0"),
                New ColumnDef("RoundingAccount", "int", False, False, "0"),
                New ColumnDef("ReturnAccount", "int", False, False, "0"),
                New ColumnDef("GiftAccount", "int", False, False, "0"),
                New ColumnDef("DaysTakingDifferenceAccount", "int", False, False, "0"),
                New ColumnDef("StandardAccountingBankAccount", "int", False, False, "0"),
                New ColumnDef("CashMachineAccount", "int", False, False, "0"),
                New ColumnDef("SentToBookingAccount", "int", False, False, "0"),
                New ColumnDef("InvoiceFeeAccount", "int", False, False, "0"),
                New ColumnDef("InvoiceFeeFreeAccount", "int", False, False, "0"),
                New ColumnDef("InvoiceFeeVatID", "int", False, False, "0"),
                New ColumnDef("mCash_Account", "int", False, False, "0"),
                New ColumnDef("ExtraAccount", "int", False, False, "0"),
                New ColumnDef("BankInterimAccount", "int", False, False, "0"),
                New ColumnDef("BackupPath", "nvarchar(200)", False),
                New ColumnDef("DefaultEmail", "nvarchar(100)", False),
                New ColumnDef("SMSPassword", "nvarchar(100)", False),
                New ColumnDef("DepartmentID", "int", False, False, "0"),
                New ColumnDef("StandardDepartmentID", "int", False, False, "0"),
                New ColumnDef("AccountingJournalAgreementNo", "nvarchar(200)", False),
                New ColumnDef("AccountingJournalPath", "nvarchar(200)", False),
                New ColumnDef("AlternativesInPlInfo", "bit", False, False, "0"),
                New ColumnDef("ArticleExportFileName", "nvarchar(200)", False),
                New ColumnDef("ArticlesFromCashPassword", "nvarchar(200)", False),
                New ColumnDef("AskOrderCount", "bit", False, False, "0"),
                New ColumnDef("AskOrderCountOnPark", "bit", False, False, "0"),
                New ColumnDef("AutoItuReconciliation", "bit", False, False, "0"),
                New ColumnDef("AutomaticInvoiceFee", "bit", False, False, "0"),
                New ColumnDef("BIC", "nvarchar(200)", False),
                New ColumnDef("BackupAfterDaystaking", "bit", False, False, "0"),
                New ColumnDef("BackupEmail", "nvarchar(200)", False),
                New ColumnDef("BackupFTPCatalog", "nvarchar(200)", False),
                New ColumnDef("BackupFTPPort", "int", False, False, "0"),
                New ColumnDef("BackupFTPPsw", "nvarchar(200)", False),
                New ColumnDef("BackupFTPServer", "nvarchar(200)", False),
                New ColumnDef("BackupFTPUser", "nvarchar(200)", False),
                New ColumnDef("BestSellerCatalog", "nvarchar(200)", False),
                New ColumnDef("BestSellerPassword", "nvarchar(200)", False),
                New ColumnDef("BestSellerPort", "int", False, False, "0"),
                New ColumnDef("BestSellerUsername", "nvarchar(200)", False),
                New ColumnDef("BestsellerPath", "nvarchar(200)", False),
                New ColumnDef("BestsellerServer", "nvarchar(200)", False),
                New ColumnDef("CompanyInfo", "nvarchar(200)", False),
                New ColumnDef("CountedCashVerifyLimit", "decimal(18,2)", False, False, "0"),
                New ColumnDef("DaysTakingPassword", "nvarchar(200)", False),
                New ColumnDef("DefaultAccountingJournalPath", "nvarchar(200)", False),
                New ColumnDef("ExchangePassword", "nvarchar(200)", False),
                New ColumnDef("ExchangeUser", "nvarchar(200)", False),
                New ColumnDef("ExchangeWSUrl", "nvarchar(200)", False),
                New ColumnDef("Gln", "nvarchar(200)", False),
                New ColumnDef("HiddenDaysTaking", "bit", False, False, "0"),
                New ColumnDef("HideDaysTakingPrintButton", "bit", False, False, "0"),
                New ColumnDef("IBAN", "nvarchar(200)", False),
                New ColumnDef("ITUBaudRate", "int", False, False, "0"),
                New ColumnDef("ITUComPort", "nvarchar(200)", False),
                New ColumnDef("ITUOperator", "nvarchar(200)", False),
                New ColumnDef("ITUPopup", "bit", False, False, "0"),
                New ColumnDef("IncludeInvoiceCustomerDiscount", "bit", False, False, "0"),
                New ColumnDef("InitInvoiceDate", "bit", False, False, "0"),
                New ColumnDef("InvoiceFeeAmount", "decimal(18,2)", False, False, "0"),
                New ColumnDef("InvoiceFeeThreshold", "decimal(18,2)", False, False, "0"),
                New ColumnDef("ItuAskExtra", "bit", False, False, "0"),
                New ColumnDef("ItuPassword", "nvarchar(200)", False),
                New ColumnDef("KodabasCustomerNo", "nvarchar(200)", False),
                New ColumnDef("KodabasPassword", "nvarchar(200)", False),
                New ColumnDef("KodabasPath", "nvarchar(200)", False),
                New ColumnDef("LabelsWithNetPrice", "bit", False, False, "0"),
                New ColumnDef("MaintenancePassword", "nvarchar(200)", False),
                New ColumnDef("MaxNextArtNo", "nvarchar(200)", False),
                New ColumnDef("MinNextArtNo", "nvarchar(200)", False),
                New ColumnDef("NextWebJournalNo", "int", False, False, "0"),
                New ColumnDef("OrderImportFileName", "nvarchar(200)", False),
                New ColumnDef("PostDepartment", "bit", False, False, "0"),
                New ColumnDef("PostVat", "bit", False, False, "0"),
                New ColumnDef("PrePayedText", "nvarchar(200)", False),
                New ColumnDef("PrePaymentText", "nvarchar(200)", False),
                New ColumnDef("RefundNoteLimit", "decimal(18,2)", False, False, "0"),
                New ColumnDef("ReminderEmail", "nvarchar(200)", False),
                New ColumnDef("ReminderPassword", "nvarchar(200)", False),
                New ColumnDef("ReminderUsername", "nvarchar(200)", False),
                New ColumnDef("SMSNumbersDaysTakingReport", "nvarchar(200)", False),
                New ColumnDef("SMSPasswordDaysTakingReport", "nvarchar(200)", False),
                New ColumnDef("ShowA4Button", "bit", False, False, "0"),
                New ColumnDef("ShowAllParkedOrders", "bit", False, False, "0"),
                New ColumnDef("ShowEmployeeOnDailyStatistics", "bit", False, False, "0"),
                New ColumnDef("StdOrderTemplateID", "int", False, False, "0"),
                New ColumnDef("UseInternalEmail", "bit", False, False, "0"),
                New ColumnDef("VerifyUpdateDepProAcObj", "bit", False, False, "0"),
                New ColumnDef("VisitingAddress", "nvarchar(200)", False),
                New ColumnDef("VisitingCity", "nvarchar(200)", False),
                New ColumnDef("VisitingZip", "nvarchar(200)", False),
                New ColumnDef("Waiters", "int", False, False, "0"),
                New ColumnDef("WebFtpPassword", "nvarchar(200)", False),
                New ColumnDef("WebFtpServer", "nvarchar(200)", False),
                New ColumnDef("WebFtpUser", "nvarchar(200)", False),
                New ColumnDef("WebImages", "bit", False, False, "0"),
                New ColumnDef("SendTurnover", "bit", False, False, "0"),
                New ColumnDef("DashboardRESTUrl", "nvarchar(200)", False),
                New ColumnDef("ItuProtocol", "int", False, False, "0"),
                New ColumnDef("Language", "int", False, False, "0"),
                New ColumnDef("ReminderFormat", "int", False, False, "0"),
                New ColumnDef("WebSyncLayout", "int", False, False, "0"),
                New ColumnDef("LocalLogo", "image", False)}
        End Get
    End Property

    ''' <summary>
    ''' Turns an image column value into an Image. A DBNull gives Nothing; any other value must be a
    ''' Byte array, or CType throws.
    ''' </summary>
    Private Shared Function BytesToImage(ByVal value As Object) As Image
        ' NULL columns map to Nothing, which SaveMe turns back into DBNull through ImageToBytes.
        If IsDBNull(value) Then Return Nothing
        ' Strømmen holdes åpen så lenge bildet lever.
        Return Image.FromStream(New IO.MemoryStream(CType(value, Byte())))
    End Function

    ''' <summary>
    ''' The counterpart to BytesToImage. It returns Object so the result can be either DBNull.Value
    ''' or a Byte array for an image parameter.
    ''' </summary>
    Private Shared Function ImageToBytes(ByVal value As Image) As Object
        ' Nothing becomes DBNull.Value, so a removed logo is stored as NULL.
        If value Is Nothing Then Return DBNull.Value
        Using ms As New IO.MemoryStream
            ' Every image is written as PNG whatever format it was loaded in, so a JPEG logo is
            ' stored as PNG after its first save.
            value.Save(ms, Imaging.ImageFormat.Png)
            ' ToArray copies the bytes out before the Using block disposes the stream.
            Return ms.ToArray
        End Using
    End Function

    ''' <summary>
    ''' Called by the base class; here it only sets mSqlId.
    ''' </summary>
    Protected Overrides Sub InitMe()
        ' Sets mSqlId, a field of ObjectBase, to this table's key column name, the same name used
        ' in the WHERE clauses below.
        mSqlId = "SetupID"
    End Sub

    ''' <summary>
    ''' Resets every field to the same defaults as the Columns defaults and the FetchMe fallbacks. A
    ''' new column needs an entry here as well, or a cleared object keeps the previous value.
    ''' </summary>
    Protected Overrides Sub ClearMe()
        mDbVersion = String.Empty
        mName = String.Empty
        mMailingCity = String.Empty
        mLicenceNo = String.Empty
        mLicenceCode = String.Empty
        ' Date.MinValue is the "no date" value that SaveMe writes as NULL.
        mExpireDate = Date.MinValue
        mUsers = 0
        mLoginName = String.Empty
        mEmployeeID = 0
        mAdminPassword = String.Empty
        ' Black, matching the fallback FetchMe uses for a NULL color column.
        mLoginButtonForeColor = Color.Black
        ' SystemColors.Control, matching FetchMe's fallback for the background color.
        mLoginButtonBackColor = SystemColors.Control
        mAutoOpenForm = 0
        mSelfServiceOrderForm = False
        mWebRegisterUrl = String.Empty
        ' WebRegister is the member with value 0, the same as the column default.
        mWebRegisterVersion = WebRegisterVersionEnum.WebRegister
        mLightVersion = False
        mApproveDaystakings = False
        mCultureSpecificLanguage = String.Empty
        mSizeName = String.Empty
        mColorName = String.Empty
        mName2 = String.Empty
        mMailingAddress = String.Empty
        mMailingZip = String.Empty
        mTelephone = String.Empty
        mTelefax = String.Empty
        mCompanyNo = String.Empty
        mCompanyEmail = String.Empty
        mCompanyWeb = String.Empty
        mBankAccount = String.Empty
        ' Drops the reference only; the image object itself is not disposed here.
        mLogo = Nothing
        mDitributorName = String.Empty
        mDistributorPhone = String.Empty
        mPrinter = String.Empty
        mCashPrinter = String.Empty
        mLabelPrinter = String.Empty
        mInvoicePrinter = String.Empty
        mPickingListPrinter = String.Empty
        mExtraPrinter1 = String.Empty
        mExtraPrinter2 = String.Empty
        mExtraPrinter3 = String.Empty
        mExtraPrinter4 = String.Empty
        mExtraPrinter5 = String.Empty
        mExtraPrinter6 = String.Empty
        mCashCustomer = 0
        mUserCashCustomer = 0
        mLocationID = 0
        mShippingMethodId = 0
        mOrderTemplateID = 0
        mDeliveredOrderTemplateId = 0
        mArticleLabelLayoutID = 0
        ' Unlike FetchMe, which drops the cached LabelLayout, this empties the existing object
        ' through its own Clear and keeps the reference.
        If mArticleLabelLayout IsNot Nothing Then mArticleLabelLayout.Clear()
        mGiftCardArticleID = 0
        mCentralizedGiftCardId = 0
        mPrePaymentArticleID = 0
        mGiftCardThreshold = 0
        mFavoutitesGroup = 0
        mField1OrderForm = String.Empty
        mReducedVatName = String.Empty
        mAlternativePriceName = String.Empty
        mCustomerScreenNo = 0
        mCustomerScreenImageCatalog = String.Empty
        mCustomerScreenInterval = 0
        mInactivityTimer = 0
        mDashboardCode = String.Empty
        mOpenCashDrawerHexString = String.Empty
        mOrderClearPassword = String.Empty
        ' CType(0, …) picks the member with value 0 for each of these three enums.
        mOrderTotalLayout = CType(0, OrderTotalLayout)
        mDataGridViewEnterKeyCashOrder = CType(0, DataGridViewEnterKeyCashOrder)
        mCurrencyInUse = CType(0, CurrencyInUse)
        mAskRecalc = False
        mAskReference = False
        mAutoCompleteSale = False
        mCanEditOrderInfo = False
        mDefaultAlternativeTax = False
        mDoNotMergeOrderLines = False
        mDoNotShowEmployeeButtons = False
        mHideFavourites = False
        mNewSaveGetButton = False
        mNoEplToCount = False
        mNoOrderdocumentsCashOrder = False
        mPickingListWhenParked = False
        mRememberCashEmployee = False
        mRequireFullPayment = False
        mShowAlternativePrice = False
        mShowAlternativesButton = False
        mShowCashOrdersOfTodayButton = False
        mShowExVat = False
        mShowGiftAmount = False
        mShowPickingListComment = False
        mShowReducedVatButton = False
        mShowReturnAmount = False
        mPCKService = False
        mITUInUse = False
        mItuDriver = CType(0, ITUForm.ItuDriverEnun)
        mCashMachineType = CType(0, CashMachine.CashMachineTypeEnum)
        mCashMachineConString = String.Empty
        mWeightInUse = False
        mWeightPort = String.Empty
        ' 9600, the same default as the column and the FetchMe fallback.
        mWeightBaudRate = 9600
        mWeightParity = CType(0, IO.Ports.Parity)
        ' Eight data bits, as in the other two default places.
        mWeightBits = 8
        ' CType(1, IO.Ports.StopBits) is StopBits.One.
        mWeightStopBits = CType(1, IO.Ports.StopBits)
        mWeightHandShake = CType(0, IO.Ports.Handshake)
        mWeightMinValue = 0
        mWeightStartPos = 0
        mWeightLength = 0
        mWeightDecimalSeparator = String.Empty
        mWeightCommand = String.Empty
        ' Factor 1, not 0, as in the column default.
        mWeightFactor = 1D
        mWeightSendSuffix = String.Empty
        mWeightReceiveTerminator = String.Empty
        mWeightReadTimeout = 0
        mWeightReadRetries = 0
        mDisplayInUse = False
        mDisplayComPort = String.Empty
        mDisplayBaudRate = 9600
        ' Width 20, the same as the column default.
        mDisplayWidth = 20
        mDisplayInitHexString = String.Empty
        mDisplayHomeHexString = String.Empty
        mDisplayHandskake = CType(0, IO.Ports.Handshake)
        mDisplayWelcomeLine1 = String.Empty
        mDisplayWelcomeLine2 = String.Empty
        mAccountingJournalType = CType(0, AccountingJournalTypeEnum)
        mAccountingJournalUsername = String.Empty
        mAccountingJournalPassword = String.Empty
        mAccountantEmail = String.Empty
        mVoucherTypeGeneral = 0
        mVoucherTypeInvoice = 0
        mVoucherTypeCreditNote = 0
        ' The four counters restart at 1 when cleared.
        mNextInvoiceNo = 1
        mNextCashSpecificationNo = 1
        mNextCashJournalNo = 1
        mNextInvoiceJournalNo = 1
        mCashAccount = 0
        mCashWithDrawalAccount = 0
        mRoundingAccount = 0
        mReturnAccount = 0
        mGiftAccount = 0
        mDaysTakingDifferenceAccount = 0
        mStandardAccountingBankAccount = 0
        mCashMachineAccount = 0
        mSentToBookingAccount = 0
        mInvoiceFeeAccount = 0
        mInvoiceFeeFreeAccount = 0
        mInvoiceFeeVatID = 0
        mmCash_Account = 0
        mExtraAccount = 0
        mBankInterimAccount = 0
        mBackupPath = String.Empty
        mDefaultEmail = String.Empty
        mSMSPassword = String.Empty
        mDepartmentID = 0
        ' Both department caches are emptied through their own Clear, not set to Nothing.
        If mDepartment IsNot Nothing Then mDepartment.Clear()
        mStandardDepartmentID = 0
        If mStandardDepartment IsNot Nothing Then mStandardDepartment.Clear()
        mAccountingJournalAgreementNo = String.Empty
        mAccountingJournalPath = String.Empty
        mAlternativesInPlInfo = False
        mArticleExportFileName = String.Empty
        mArticlesFromCashPassword = String.Empty
        mAskOrderCount = False
        mAskOrderCountOnPark = False
        mAutoItuReconciliation = False
        mAutomaticInvoiceFee = False
        mBIC = String.Empty
        mBackupAfterDaystaking = False
        mBackupEmail = String.Empty
        mBackupFTPCatalog = String.Empty
        mBackupFTPPort = 0
        mBackupFTPPsw = String.Empty
        mBackupFTPServer = String.Empty
        mBackupFTPUser = String.Empty
        mBestSellerCatalog = String.Empty
        mBestSellerPassword = String.Empty
        mBestSellerPort = 0
        mBestSellerUsername = String.Empty
        mBestsellerPath = String.Empty
        mBestsellerServer = String.Empty
        mCompanyInfo = String.Empty
        mCountedCashVerifyLimit = 0
        mDaysTakingPassword = String.Empty
        mDefaultAccountingJournalPath = String.Empty
        mExchangePassword = String.Empty
        mExchangeUser = String.Empty
        mExchangeWSUrl = String.Empty
        mGln = String.Empty
        mHiddenDaysTaking = False
        mHideDaysTakingPrintButton = False
        mIBAN = String.Empty
        mITUBaudRate = 0
        mITUComPort = String.Empty
        mITUOperator = String.Empty
        mITUPopup = False
        mIncludeInvoiceCustomerDiscount = False
        mInitInvoiceDate = False
        mInvoiceFeeAmount = 0
        mInvoiceFeeThreshold = 0
        mItuAskExtra = False
        mItuPassword = String.Empty
        mKodabasCustomerNo = String.Empty
        mKodabasPassword = String.Empty
        mKodabasPath = String.Empty
        mLabelsWithNetPrice = False
        mMaintenancePassword = String.Empty
        mMaxNextArtNo = String.Empty
        mMinNextArtNo = String.Empty
        ' This counter clears to 0, matching its column default.
        mNextWebJournalNo = 0
        mOrderImportFileName = String.Empty
        mPostDepartment = False
        mPostVat = False
        mPrePayedText = String.Empty
        mPrePaymentText = String.Empty
        mRefundNoteLimit = 0
        mReminderEmail = String.Empty
        mReminderPassword = String.Empty
        mReminderUsername = String.Empty
        mSMSNumbersDaysTakingReport = String.Empty
        mSMSPasswordDaysTakingReport = String.Empty
        mShowA4Button = False
        mShowAllParkedOrders = False
        mShowEmployeeOnDailyStatistics = False
        mStdOrderTemplateID = 0
        mUseInternalEmail = False
        mVerifyUpdateDepProAcObj = False
        mVisitingAddress = String.Empty
        mVisitingCity = String.Empty
        mVisitingZip = String.Empty
        mWaiters = 0
        mWebFtpPassword = String.Empty
        mWebFtpServer = String.Empty
        mWebFtpUser = String.Empty
        mWebImages = False
        mSendTurnover = False
        mDashboardRESTUrl = String.Empty
        ' The four last enum fields are cleared with a bare 0. That relies on the implicit
        ' conversion Visual Basic allows for literal 0.
        mItuProtocol = 0
        mLanguage = 0
        mReminderFormat = 0
        mWebSyncLayout = 0
        ' Drops the local logo reference without disposing it.
        mLocalLogo = Nothing
    End Sub

    ''' <summary>
    ''' Deletes by SetupID, then clears the shared cache so later Shared reads reload.
    ''' </summary>
    Protected Overrides Sub DeleteMe()
        ResetSqlConnection()
        ' Only the row with this object's ID is removed; other rows in Setup are not touched.
        Using cmd As New SqlCommand("delete from Setup where SetupID=@SetupID", SqlCon)
            cmd.Parameters.AddWithValue("SetupID", mID)
            ' Opened after the parameter is added and closed in Finally, as in the other methods.
            SqlCon.Open()
            Try
                cmd.ExecuteNonQuery()
            Finally
                ' Closes the connection even if ExecuteNonQuery throws. In that case ResetShared
                ' below is not reached.
                SqlCon.Close()
            End Try
        End Using
        ' After a delete, GetShared builds a new Setup. With no rows left, that Setup holds only
        ' ClearMe values.
        ResetShared()
    End Sub

    ''' <summary>
    ''' Fills this object from one row. The caller either passes an open reader (SqlReader not
    ''' Nothing) or lets the method run its own query. It returns True when a row was read and False
    ''' when none was.
    ''' </summary>
    Protected Overrides Function FetchMe(ByRef SqlReader As SqlDataReader, ByVal filter As String, ByVal closeReader As Boolean) As Boolean
        ' Nothing in SqlReader means the method must build the command and open the connection
        ' itself.
        Dim OwnConnection As Boolean = SqlReader Is Nothing
        If OwnConnection Then
            ' The same connection reset every method here does before touching SqlCon.
            ResetSqlConnection()
            ' The filter is appended to the SQL as raw text after "where", so callers pass a
            ' ready-made condition such as "1=1".
            Dim cmd As SqlCommand = SqlCon.CreateCommand
            cmd.CommandText = "select top 1 SetupID, DbVersion, Name, MailingCity, LicenceNo, LicenceCode, ExpireDate, Users, LoginName, EmployeeID, AdminPassword, LoginButtonForeColor, LoginButtonBackColor, AutoOpenForm, SelfServiceOrderForm, WebRegisterUrl, WebRegisterVersion, LightVersion, ApproveDaystakings, CultureSpecificLanguage, SizeName, ColorName, " &
                              "Name2, MailingAddress, MailingZip, Telephone, Telefax, CompanyNo, CompanyEmail, CompanyWeb, " &
                              "BankAccount, Logo, DitributorName, DistributorPhone, Printer, CashPrinter, LabelPrinter, InvoicePrinter, " &
                              "PickingListPrinter, ExtraPrinter1, ExtraPrinter2, ExtraPrinter3, ExtraPrinter4, ExtraPrinter5, ExtraPrinter6, CashCustomer, " &
                              "UserCashCustomer, LocationID, ShippingMethodId, OrderTemplateID, DeliveredOrderTemplateId, ArticleLabelLayoutID, GiftCardArticleID, CentralizedGiftCardId, " &
                              "PrePaymentArticleID, GiftCardThreshold, FavoutitesGroup, Field1OrderForm, ReducedVatName, AlternativePriceName, CustomerScreenNo, CustomerScreenImageCatalog, " &
                              "CustomerScreenInterval, InactivityTimer, DashboardCode, OpenCashDrawerHexString, OrderClearPassword, OrderTotalLayout, DataGridViewEnterKeyCashOrder, CurrencyInUse, " &
                              "AskRecalc, AskReference, AutoCompleteSale, CanEditOrderInfo, DefaultAlternativeTax, DoNotMergeOrderLines, DoNotShowEmployeeButtons, HideFavourites, " &
                              "NewSaveGetButton, NoEplToCount, NoOrderdocumentsCashOrder, PickingListWhenParked, RememberCashEmployee, RequireFullPayment, ShowAlternativePrice, ShowAlternativesButton, " &
                              "ShowCashOrdersOfTodayButton, ShowExVat, ShowGiftAmount, ShowPickingListComment, ShowReducedVatButton, ShowReturnAmount, PCKService, ITUInUse, " &
                              "ItuDriver, CashMachineType, CashMachineConString, WeightInUse, WeightPort, WeightBaudRate, WeightParity, WeightBits, " &
                              "WeightStopBits, WeightHandShake, WeightMinValue, WeightStartPos, WeightLength, WeightDecimalSeparator, WeightCommand, WeightFactor, " &
                              "WeightSendSuffix, WeightReceiveTerminator, WeightReadTimeout, WeightReadRetries, DisplayInUse, DisplayComPort, DisplayBaudRate, DisplayWidth, " &
                              "DisplayInitHexString, DisplayHomeHexString, DisplayHandskake, DisplayWelcomeLine1, DisplayWelcomeLine2, AccountingJournalType, AccountingJournalUsername, AccountingJournalPassword, " &
                              "AccountantEmail, VoucherTypeGeneral, VoucherTypeInvoice, VoucherTypeCreditNote, NextInvoiceNo, NextCashSpecificationNo, NextCashJournalNo, NextInvoiceJournalNo, " &
                              "CashAccount, CashWithDrawalAccount, RoundingAccount, ReturnAccount, GiftAccount, DaysTakingDifferenceAccount, StandardAccountingBankAccount, CashMachineAccount, " &
                              "SentToBookingAccount, InvoiceFeeAccount, InvoiceFeeFreeAccount, InvoiceFeeVatID, mCash_Account, ExtraAccount, BankInterimAccount, BackupPath, " &
                              "DefaultEmail, SMSPassword, DepartmentID, StandardDepartmentID, " &
                              "AccountingJournalAgreementNo, AccountingJournalPath, AlternativesInPlInfo, ArticleExportFileName, ArticlesFromCashPassword, AskOrderCount, AskOrderCountOnPark, AutoItuReconciliation, AutomaticInvoiceFee, BIC, BackupAfterDaystaking, BackupEmail, BackupFTPCatalog, BackupFTPPort, BackupFTPPsw, BackupFTPServer, BackupFTPUser, BestSellerCatalog, BestSellerPassword, BestSellerPort, BestSellerUsername, BestsellerPath, BestsellerServer, CompanyInfo, CountedCashVerifyLimit, DaysTakingPassword, DefaultAccountingJournalPath, ExchangePassword, ExchangeUser, ExchangeWSUrl, Gln, HiddenDaysTaking, HideDaysTakingPrintButton, IBAN, ITUBaudRate, ITUComPort, ITUOperator, ITUPopup, IncludeInvoiceCustomerDiscount, InitInvoiceDate, InvoiceFeeAmount, InvoiceFeeThreshold, ItuAskExtra, ItuPassword, KodabasCustomerNo, KodabasPassword, KodabasPath, LabelsWithNetPrice, MaintenancePassword, MaxNextArtNo, MinNextArtNo, NextWebJournalNo, OrderImportFileName, PostDepartment, PostVat, PrePayedText, PrePaymentText, RefundNoteLimit, ReminderEmail, ReminderPassword, ReminderUsername, SMSNumbersDaysTakingReport, SMSPasswordDaysTakingReport, ShowA4Button, ShowAllParkedOrders, ShowEmployeeOnDailyStatistics, StdOrderTemplateID, UseInternalEmail, VerifyUpdateDepProAcObj, VisitingAddress, VisitingCity, VisitingZip, Waiters, WebFtpPassword, WebFtpServer, WebFtpUser, WebImages, SendTurnover, DashboardRESTUrl, ItuProtocol, Language, ReminderFormat, WebSyncLayout, LocalLogo from Setup" & If(String.IsNullOrEmpty(filter), "", " where " & filter) & " order by SetupID"
            ' Only the opening and executing steps are guarded; reading the row happens after the
            ' Try.
            Try
                ' Opened here. From then on, closing the reader closes the connection.
                SqlCon.Open()
                ' CloseConnection ties the connection's life to the reader. Each path below that
                ' closes the reader therefore also closes SqlCon.
                SqlReader = cmd.ExecuteReader(CommandBehavior.CloseConnection)
            Catch ex As SqlException When ex.Number = 208
                ' Tabellen finnes ikke ennå (ny database før Convert.CheckDatabase).
                SqlCon.Close()
                ' The missing-table case leaves the object cleared and returns False instead of
                ' throwing. GetShared will cache that cleared object until ResetShared or a change
                ' of database, so code that creates the table afterwards must reset the cache to
                ' see the new row.
                Clear()
                ' False tells the caller that no row was loaded.
                Return False
            End Try
        End If
        ' Only the first row is used. The query asks for "top 1" ordered by SetupID, so that is
        ' the lowest ID matching the filter.
        If SqlReader.Read Then
            ' Kept so that OnIdChanged fires only when the loaded row has a different ID.
            Dim oldID = mID
            ' Ordinal 0 is SetupID. Every index that follows must match the position of its column
            ' in the select list above, up to 237 for LocalLogo.
            mID = SqlReader.GetInt32(0)
            ' Each column is read with a fallback equal to its ClearMe default, so a NULL column
            ' gives the same value as a cleared object.
            mDbVersion = IsNull(SqlReader(1), String.Empty)
            mName = IsNull(SqlReader(2), String.Empty)
            mMailingCity = IsNull(SqlReader(3), String.Empty)
            mLicenceNo = IsNull(SqlReader(4), String.Empty)
            mLicenceCode = IsNull(SqlReader(5), String.Empty)
            ' A NULL expiry date becomes Date.MinValue, the value SaveMe writes back as NULL.
            mExpireDate = IsNull(SqlReader(6), Date.MinValue)
            mUsers = IsNull(SqlReader(7), 0)
            mLoginName = IsNull(SqlReader(8), String.Empty)
            mEmployeeID = IsNull(SqlReader(9), 0)
            mAdminPassword = IsNull(SqlReader(10), String.Empty)
            ' The int column holds ARGB. A NULL gives Color.Black's ARGB number, -16777216, which
            ' FromArgb turns back into black.
            mLoginButtonForeColor = Color.FromArgb(IsNull(SqlReader(11), Color.Black.ToArgb))
            ' A NULL gives the ARGB of SystemColors.Control at read time.
            mLoginButtonBackColor = Color.FromArgb(IsNull(SqlReader(12), SystemColors.Control.ToArgb))
            mAutoOpenForm = IsNull(SqlReader(13), 0)
            mSelfServiceOrderForm = IsNull(SqlReader(14), False)
            mWebRegisterUrl = IsNull(SqlReader(15), String.Empty)
            ' The NULL fallback 0 becomes WebRegister; any other number is cast without checking.
            mWebRegisterVersion = CType(IsNull(SqlReader(16), 0), WebRegisterVersionEnum)
            mLightVersion = IsNull(SqlReader(17), False)
            mApproveDaystakings = IsNull(SqlReader(18), False)
            mCultureSpecificLanguage = IsNull(SqlReader(19), String.Empty)
            mSizeName = IsNull(SqlReader(20), String.Empty)
            mColorName = IsNull(SqlReader(21), String.Empty)
            mName2 = IsNull(SqlReader(22), String.Empty)
            mMailingAddress = IsNull(SqlReader(23), String.Empty)
            mMailingZip = IsNull(SqlReader(24), String.Empty)
            mTelephone = IsNull(SqlReader(25), String.Empty)
            mTelefax = IsNull(SqlReader(26), String.Empty)
            mCompanyNo = IsNull(SqlReader(27), String.Empty)
            mCompanyEmail = IsNull(SqlReader(28), String.Empty)
            mCompanyWeb = IsNull(SqlReader(29), String.Empty)
            mBankAccount = IsNull(SqlReader(30), String.Empty)
            ' BytesToImage returns Nothing for a NULL column and otherwise decodes the byte array.
            mLogo = BytesToImage(SqlReader(31))
            mDitributorName = IsNull(SqlReader(32), String.Empty)
            mDistributorPhone = IsNull(SqlReader(33), String.Empty)
            mPrinter = IsNull(SqlReader(34), String.Empty)
            mCashPrinter = IsNull(SqlReader(35), String.Empty)
            mLabelPrinter = IsNull(SqlReader(36), String.Empty)
            mInvoicePrinter = IsNull(SqlReader(37), String.Empty)
            mPickingListPrinter = IsNull(SqlReader(38), String.Empty)
            mExtraPrinter1 = IsNull(SqlReader(39), String.Empty)
            mExtraPrinter2 = IsNull(SqlReader(40), String.Empty)
            mExtraPrinter3 = IsNull(SqlReader(41), String.Empty)
            mExtraPrinter4 = IsNull(SqlReader(42), String.Empty)
            mExtraPrinter5 = IsNull(SqlReader(43), String.Empty)
            mExtraPrinter6 = IsNull(SqlReader(44), String.Empty)
            mCashCustomer = IsNull(SqlReader(45), 0)
            mUserCashCustomer = IsNull(SqlReader(46), 0)
            mLocationID = IsNull(SqlReader(47), 0)
            mShippingMethodId = IsNull(SqlReader(48), 0)
            mOrderTemplateID = IsNull(SqlReader(49), 0)
            mDeliveredOrderTemplateId = IsNull(SqlReader(50), 0)
            mArticleLabelLayoutID = IsNull(SqlReader(51), 0)
            ' Dropped so that the next ArticleLabelLayout read builds an object for the newly
            ' loaded ID.
            mArticleLabelLayout = Nothing
            mGiftCardArticleID = IsNull(SqlReader(52), 0)
            mCentralizedGiftCardId = IsNull(SqlReader(53), 0)
            mPrePaymentArticleID = IsNull(SqlReader(54), 0)
            mGiftCardThreshold = IsNull(SqlReader(55), 0D)
            mFavoutitesGroup = IsNull(SqlReader(56), 0)
            mField1OrderForm = IsNull(SqlReader(57), String.Empty)
            mReducedVatName = IsNull(SqlReader(58), String.Empty)
            mAlternativePriceName = IsNull(SqlReader(59), String.Empty)
            mCustomerScreenNo = IsNull(SqlReader(60), 0)
            mCustomerScreenImageCatalog = IsNull(SqlReader(61), String.Empty)
            mCustomerScreenInterval = IsNull(SqlReader(62), 0)
            mInactivityTimer = IsNull(SqlReader(63), 0)
            mDashboardCode = IsNull(SqlReader(64), String.Empty)
            mOpenCashDrawerHexString = IsNull(SqlReader(65), String.Empty)
            mOrderClearPassword = IsNull(SqlReader(66), String.Empty)
            mOrderTotalLayout = CType(IsNull(SqlReader(67), 0), OrderTotalLayout)
            mDataGridViewEnterKeyCashOrder = CType(IsNull(SqlReader(68), 0), DataGridViewEnterKeyCashOrder)
            mCurrencyInUse = CType(IsNull(SqlReader(69), 0), CurrencyInUse)
            mAskRecalc = IsNull(SqlReader(70), False)
            mAskReference = IsNull(SqlReader(71), False)
            mAutoCompleteSale = IsNull(SqlReader(72), False)
            mCanEditOrderInfo = IsNull(SqlReader(73), False)
            mDefaultAlternativeTax = IsNull(SqlReader(74), False)
            mDoNotMergeOrderLines = IsNull(SqlReader(75), False)
            mDoNotShowEmployeeButtons = IsNull(SqlReader(76), False)
            mHideFavourites = IsNull(SqlReader(77), False)
            mNewSaveGetButton = IsNull(SqlReader(78), False)
            mNoEplToCount = IsNull(SqlReader(79), False)
            mNoOrderdocumentsCashOrder = IsNull(SqlReader(80), False)
            mPickingListWhenParked = IsNull(SqlReader(81), False)
            mRememberCashEmployee = IsNull(SqlReader(82), False)
            mRequireFullPayment = IsNull(SqlReader(83), False)
            mShowAlternativePrice = IsNull(SqlReader(84), False)
            mShowAlternativesButton = IsNull(SqlReader(85), False)
            mShowCashOrdersOfTodayButton = IsNull(SqlReader(86), False)
            mShowExVat = IsNull(SqlReader(87), False)
            mShowGiftAmount = IsNull(SqlReader(88), False)
            mShowPickingListComment = IsNull(SqlReader(89), False)
            mShowReducedVatButton = IsNull(SqlReader(90), False)
            mShowReturnAmount = IsNull(SqlReader(91), False)
            mPCKService = IsNull(SqlReader(92), False)
            mITUInUse = IsNull(SqlReader(93), False)
            mItuDriver = CType(IsNull(SqlReader(94), 0), ITUForm.ItuDriverEnun)
            mCashMachineType = CType(IsNull(SqlReader(95), 0), CashMachine.CashMachineTypeEnum)
            mCashMachineConString = IsNull(SqlReader(96), String.Empty)
            mWeightInUse = IsNull(SqlReader(97), False)
            mWeightPort = IsNull(SqlReader(98), String.Empty)
            ' 9600 when NULL, the same as the column default.
            mWeightBaudRate = IsNull(SqlReader(99), 9600)
            mWeightParity = CType(IsNull(SqlReader(100), 0), IO.Ports.Parity)
            mWeightBits = IsNull(SqlReader(101), 8)
            ' 1, StopBits.One, when NULL.
            mWeightStopBits = CType(IsNull(SqlReader(102), 1), IO.Ports.StopBits)
            mWeightHandShake = CType(IsNull(SqlReader(103), 0), IO.Ports.Handshake)
            mWeightMinValue = IsNull(SqlReader(104), 0D)
            mWeightStartPos = IsNull(SqlReader(105), 0)
            mWeightLength = IsNull(SqlReader(106), 0)
            mWeightDecimalSeparator = IsNull(SqlReader(107), String.Empty)
            mWeightCommand = IsNull(SqlReader(108), String.Empty)
            mWeightFactor = IsNull(SqlReader(109), 1D)
            mWeightSendSuffix = IsNull(SqlReader(110), String.Empty)
            mWeightReceiveTerminator = IsNull(SqlReader(111), String.Empty)
            mWeightReadTimeout = IsNull(SqlReader(112), 0)
            mWeightReadRetries = IsNull(SqlReader(113), 0)
            mDisplayInUse = IsNull(SqlReader(114), False)
            mDisplayComPort = IsNull(SqlReader(115), String.Empty)
            mDisplayBaudRate = IsNull(SqlReader(116), 9600)
            mDisplayWidth = IsNull(SqlReader(117), 20)
            mDisplayInitHexString = IsNull(SqlReader(118), String.Empty)
            mDisplayHomeHexString = IsNull(SqlReader(119), String.Empty)
            mDisplayHandskake = CType(IsNull(SqlReader(120), 0), IO.Ports.Handshake)
            mDisplayWelcomeLine1 = IsNull(SqlReader(121), String.Empty)
            mDisplayWelcomeLine2 = IsNull(SqlReader(122), String.Empty)
            mAccountingJournalType = CType(IsNull(SqlReader(123), 0), AccountingJournalTypeEnum)
            mAccountingJournalUsername = IsNull(SqlReader(124), String.Empty)
            mAccountingJournalPassword = IsNull(SqlReader(125), String.Empty)
            mAccountantEmail = IsNull(SqlReader(126), String.Empty)
            mVoucherTypeGeneral = IsNull(SqlReader(127), 0)
            mVoucherTypeInvoice = IsNull(SqlReader(128), 0)
            mVoucherTypeCreditNote = IsNull(SqlReader(129), 0)
            mNextInvoiceNo = IsNull(SqlReader(130), 1)
            ' Counters fall back to 1 when NULL, as in ClearMe.
            mNextCashSpecificationNo = IsNull(SqlReader(131), 1)
            mNextCashJournalNo = IsNull(SqlReader(132), 1)
            mNextInvoiceJournalNo = IsNull(SqlReader(133), 1)
            mCashAccount = IsNull(SqlReader(134), 0)
            mCashWithDrawalAccount = IsNull(SqlReader(135), 0)
            mRoundingAccount = IsNull(SqlReader(136), 0)
            mReturnAccount = IsNull(SqlReader(137), 0)
            mGiftAccount = IsNull(SqlReader(138), 0)
            mDaysTakingDifferenceAccount = IsNull(SqlReader(139), 0)
            mStandardAccountingBankAccount = IsNull(SqlReader(140), 0)
            mCashMachineAccount = IsNull(SqlReader(141), 0)
            mSentToBookingAccount = IsNull(SqlReader(142), 0)
            mInvoiceFeeAccount = IsNull(SqlReader(143), 0)
            mInvoiceFeeFreeAccount = IsNull(SqlReader(144), 0)
            mInvoiceFeeVatID = IsNull(SqlReader(145), 0)
            mmCash_Account = IsNull(SqlReader(146), 0)
            mExtraAccount = IsNull(SqlReader(147), 0)
            mBankInterimAccount = IsNull(SqlReader(148), 0)
            mBackupPath = IsNull(SqlReader(149), String.Empty)
            mDefaultEmail = IsNull(SqlReader(150), String.Empty)
            mSMSPassword = IsNull(SqlReader(151), String.Empty)
            mDepartmentID = IsNull(SqlReader(152), 0)
            ' Both department caches are dropped, like the label layout cache, so they are rebuilt
            ' for the loaded IDs.
            mDepartment = Nothing
            mStandardDepartmentID = IsNull(SqlReader(153), 0)
            mStandardDepartment = Nothing
            mAccountingJournalAgreementNo = IsNull(SqlReader(154), String.Empty)
            mAccountingJournalPath = IsNull(SqlReader(155), String.Empty)
            mAlternativesInPlInfo = IsNull(SqlReader(156), False)
            mArticleExportFileName = IsNull(SqlReader(157), String.Empty)
            mArticlesFromCashPassword = IsNull(SqlReader(158), String.Empty)
            mAskOrderCount = IsNull(SqlReader(159), False)
            mAskOrderCountOnPark = IsNull(SqlReader(160), False)
            mAutoItuReconciliation = IsNull(SqlReader(161), False)
            mAutomaticInvoiceFee = IsNull(SqlReader(162), False)
            mBIC = IsNull(SqlReader(163), String.Empty)
            mBackupAfterDaystaking = IsNull(SqlReader(164), False)
            mBackupEmail = IsNull(SqlReader(165), String.Empty)
            mBackupFTPCatalog = IsNull(SqlReader(166), String.Empty)
            mBackupFTPPort = IsNull(SqlReader(167), 0)
            mBackupFTPPsw = IsNull(SqlReader(168), String.Empty)
            mBackupFTPServer = IsNull(SqlReader(169), String.Empty)
            mBackupFTPUser = IsNull(SqlReader(170), String.Empty)
            mBestSellerCatalog = IsNull(SqlReader(171), String.Empty)
            mBestSellerPassword = IsNull(SqlReader(172), String.Empty)
            mBestSellerPort = IsNull(SqlReader(173), 0)
            mBestSellerUsername = IsNull(SqlReader(174), String.Empty)
            mBestsellerPath = IsNull(SqlReader(175), String.Empty)
            mBestsellerServer = IsNull(SqlReader(176), String.Empty)
            mCompanyInfo = IsNull(SqlReader(177), String.Empty)
            ' This Decimal field gets the Integer 0 as its NULL fallback, which Visual Basic
            ' widens.
            mCountedCashVerifyLimit = IsNull(SqlReader(178), 0)
            mDaysTakingPassword = IsNull(SqlReader(179), String.Empty)
            mDefaultAccountingJournalPath = IsNull(SqlReader(180), String.Empty)
            mExchangePassword = IsNull(SqlReader(181), String.Empty)
            mExchangeUser = IsNull(SqlReader(182), String.Empty)
            mExchangeWSUrl = IsNull(SqlReader(183), String.Empty)
            mGln = IsNull(SqlReader(184), String.Empty)
            mHiddenDaysTaking = IsNull(SqlReader(185), False)
            mHideDaysTakingPrintButton = IsNull(SqlReader(186), False)
            mIBAN = IsNull(SqlReader(187), String.Empty)
            mITUBaudRate = IsNull(SqlReader(188), 0)
            mITUComPort = IsNull(SqlReader(189), String.Empty)
            mITUOperator = IsNull(SqlReader(190), String.Empty)
            mITUPopup = IsNull(SqlReader(191), False)
            mIncludeInvoiceCustomerDiscount = IsNull(SqlReader(192), False)
            mInitInvoiceDate = IsNull(SqlReader(193), False)
            mInvoiceFeeAmount = IsNull(SqlReader(194), 0)
            mInvoiceFeeThreshold = IsNull(SqlReader(195), 0)
            mItuAskExtra = IsNull(SqlReader(196), False)
            mItuPassword = IsNull(SqlReader(197), String.Empty)
            mKodabasCustomerNo = IsNull(SqlReader(198), String.Empty)
            mKodabasPassword = IsNull(SqlReader(199), String.Empty)
            mKodabasPath = IsNull(SqlReader(200), String.Empty)
            mLabelsWithNetPrice = IsNull(SqlReader(201), False)
            mMaintenancePassword = IsNull(SqlReader(202), String.Empty)
            mMaxNextArtNo = IsNull(SqlReader(203), String.Empty)
            mMinNextArtNo = IsNull(SqlReader(204), String.Empty)
            mNextWebJournalNo = IsNull(SqlReader(205), 0)
            mOrderImportFileName = IsNull(SqlReader(206), String.Empty)
            mPostDepartment = IsNull(SqlReader(207), False)
            mPostVat = IsNull(SqlReader(208), False)
            mPrePayedText = IsNull(SqlReader(209), String.Empty)
            mPrePaymentText = IsNull(SqlReader(210), String.Empty)
            mRefundNoteLimit = IsNull(SqlReader(211), 0)
            mReminderEmail = IsNull(SqlReader(212), String.Empty)
            mReminderPassword = IsNull(SqlReader(213), String.Empty)
            mReminderUsername = IsNull(SqlReader(214), String.Empty)
            mSMSNumbersDaysTakingReport = IsNull(SqlReader(215), String.Empty)
            mSMSPasswordDaysTakingReport = IsNull(SqlReader(216), String.Empty)
            mShowA4Button = IsNull(SqlReader(217), False)
            mShowAllParkedOrders = IsNull(SqlReader(218), False)
            mShowEmployeeOnDailyStatistics = IsNull(SqlReader(219), False)
            mStdOrderTemplateID = IsNull(SqlReader(220), 0)
            mUseInternalEmail = IsNull(SqlReader(221), False)
            mVerifyUpdateDepProAcObj = IsNull(SqlReader(222), False)
            mVisitingAddress = IsNull(SqlReader(223), String.Empty)
            mVisitingCity = IsNull(SqlReader(224), String.Empty)
            mVisitingZip = IsNull(SqlReader(225), String.Empty)
            mWaiters = IsNull(SqlReader(226), 0)
            mWebFtpPassword = IsNull(SqlReader(227), String.Empty)
            mWebFtpServer = IsNull(SqlReader(228), String.Empty)
            mWebFtpUser = IsNull(SqlReader(229), String.Empty)
            mWebImages = IsNull(SqlReader(230), False)
            mSendTurnover = IsNull(SqlReader(231), False)
            mDashboardRESTUrl = IsNull(SqlReader(232), String.Empty)
            ' CType turns the stored int into ITUForm.ProtocolEnum, with 0 when NULL.
            mItuProtocol = CType(IsNull(SqlReader(233), 0), ITUForm.ProtocolEnum)
            mLanguage = CType(IsNull(SqlReader(234), 0), MessagesLanguage)
            mReminderFormat = CType(IsNull(SqlReader(235), 0), Reminders.ElectronicReminders.ReminderFormat)
            mWebSyncLayout = CType(IsNull(SqlReader(236), 0), WebSyncLayout)
            ' The last ordinal, 237, is LocalLogo. A new column must be added to the select list
            ' and read at the next free index.
            mLocalLogo = BytesToImage(SqlReader(237))
            ' A reader passed in by the caller stays open unless closeReader is True. A reader
            ' opened here is always closed by the caller or here, because it was run with
            ' CloseConnection.
            If closeReader Then SqlReader.Close()
            ' Marks the object as just loaded, so freshly read values do not count as edits.
            SetObjectState(IObjectBase.ObjectStateEnum.Unchanged)
            SetIsChanged(False)
            ' Listeners such as form bindings hear about an ID change only when a different row
            ' was loaded.
            If oldID <> mID Then OnIdChanged()
            ' One notification with an empty name covers every field just replaced.
            OnPropertyChange(String.Empty)
            Return True
        Else
            ' Uten flere rader lukkes leseren (og forbindelsen) også når den ble gitt inn.
            SqlReader.Close()
            ' With no row found, the object returns to its ClearMe defaults.
            Clear()
            ' False tells the caller that nothing was loaded.
            Return False
        End If
    End Function

    ''' <summary>
    ''' Writes every field of this object as one row. It inserts when mID is 0 and updates the row
    ''' with that SetupID otherwise, then clears the shared cache.
    ''' </summary>
    Protected Overrides Sub SaveMe()
        ResetSqlConnection()
        Using cmd As SqlCommand = SqlCon.CreateCommand
            ' An mID of 0 means the object has not been stored yet.
            If mID = 0 Then
                cmd.CommandText = "insert into Setup (DbVersion, Name, MailingCity, LicenceNo, LicenceCode, ExpireDate, Users, LoginName, EmployeeID, AdminPassword, LoginButtonForeColor, LoginButtonBackColor, AutoOpenForm, SelfServiceOrderForm, WebRegisterUrl, WebRegisterVersion, LightVersion, ApproveDaystakings, CultureSpecificLanguage, SizeName, ColorName, " &
                                  "Name2, MailingAddress, MailingZip, Telephone, Telefax, CompanyNo, CompanyEmail, CompanyWeb, " &
                                  "BankAccount, Logo, DitributorName, DistributorPhone, Printer, CashPrinter, LabelPrinter, InvoicePrinter, " &
                                  "PickingListPrinter, ExtraPrinter1, ExtraPrinter2, ExtraPrinter3, ExtraPrinter4, ExtraPrinter5, ExtraPrinter6, CashCustomer, " &
                                  "UserCashCustomer, LocationID, ShippingMethodId, OrderTemplateID, DeliveredOrderTemplateId, ArticleLabelLayoutID, GiftCardArticleID, CentralizedGiftCardId, " &
                                  "PrePaymentArticleID, GiftCardThreshold, FavoutitesGroup, Field1OrderForm, ReducedVatName, AlternativePriceName, CustomerScreenNo, CustomerScreenImageCatalog, " &
                                  "CustomerScreenInterval, InactivityTimer, DashboardCode, OpenCashDrawerHexString, OrderClearPassword, OrderTotalLayout, DataGridViewEnterKeyCashOrder, CurrencyInUse, " &
                                  "AskRecalc, AskReference, AutoCompleteSale, CanEditOrderInfo, DefaultAlternativeTax, DoNotMergeOrderLines, DoNotShowEmployeeButtons, HideFavourites, " &
                                  "NewSaveGetButton, NoEplToCount, NoOrderdocumentsCashOrder, PickingListWhenParked, RememberCashEmployee, RequireFullPayment, ShowAlternativePrice, ShowAlternativesButton, " &
                                  "ShowCashOrdersOfTodayButton, ShowExVat, ShowGiftAmount, ShowPickingListComment, ShowReducedVatButton, ShowReturnAmount, PCKService, ITUInUse, " &
                                  "ItuDriver, CashMachineType, CashMachineConString, WeightInUse, WeightPort, WeightBaudRate, WeightParity, WeightBits, " &
                                  "WeightStopBits, WeightHandShake, WeightMinValue, WeightStartPos, WeightLength, WeightDecimalSeparator, WeightCommand, WeightFactor, " &
                                  "WeightSendSuffix, WeightReceiveTerminator, WeightReadTimeout, WeightReadRetries, DisplayInUse, DisplayComPort, DisplayBaudRate, DisplayWidth, " &
                                  "DisplayInitHexString, DisplayHomeHexString, DisplayHandskake, DisplayWelcomeLine1, DisplayWelcomeLine2, AccountingJournalType, AccountingJournalUsername, AccountingJournalPassword, " &
                                  "AccountantEmail, VoucherTypeGeneral, VoucherTypeInvoice, VoucherTypeCreditNote, NextInvoiceNo, NextCashSpecificationNo, NextCashJournalNo, NextInvoiceJournalNo, " &
                                  "CashAccount, CashWithDrawalAccount, RoundingAccount, ReturnAccount, GiftAccount, DaysTakingDifferenceAccount, StandardAccountingBankAccount, CashMachineAccount, " &
                                  "SentToBookingAccount, InvoiceFeeAccount, InvoiceFeeFreeAccount, InvoiceFeeVatID, mCash_Account, ExtraAccount, BankInterimAccount, BackupPath, " &
                                  "DefaultEmail, SMSPassword, DepartmentID, StandardDepartmentID, " &
                                  "AccountingJournalAgreementNo, AccountingJournalPath, AlternativesInPlInfo, ArticleExportFileName, ArticlesFromCashPassword, AskOrderCount, AskOrderCountOnPark, AutoItuReconciliation, AutomaticInvoiceFee, BIC, BackupAfterDaystaking, BackupEmail, BackupFTPCatalog, BackupFTPPort, BackupFTPPsw, BackupFTPServer, BackupFTPUser, BestSellerCatalog, BestSellerPassword, BestSellerPort, BestSellerUsername, BestsellerPath, BestsellerServer, CompanyInfo, CountedCashVerifyLimit, DaysTakingPassword, DefaultAccountingJournalPath, ExchangePassword, ExchangeUser, ExchangeWSUrl, Gln, HiddenDaysTaking, HideDaysTakingPrintButton, IBAN, ITUBaudRate, ITUComPort, ITUOperator, ITUPopup, IncludeInvoiceCustomerDiscount, InitInvoiceDate, InvoiceFeeAmount, InvoiceFeeThreshold, ItuAskExtra, ItuPassword, KodabasCustomerNo, KodabasPassword, KodabasPath, LabelsWithNetPrice, MaintenancePassword, MaxNextArtNo, MinNextArtNo, NextWebJournalNo, OrderImportFileName, PostDepartment, PostVat, PrePayedText, PrePaymentText, RefundNoteLimit, ReminderEmail, ReminderPassword, ReminderUsername, SMSNumbersDaysTakingReport, SMSPasswordDaysTakingReport, ShowA4Button, ShowAllParkedOrders, ShowEmployeeOnDailyStatistics, StdOrderTemplateID, UseInternalEmail, VerifyUpdateDepProAcObj, VisitingAddress, VisitingCity, VisitingZip, Waiters, WebFtpPassword, WebFtpServer, WebFtpUser, WebImages, SendTurnover, DashboardRESTUrl, ItuProtocol, Language, ReminderFormat, WebSyncLayout, LocalLogo) " &
                                  "values (@DbVersion, @Name, @MailingCity, @LicenceNo, @LicenceCode, @ExpireDate, @Users, @LoginName, @EmployeeID, @AdminPassword, @LoginButtonForeColor, @LoginButtonBackColor, @AutoOpenForm, @SelfServiceOrderForm, @WebRegisterUrl, @WebRegisterVersion, @LightVersion, @ApproveDaystakings, @CultureSpecificLanguage, @SizeName, @ColorName, " &
                                  "@Name2, @MailingAddress, @MailingZip, @Telephone, @Telefax, @CompanyNo, @CompanyEmail, @CompanyWeb, " &
                                  "@BankAccount, @Logo, @DitributorName, @DistributorPhone, @Printer, @CashPrinter, @LabelPrinter, @InvoicePrinter, " &
                                  "@PickingListPrinter, @ExtraPrinter1, @ExtraPrinter2, @ExtraPrinter3, @ExtraPrinter4, @ExtraPrinter5, @ExtraPrinter6, @CashCustomer, " &
                                  "@UserCashCustomer, @LocationID, @ShippingMethodId, @OrderTemplateID, @DeliveredOrderTemplateId, @ArticleLabelLayoutID, @GiftCardArticleID, @CentralizedGiftCardId, " &
                                  "@PrePaymentArticleID, @GiftCardThreshold, @FavoutitesGroup, @Field1OrderForm, @ReducedVatName, @AlternativePriceName, @CustomerScreenNo, @CustomerScreenImageCatalog, " &
                                  "@CustomerScreenInterval, @InactivityTimer, @DashboardCode, @OpenCashDrawerHexString, @OrderClearPassword, @OrderTotalLayout, @DataGridViewEnterKeyCashOrder, @CurrencyInUse, " &
                                  "@AskRecalc, @AskReference, @AutoCompleteSale, @CanEditOrderInfo, @DefaultAlternativeTax, @DoNotMergeOrderLines, @DoNotShowEmployeeButtons, @HideFavourites, " &
                                  "@NewSaveGetButton, @NoEplToCount, @NoOrderdocumentsCashOrder, @PickingListWhenParked, @RememberCashEmployee, @RequireFullPayment, @ShowAlternativePrice, @ShowAlternativesButton, " &
                                  "@ShowCashOrdersOfTodayButton, @ShowExVat, @ShowGiftAmount, @ShowPickingListComment, @ShowReducedVatButton, @ShowReturnAmount, @PCKService, @ITUInUse, " &
                                  "@ItuDriver, @CashMachineType, @CashMachineConString, @WeightInUse, @WeightPort, @WeightBaudRate, @WeightParity, @WeightBits, " &
                                  "@WeightStopBits, @WeightHandShake, @WeightMinValue, @WeightStartPos, @WeightLength, @WeightDecimalSeparator, @WeightCommand, @WeightFactor, " &
                                  "@WeightSendSuffix, @WeightReceiveTerminator, @WeightReadTimeout, @WeightReadRetries, @DisplayInUse, @DisplayComPort, @DisplayBaudRate, @DisplayWidth, " &
                                  "@DisplayInitHexString, @DisplayHomeHexString, @DisplayHandskake, @DisplayWelcomeLine1, @DisplayWelcomeLine2, @AccountingJournalType, @AccountingJournalUsername, @AccountingJournalPassword, " &
                                  "@AccountantEmail, @VoucherTypeGeneral, @VoucherTypeInvoice, @VoucherTypeCreditNote, @NextInvoiceNo, @NextCashSpecificationNo, @NextCashJournalNo, @NextInvoiceJournalNo, " &
                                  "@CashAccount, @CashWithDrawalAccount, @RoundingAccount, @ReturnAccount, @GiftAccount, @DaysTakingDifferenceAccount, @StandardAccountingBankAccount, @CashMachineAccount, " &
                                  "@SentToBookingAccount, @InvoiceFeeAccount, @InvoiceFeeFreeAccount, @InvoiceFeeVatID, @mCash_Account, @ExtraAccount, @BankInterimAccount, @BackupPath, " &
                                  "@DefaultEmail, @SMSPassword, @DepartmentID, @StandardDepartmentID, " &
                                  "@AccountingJournalAgreementNo, @AccountingJournalPath, @AlternativesInPlInfo, @ArticleExportFileName, @ArticlesFromCashPassword, @AskOrderCount, @AskOrderCountOnPark, @AutoItuReconciliation, @AutomaticInvoiceFee, @BIC, @BackupAfterDaystaking, @BackupEmail, @BackupFTPCatalog, @BackupFTPPort, @BackupFTPPsw, @BackupFTPServer, @BackupFTPUser, @BestSellerCatalog, @BestSellerPassword, @BestSellerPort, @BestSellerUsername, @BestsellerPath, @BestsellerServer, @CompanyInfo, @CountedCashVerifyLimit, @DaysTakingPassword, @DefaultAccountingJournalPath, @ExchangePassword, @ExchangeUser, @ExchangeWSUrl, @Gln, @HiddenDaysTaking, @HideDaysTakingPrintButton, @IBAN, @ITUBaudRate, @ITUComPort, @ITUOperator, @ITUPopup, @IncludeInvoiceCustomerDiscount, @InitInvoiceDate, @InvoiceFeeAmount, @InvoiceFeeThreshold, @ItuAskExtra, @ItuPassword, @KodabasCustomerNo, @KodabasPassword, @KodabasPath, @LabelsWithNetPrice, @MaintenancePassword, @MaxNextArtNo, @MinNextArtNo, @NextWebJournalNo, @OrderImportFileName, @PostDepartment, @PostVat, @PrePayedText, @PrePaymentText, @RefundNoteLimit, @ReminderEmail, @ReminderPassword, @ReminderUsername, @SMSNumbersDaysTakingReport, @SMSPasswordDaysTakingReport, @ShowA4Button, @ShowAllParkedOrders, @ShowEmployeeOnDailyStatistics, @StdOrderTemplateID, @UseInternalEmail, @VerifyUpdateDepProAcObj, @VisitingAddress, @VisitingCity, @VisitingZip, @Waiters, @WebFtpPassword, @WebFtpServer, @WebFtpUser, @WebImages, @SendTurnover, @DashboardRESTUrl, @ItuProtocol, @Language, @ReminderFormat, @WebSyncLayout, @LocalLogo); select cast(scope_identity() as int)"
            Else
                ' Every column except SetupID is overwritten, so the row ends up matching this
                ' object exactly, including fields no one edited.
                cmd.CommandText = "update Setup set DbVersion=@DbVersion, Name=@Name, MailingCity=@MailingCity, LicenceNo=@LicenceNo, LicenceCode=@LicenceCode, ExpireDate=@ExpireDate, Users=@Users, LoginName=@LoginName, EmployeeID=@EmployeeID, AdminPassword=@AdminPassword, LoginButtonForeColor=@LoginButtonForeColor, LoginButtonBackColor=@LoginButtonBackColor, AutoOpenForm=@AutoOpenForm, SelfServiceOrderForm=@SelfServiceOrderForm, WebRegisterUrl=@WebRegisterUrl, WebRegisterVersion=@WebRegisterVersion, LightVersion=@LightVersion, ApproveDaystakings=@ApproveDaystakings, CultureSpecificLanguage=@CultureSpecificLanguage, SizeName=@SizeName, ColorName=@ColorName, " &
                                  "Name2=@Name2, MailingAddress=@MailingAddress, MailingZip=@MailingZip, Telephone=@Telephone, Telefax=@Telefax, CompanyNo=@CompanyNo, " &
                                  "CompanyEmail=@CompanyEmail, CompanyWeb=@CompanyWeb, BankAccount=@BankAccount, Logo=@Logo, DitributorName=@DitributorName, DistributorPhone=@DistributorPhone, " &
                                  "Printer=@Printer, CashPrinter=@CashPrinter, LabelPrinter=@LabelPrinter, InvoicePrinter=@InvoicePrinter, PickingListPrinter=@PickingListPrinter, ExtraPrinter1=@ExtraPrinter1, " &
                                  "ExtraPrinter2=@ExtraPrinter2, ExtraPrinter3=@ExtraPrinter3, ExtraPrinter4=@ExtraPrinter4, ExtraPrinter5=@ExtraPrinter5, ExtraPrinter6=@ExtraPrinter6, CashCustomer=@CashCustomer, " &
                                  "UserCashCustomer=@UserCashCustomer, LocationID=@LocationID, ShippingMethodId=@ShippingMethodId, OrderTemplateID=@OrderTemplateID, DeliveredOrderTemplateId=@DeliveredOrderTemplateId, ArticleLabelLayoutID=@ArticleLabelLayoutID, " &
                                  "GiftCardArticleID=@GiftCardArticleID, CentralizedGiftCardId=@CentralizedGiftCardId, PrePaymentArticleID=@PrePaymentArticleID, GiftCardThreshold=@GiftCardThreshold, FavoutitesGroup=@FavoutitesGroup, Field1OrderForm=@Field1OrderForm, " &
                                  "ReducedVatName=@ReducedVatName, AlternativePriceName=@AlternativePriceName, CustomerScreenNo=@CustomerScreenNo, CustomerScreenImageCatalog=@CustomerScreenImageCatalog, CustomerScreenInterval=@CustomerScreenInterval, InactivityTimer=@InactivityTimer, " &
                                  "DashboardCode=@DashboardCode, OpenCashDrawerHexString=@OpenCashDrawerHexString, OrderClearPassword=@OrderClearPassword, OrderTotalLayout=@OrderTotalLayout, DataGridViewEnterKeyCashOrder=@DataGridViewEnterKeyCashOrder, CurrencyInUse=@CurrencyInUse, " &
                                  "AskRecalc=@AskRecalc, AskReference=@AskReference, AutoCompleteSale=@AutoCompleteSale, CanEditOrderInfo=@CanEditOrderInfo, DefaultAlternativeTax=@DefaultAlternativeTax, DoNotMergeOrderLines=@DoNotMergeOrderLines, " &
                                  "DoNotShowEmployeeButtons=@DoNotShowEmployeeButtons, HideFavourites=@HideFavourites, NewSaveGetButton=@NewSaveGetButton, NoEplToCount=@NoEplToCount, NoOrderdocumentsCashOrder=@NoOrderdocumentsCashOrder, PickingListWhenParked=@PickingListWhenParked, " &
                                  "RememberCashEmployee=@RememberCashEmployee, RequireFullPayment=@RequireFullPayment, ShowAlternativePrice=@ShowAlternativePrice, ShowAlternativesButton=@ShowAlternativesButton, ShowCashOrdersOfTodayButton=@ShowCashOrdersOfTodayButton, ShowExVat=@ShowExVat, " &
                                  "ShowGiftAmount=@ShowGiftAmount, ShowPickingListComment=@ShowPickingListComment, ShowReducedVatButton=@ShowReducedVatButton, ShowReturnAmount=@ShowReturnAmount, PCKService=@PCKService, ITUInUse=@ITUInUse, " &
                                  "ItuDriver=@ItuDriver, CashMachineType=@CashMachineType, CashMachineConString=@CashMachineConString, WeightInUse=@WeightInUse, WeightPort=@WeightPort, WeightBaudRate=@WeightBaudRate, " &
                                  "WeightParity=@WeightParity, WeightBits=@WeightBits, WeightStopBits=@WeightStopBits, WeightHandShake=@WeightHandShake, WeightMinValue=@WeightMinValue, WeightStartPos=@WeightStartPos, " &
                                  "WeightLength=@WeightLength, WeightDecimalSeparator=@WeightDecimalSeparator, WeightCommand=@WeightCommand, WeightFactor=@WeightFactor, WeightSendSuffix=@WeightSendSuffix, WeightReceiveTerminator=@WeightReceiveTerminator, " &
                                  "WeightReadTimeout=@WeightReadTimeout, WeightReadRetries=@WeightReadRetries, DisplayInUse=@DisplayInUse, DisplayComPort=@DisplayComPort, DisplayBaudRate=@DisplayBaudRate, DisplayWidth=@DisplayWidth, " &
                                  "DisplayInitHexString=@DisplayInitHexString, DisplayHomeHexString=@DisplayHomeHexString, DisplayHandskake=@DisplayHandskake, DisplayWelcomeLine1=@DisplayWelcomeLine1, DisplayWelcomeLine2=@DisplayWelcomeLine2, AccountingJournalType=@AccountingJournalType, " &
                                  "AccountingJournalUsername=@AccountingJournalUsername, AccountingJournalPassword=@AccountingJournalPassword, AccountantEmail=@AccountantEmail, VoucherTypeGeneral=@VoucherTypeGeneral, VoucherTypeInvoice=@VoucherTypeInvoice, VoucherTypeCreditNote=@VoucherTypeCreditNote, " &
                                  "NextInvoiceNo=@NextInvoiceNo, NextCashSpecificationNo=@NextCashSpecificationNo, NextCashJournalNo=@NextCashJournalNo, NextInvoiceJournalNo=@NextInvoiceJournalNo, CashAccount=@CashAccount, CashWithDrawalAccount=@CashWithDrawalAccount, " &
                                  "RoundingAccount=@RoundingAccount, ReturnAccount=@ReturnAccount, GiftAccount=@GiftAccount, DaysTakingDifferenceAccount=@DaysTakingDifferenceAccount, StandardAccountingBankAccount=@StandardAccountingBankAccount, CashMachineAccount=@CashMachineAccount, " &
                                  "SentToBookingAccount=@SentToBookingAccount, InvoiceFeeAccount=@InvoiceFeeAccount, InvoiceFeeFreeAccount=@InvoiceFeeFreeAccount, InvoiceFeeVatID=@InvoiceFeeVatID, mCash_Account=@mCash_Account, ExtraAccount=@ExtraAccount, " &
                                  "BankInterimAccount=@BankInterimAccount, BackupPath=@BackupPath, DefaultEmail=@DefaultEmail, SMSPassword=@SMSPassword, DepartmentID=@DepartmentID, StandardDepartmentID=@StandardDepartmentID, " &
                                  "AccountingJournalAgreementNo=@AccountingJournalAgreementNo, AccountingJournalPath=@AccountingJournalPath, AlternativesInPlInfo=@AlternativesInPlInfo, ArticleExportFileName=@ArticleExportFileName, ArticlesFromCashPassword=@ArticlesFromCashPassword, AskOrderCount=@AskOrderCount, AskOrderCountOnPark=@AskOrderCountOnPark, AutoItuReconciliation=@AutoItuReconciliation, AutomaticInvoiceFee=@AutomaticInvoiceFee, BIC=@BIC, BackupAfterDaystaking=@BackupAfterDaystaking, BackupEmail=@BackupEmail, BackupFTPCatalog=@BackupFTPCatalog, BackupFTPPort=@BackupFTPPort, BackupFTPPsw=@BackupFTPPsw, BackupFTPServer=@BackupFTPServer, BackupFTPUser=@BackupFTPUser, BestSellerCatalog=@BestSellerCatalog, BestSellerPassword=@BestSellerPassword, BestSellerPort=@BestSellerPort, BestSellerUsername=@BestSellerUsername, BestsellerPath=@BestsellerPath, BestsellerServer=@BestsellerServer, CompanyInfo=@CompanyInfo, CountedCashVerifyLimit=@CountedCashVerifyLimit, DaysTakingPassword=@DaysTakingPassword, DefaultAccountingJournalPath=@DefaultAccountingJournalPath, ExchangePassword=@ExchangePassword, ExchangeUser=@ExchangeUser, ExchangeWSUrl=@ExchangeWSUrl, Gln=@Gln, HiddenDaysTaking=@HiddenDaysTaking, HideDaysTakingPrintButton=@HideDaysTakingPrintButton, IBAN=@IBAN, ITUBaudRate=@ITUBaudRate, ITUComPort=@ITUComPort, ITUOperator=@ITUOperator, ITUPopup=@ITUPopup, IncludeInvoiceCustomerDiscount=@IncludeInvoiceCustomerDiscount, InitInvoiceDate=@InitInvoiceDate, InvoiceFeeAmount=@InvoiceFeeAmount, InvoiceFeeThreshold=@InvoiceFeeThreshold, ItuAskExtra=@ItuAskExtra, ItuPassword=@ItuPassword, KodabasCustomerNo=@KodabasCustomerNo, KodabasPassword=@KodabasPassword, KodabasPath=@KodabasPath, LabelsWithNetPrice=@LabelsWithNetPrice, MaintenancePassword=@MaintenancePassword, MaxNextArtNo=@MaxNextArtNo, MinNextArtNo=@MinNextArtNo, NextWebJournalNo=@NextWebJournalNo, OrderImportFileName=@OrderImportFileName, PostDepartment=@PostDepartment, PostVat=@PostVat, PrePayedText=@PrePayedText, PrePaymentText=@PrePaymentText, RefundNoteLimit=@RefundNoteLimit, ReminderEmail=@ReminderEmail, ReminderPassword=@ReminderPassword, ReminderUsername=@ReminderUsername, SMSNumbersDaysTakingReport=@SMSNumbersDaysTakingReport, SMSPasswordDaysTakingReport=@SMSPasswordDaysTakingReport, ShowA4Button=@ShowA4Button, ShowAllParkedOrders=@ShowAllParkedOrders, ShowEmployeeOnDailyStatistics=@ShowEmployeeOnDailyStatistics, StdOrderTemplateID=@StdOrderTemplateID, UseInternalEmail=@UseInternalEmail, VerifyUpdateDepProAcObj=@VerifyUpdateDepProAcObj, VisitingAddress=@VisitingAddress, VisitingCity=@VisitingCity, VisitingZip=@VisitingZip, Waiters=@Waiters, WebFtpPassword=@WebFtpPassword, WebFtpServer=@WebFtpServer, WebFtpUser=@WebFtpUser, WebImages=@WebImages, SendTurnover=@SendTurnover, DashboardRESTUrl=@DashboardRESTUrl, ItuProtocol=@ItuProtocol, Language=@Language, ReminderFormat=@ReminderFormat, WebSyncLayout=@WebSyncLayout, LocalLogo=@LocalLogo where SetupID=@SetupID"
                ' Only the update refers to @SetupID; the insert text has no such parameter.
                cmd.Parameters.AddWithValue("SetupID", mID)
            End If
            ' The AddWithValue calls rely on ClearMe and FetchMe keeping the string fields
            ' non-Nothing (String.Empty fallback), because SqlClient reports a parameter whose
            ' value is Nothing as not supplied.
            cmd.Parameters.AddWithValue("DbVersion", mDbVersion)
            cmd.Parameters.AddWithValue("Name", mName)
            cmd.Parameters.AddWithValue("MailingCity", mMailingCity)
            cmd.Parameters.AddWithValue("LicenceNo", mLicenceNo)
            cmd.Parameters.AddWithValue("LicenceCode", mLicenceCode)
            ' The explicit DateTime type lets the parameter carry DBNull when the field holds
            ' Date.MinValue; otherwise the date is sent as is.
            cmd.Parameters.Add("ExpireDate", SqlDbType.DateTime).Value = If(mExpireDate = Date.MinValue, CObj(DBNull.Value), mExpireDate)
            cmd.Parameters.AddWithValue("Users", mUsers)
            cmd.Parameters.AddWithValue("LoginName", mLoginName)
            cmd.Parameters.AddWithValue("EmployeeID", mEmployeeID)
            cmd.Parameters.AddWithValue("AdminPassword", mAdminPassword)
            ' The Color is sent as its ARGB Int32, matching the int column and Color.FromArgb in
            ' FetchMe.
            cmd.Parameters.AddWithValue("LoginButtonForeColor", mLoginButtonForeColor.ToArgb)
            cmd.Parameters.AddWithValue("LoginButtonBackColor", mLoginButtonBackColor.ToArgb)
            cmd.Parameters.AddWithValue("AutoOpenForm", mAutoOpenForm)
            cmd.Parameters.AddWithValue("SelfServiceOrderForm", mSelfServiceOrderForm)
            cmd.Parameters.AddWithValue("WebRegisterUrl", mWebRegisterUrl)
            ' Enums are sent as Int32 through CInt, so the parameter type is int and matches the
            ' column.
            cmd.Parameters.AddWithValue("WebRegisterVersion", CInt(mWebRegisterVersion))
            cmd.Parameters.AddWithValue("LightVersion", mLightVersion)
            cmd.Parameters.AddWithValue("ApproveDaystakings", mApproveDaystakings)
            cmd.Parameters.AddWithValue("CultureSpecificLanguage", mCultureSpecificLanguage)
            cmd.Parameters.AddWithValue("SizeName", mSizeName)
            cmd.Parameters.AddWithValue("ColorName", mColorName)
            cmd.Parameters.AddWithValue("Name2", mName2)
            cmd.Parameters.AddWithValue("MailingAddress", mMailingAddress)
            cmd.Parameters.AddWithValue("MailingZip", mMailingZip)
            cmd.Parameters.AddWithValue("Telephone", mTelephone)
            cmd.Parameters.AddWithValue("Telefax", mTelefax)
            cmd.Parameters.AddWithValue("CompanyNo", mCompanyNo)
            cmd.Parameters.AddWithValue("CompanyEmail", mCompanyEmail)
            cmd.Parameters.AddWithValue("CompanyWeb", mCompanyWeb)
            cmd.Parameters.AddWithValue("BankAccount", mBankAccount)
            ' The explicit Image type lets both DBNull.Value and a PNG byte array go into the
            ' image column.
            cmd.Parameters.Add("Logo", SqlDbType.Image).Value = ImageToBytes(mLogo)
            cmd.Parameters.AddWithValue("DitributorName", mDitributorName)
            cmd.Parameters.AddWithValue("DistributorPhone", mDistributorPhone)
            cmd.Parameters.AddWithValue("Printer", mPrinter)
            cmd.Parameters.AddWithValue("CashPrinter", mCashPrinter)
            cmd.Parameters.AddWithValue("LabelPrinter", mLabelPrinter)
            cmd.Parameters.AddWithValue("InvoicePrinter", mInvoicePrinter)
            cmd.Parameters.AddWithValue("PickingListPrinter", mPickingListPrinter)
            cmd.Parameters.AddWithValue("ExtraPrinter1", mExtraPrinter1)
            cmd.Parameters.AddWithValue("ExtraPrinter2", mExtraPrinter2)
            cmd.Parameters.AddWithValue("ExtraPrinter3", mExtraPrinter3)
            cmd.Parameters.AddWithValue("ExtraPrinter4", mExtraPrinter4)
            cmd.Parameters.AddWithValue("ExtraPrinter5", mExtraPrinter5)
            cmd.Parameters.AddWithValue("ExtraPrinter6", mExtraPrinter6)
            cmd.Parameters.AddWithValue("CashCustomer", mCashCustomer)
            cmd.Parameters.AddWithValue("UserCashCustomer", mUserCashCustomer)
            cmd.Parameters.AddWithValue("LocationID", mLocationID)
            cmd.Parameters.AddWithValue("ShippingMethodId", mShippingMethodId)
            cmd.Parameters.AddWithValue("OrderTemplateID", mOrderTemplateID)
            cmd.Parameters.AddWithValue("DeliveredOrderTemplateId", mDeliveredOrderTemplateId)
            cmd.Parameters.AddWithValue("ArticleLabelLayoutID", mArticleLabelLayoutID)
            cmd.Parameters.AddWithValue("GiftCardArticleID", mGiftCardArticleID)
            cmd.Parameters.AddWithValue("CentralizedGiftCardId", mCentralizedGiftCardId)
            cmd.Parameters.AddWithValue("PrePaymentArticleID", mPrePaymentArticleID)
            cmd.Parameters.AddWithValue("GiftCardThreshold", mGiftCardThreshold)
            cmd.Parameters.AddWithValue("FavoutitesGroup", mFavoutitesGroup)
            cmd.Parameters.AddWithValue("Field1OrderForm", mField1OrderForm)
            cmd.Parameters.AddWithValue("ReducedVatName", mReducedVatName)
            cmd.Parameters.AddWithValue("AlternativePriceName", mAlternativePriceName)
            cmd.Parameters.AddWithValue("CustomerScreenNo", mCustomerScreenNo)
            cmd.Parameters.AddWithValue("CustomerScreenImageCatalog", mCustomerScreenImageCatalog)
            cmd.Parameters.AddWithValue("CustomerScreenInterval", mCustomerScreenInterval)
            cmd.Parameters.AddWithValue("InactivityTimer", mInactivityTimer)
            cmd.Parameters.AddWithValue("DashboardCode", mDashboardCode)
            cmd.Parameters.AddWithValue("OpenCashDrawerHexString", mOpenCashDrawerHexString)
            cmd.Parameters.AddWithValue("OrderClearPassword", mOrderClearPassword)
            cmd.Parameters.AddWithValue("OrderTotalLayout", CInt(mOrderTotalLayout))
            cmd.Parameters.AddWithValue("DataGridViewEnterKeyCashOrder", CInt(mDataGridViewEnterKeyCashOrder))
            cmd.Parameters.AddWithValue("CurrencyInUse", CInt(mCurrencyInUse))
            cmd.Parameters.AddWithValue("AskRecalc", mAskRecalc)
            cmd.Parameters.AddWithValue("AskReference", mAskReference)
            cmd.Parameters.AddWithValue("AutoCompleteSale", mAutoCompleteSale)
            cmd.Parameters.AddWithValue("CanEditOrderInfo", mCanEditOrderInfo)
            cmd.Parameters.AddWithValue("DefaultAlternativeTax", mDefaultAlternativeTax)
            cmd.Parameters.AddWithValue("DoNotMergeOrderLines", mDoNotMergeOrderLines)
            cmd.Parameters.AddWithValue("DoNotShowEmployeeButtons", mDoNotShowEmployeeButtons)
            cmd.Parameters.AddWithValue("HideFavourites", mHideFavourites)
            cmd.Parameters.AddWithValue("NewSaveGetButton", mNewSaveGetButton)
            cmd.Parameters.AddWithValue("NoEplToCount", mNoEplToCount)
            cmd.Parameters.AddWithValue("NoOrderdocumentsCashOrder", mNoOrderdocumentsCashOrder)
            cmd.Parameters.AddWithValue("PickingListWhenParked", mPickingListWhenParked)
            cmd.Parameters.AddWithValue("RememberCashEmployee", mRememberCashEmployee)
            cmd.Parameters.AddWithValue("RequireFullPayment", mRequireFullPayment)
            cmd.Parameters.AddWithValue("ShowAlternativePrice", mShowAlternativePrice)
            cmd.Parameters.AddWithValue("ShowAlternativesButton", mShowAlternativesButton)
            cmd.Parameters.AddWithValue("ShowCashOrdersOfTodayButton", mShowCashOrdersOfTodayButton)
            cmd.Parameters.AddWithValue("ShowExVat", mShowExVat)
            cmd.Parameters.AddWithValue("ShowGiftAmount", mShowGiftAmount)
            cmd.Parameters.AddWithValue("ShowPickingListComment", mShowPickingListComment)
            cmd.Parameters.AddWithValue("ShowReducedVatButton", mShowReducedVatButton)
            cmd.Parameters.AddWithValue("ShowReturnAmount", mShowReturnAmount)
            cmd.Parameters.AddWithValue("PCKService", mPCKService)
            cmd.Parameters.AddWithValue("ITUInUse", mITUInUse)
            cmd.Parameters.AddWithValue("ItuDriver", CInt(mItuDriver))
            cmd.Parameters.AddWithValue("CashMachineType", CInt(mCashMachineType))
            cmd.Parameters.AddWithValue("CashMachineConString", mCashMachineConString)
            cmd.Parameters.AddWithValue("WeightInUse", mWeightInUse)
            cmd.Parameters.AddWithValue("WeightPort", mWeightPort)
            cmd.Parameters.AddWithValue("WeightBaudRate", mWeightBaudRate)
            cmd.Parameters.AddWithValue("WeightParity", CInt(mWeightParity))
            cmd.Parameters.AddWithValue("WeightBits", mWeightBits)
            cmd.Parameters.AddWithValue("WeightStopBits", CInt(mWeightStopBits))
            cmd.Parameters.AddWithValue("WeightHandShake", CInt(mWeightHandShake))
            cmd.Parameters.AddWithValue("WeightMinValue", mWeightMinValue)
            cmd.Parameters.AddWithValue("WeightStartPos", mWeightStartPos)
            cmd.Parameters.AddWithValue("WeightLength", mWeightLength)
            cmd.Parameters.AddWithValue("WeightDecimalSeparator", mWeightDecimalSeparator)
            cmd.Parameters.AddWithValue("WeightCommand", mWeightCommand)
            cmd.Parameters.AddWithValue("WeightFactor", mWeightFactor)
            cmd.Parameters.AddWithValue("WeightSendSuffix", mWeightSendSuffix)
            cmd.Parameters.AddWithValue("WeightReceiveTerminator", mWeightReceiveTerminator)
            cmd.Parameters.AddWithValue("WeightReadTimeout", mWeightReadTimeout)
            cmd.Parameters.AddWithValue("WeightReadRetries", mWeightReadRetries)
            cmd.Parameters.AddWithValue("DisplayInUse", mDisplayInUse)
            cmd.Parameters.AddWithValue("DisplayComPort", mDisplayComPort)
            cmd.Parameters.AddWithValue("DisplayBaudRate", mDisplayBaudRate)
            cmd.Parameters.AddWithValue("DisplayWidth", mDisplayWidth)
            cmd.Parameters.AddWithValue("DisplayInitHexString", mDisplayInitHexString)
            cmd.Parameters.AddWithValue("DisplayHomeHexString", mDisplayHomeHexString)
            cmd.Parameters.AddWithValue("DisplayHandskake", CInt(mDisplayHandskake))
            cmd.Parameters.AddWithValue("DisplayWelcomeLine1", mDisplayWelcomeLine1)
            cmd.Parameters.AddWithValue("DisplayWelcomeLine2", mDisplayWelcomeLine2)
            cmd.Parameters.AddWithValue("AccountingJournalType", CInt(mAccountingJournalType))
            cmd.Parameters.AddWithValue("AccountingJournalUsername", mAccountingJournalUsername)
            cmd.Parameters.AddWithValue("AccountingJournalPassword", mAccountingJournalPassword)
            cmd.Parameters.AddWithValue("AccountantEmail", mAccountantEmail)
            cmd.Parameters.AddWithValue("VoucherTypeGeneral", mVoucherTypeGeneral)
            cmd.Parameters.AddWithValue("VoucherTypeInvoice", mVoucherTypeInvoice)
            cmd.Parameters.AddWithValue("VoucherTypeCreditNote", mVoucherTypeCreditNote)
            cmd.Parameters.AddWithValue("NextInvoiceNo", mNextInvoiceNo)
            cmd.Parameters.AddWithValue("NextCashSpecificationNo", mNextCashSpecificationNo)
            cmd.Parameters.AddWithValue("NextCashJournalNo", mNextCashJournalNo)
            cmd.Parameters.AddWithValue("NextInvoiceJournalNo", mNextInvoiceJournalNo)
            cmd.Parameters.AddWithValue("CashAccount", mCashAccount)
            cmd.Parameters.AddWithValue("CashWithDrawalAccount", mCashWithDrawalAccount)
            cmd.Parameters.AddWithValue("RoundingAccount", mRoundingAccount)
            cmd.Parameters.AddWithValue("ReturnAccount", mReturnAccount)
            cmd.Parameters.AddWithValue("GiftAccount", mGiftAccount)
            cmd.Parameters.AddWithValue("DaysTakingDifferenceAccount", mDaysTakingDifferenceAccount)
            cmd.Parameters.AddWithValue("StandardAccountingBankAccount", mStandardAccountingBankAccount)
            cmd.Parameters.AddWithValue("CashMachineAccount", mCashMachineAccount)
            cmd.Parameters.AddWithValue("SentToBookingAccount", mSentToBookingAccount)
            cmd.Parameters.AddWithValue("InvoiceFeeAccount", mInvoiceFeeAccount)
            cmd.Parameters.AddWithValue("InvoiceFeeFreeAccount", mInvoiceFeeFreeAccount)
            cmd.Parameters.AddWithValue("InvoiceFeeVatID", mInvoiceFeeVatID)
            ' The parameter and column are named after the property mCash_Account, while the value
            ' comes from mmCash_Account.
            cmd.Parameters.AddWithValue("mCash_Account", mmCash_Account)
            cmd.Parameters.AddWithValue("ExtraAccount", mExtraAccount)
            cmd.Parameters.AddWithValue("BankInterimAccount", mBankInterimAccount)
            cmd.Parameters.AddWithValue("BackupPath", mBackupPath)
            cmd.Parameters.AddWithValue("DefaultEmail", mDefaultEmail)
            cmd.Parameters.AddWithValue("SMSPassword", mSMSPassword)
            cmd.Parameters.AddWithValue("DepartmentID", mDepartmentID)
            cmd.Parameters.AddWithValue("StandardDepartmentID", mStandardDepartmentID)
            cmd.Parameters.AddWithValue("AccountingJournalAgreementNo", mAccountingJournalAgreementNo)
            cmd.Parameters.AddWithValue("AccountingJournalPath", mAccountingJournalPath)
            cmd.Parameters.AddWithValue("AlternativesInPlInfo", mAlternativesInPlInfo)
            cmd.Parameters.AddWithValue("ArticleExportFileName", mArticleExportFileName)
            cmd.Parameters.AddWithValue("ArticlesFromCashPassword", mArticlesFromCashPassword)
            cmd.Parameters.AddWithValue("AskOrderCount", mAskOrderCount)
            cmd.Parameters.AddWithValue("AskOrderCountOnPark", mAskOrderCountOnPark)
            cmd.Parameters.AddWithValue("AutoItuReconciliation", mAutoItuReconciliation)
            cmd.Parameters.AddWithValue("AutomaticInvoiceFee", mAutomaticInvoiceFee)
            cmd.Parameters.AddWithValue("BIC", mBIC)
            cmd.Parameters.AddWithValue("BackupAfterDaystaking", mBackupAfterDaystaking)
            cmd.Parameters.AddWithValue("BackupEmail", mBackupEmail)
            cmd.Parameters.AddWithValue("BackupFTPCatalog", mBackupFTPCatalog)
            cmd.Parameters.AddWithValue("BackupFTPPort", mBackupFTPPort)
            cmd.Parameters.AddWithValue("BackupFTPPsw", mBackupFTPPsw)
            cmd.Parameters.AddWithValue("BackupFTPServer", mBackupFTPServer)
            cmd.Parameters.AddWithValue("BackupFTPUser", mBackupFTPUser)
            cmd.Parameters.AddWithValue("BestSellerCatalog", mBestSellerCatalog)
            cmd.Parameters.AddWithValue("BestSellerPassword", mBestSellerPassword)
            cmd.Parameters.AddWithValue("BestSellerPort", mBestSellerPort)
            cmd.Parameters.AddWithValue("BestSellerUsername", mBestSellerUsername)
            cmd.Parameters.AddWithValue("BestsellerPath", mBestsellerPath)
            cmd.Parameters.AddWithValue("BestsellerServer", mBestsellerServer)
            cmd.Parameters.AddWithValue("CompanyInfo", mCompanyInfo)
            cmd.Parameters.AddWithValue("CountedCashVerifyLimit", mCountedCashVerifyLimit)
            cmd.Parameters.AddWithValue("DaysTakingPassword", mDaysTakingPassword)
            cmd.Parameters.AddWithValue("DefaultAccountingJournalPath", mDefaultAccountingJournalPath)
            cmd.Parameters.AddWithValue("ExchangePassword", mExchangePassword)
            cmd.Parameters.AddWithValue("ExchangeUser", mExchangeUser)
            cmd.Parameters.AddWithValue("ExchangeWSUrl", mExchangeWSUrl)
            cmd.Parameters.AddWithValue("Gln", mGln)
            cmd.Parameters.AddWithValue("HiddenDaysTaking", mHiddenDaysTaking)
            cmd.Parameters.AddWithValue("HideDaysTakingPrintButton", mHideDaysTakingPrintButton)
            cmd.Parameters.AddWithValue("IBAN", mIBAN)
            cmd.Parameters.AddWithValue("ITUBaudRate", mITUBaudRate)
            cmd.Parameters.AddWithValue("ITUComPort", mITUComPort)
            cmd.Parameters.AddWithValue("ITUOperator", mITUOperator)
            cmd.Parameters.AddWithValue("ITUPopup", mITUPopup)
            cmd.Parameters.AddWithValue("IncludeInvoiceCustomerDiscount", mIncludeInvoiceCustomerDiscount)
            cmd.Parameters.AddWithValue("InitInvoiceDate", mInitInvoiceDate)
            cmd.Parameters.AddWithValue("InvoiceFeeAmount", mInvoiceFeeAmount)
            cmd.Parameters.AddWithValue("InvoiceFeeThreshold", mInvoiceFeeThreshold)
            cmd.Parameters.AddWithValue("ItuAskExtra", mItuAskExtra)
            cmd.Parameters.AddWithValue("ItuPassword", mItuPassword)
            cmd.Parameters.AddWithValue("KodabasCustomerNo", mKodabasCustomerNo)
            cmd.Parameters.AddWithValue("KodabasPassword", mKodabasPassword)
            cmd.Parameters.AddWithValue("KodabasPath", mKodabasPath)
            cmd.Parameters.AddWithValue("LabelsWithNetPrice", mLabelsWithNetPrice)
            cmd.Parameters.AddWithValue("MaintenancePassword", mMaintenancePassword)
            cmd.Parameters.AddWithValue("MaxNextArtNo", mMaxNextArtNo)
            cmd.Parameters.AddWithValue("MinNextArtNo", mMinNextArtNo)
            cmd.Parameters.AddWithValue("NextWebJournalNo", mNextWebJournalNo)
            cmd.Parameters.AddWithValue("OrderImportFileName", mOrderImportFileName)
            cmd.Parameters.AddWithValue("PostDepartment", mPostDepartment)
            cmd.Parameters.AddWithValue("PostVat", mPostVat)
            cmd.Parameters.AddWithValue("PrePayedText", mPrePayedText)
            cmd.Parameters.AddWithValue("PrePaymentText", mPrePaymentText)
            cmd.Parameters.AddWithValue("RefundNoteLimit", mRefundNoteLimit)
            cmd.Parameters.AddWithValue("ReminderEmail", mReminderEmail)
            cmd.Parameters.AddWithValue("ReminderPassword", mReminderPassword)
            cmd.Parameters.AddWithValue("ReminderUsername", mReminderUsername)
            cmd.Parameters.AddWithValue("SMSNumbersDaysTakingReport", mSMSNumbersDaysTakingReport)
            cmd.Parameters.AddWithValue("SMSPasswordDaysTakingReport", mSMSPasswordDaysTakingReport)
            cmd.Parameters.AddWithValue("ShowA4Button", mShowA4Button)
            cmd.Parameters.AddWithValue("ShowAllParkedOrders", mShowAllParkedOrders)
            cmd.Parameters.AddWithValue("ShowEmployeeOnDailyStatistics", mShowEmployeeOnDailyStatistics)
            cmd.Parameters.AddWithValue("StdOrderTemplateID", mStdOrderTemplateID)
            cmd.Parameters.AddWithValue("UseInternalEmail", mUseInternalEmail)
            cmd.Parameters.AddWithValue("VerifyUpdateDepProAcObj", mVerifyUpdateDepProAcObj)
            cmd.Parameters.AddWithValue("VisitingAddress", mVisitingAddress)
            cmd.Parameters.AddWithValue("VisitingCity", mVisitingCity)
            cmd.Parameters.AddWithValue("VisitingZip", mVisitingZip)
            cmd.Parameters.AddWithValue("Waiters", mWaiters)
            cmd.Parameters.AddWithValue("WebFtpPassword", mWebFtpPassword)
            cmd.Parameters.AddWithValue("WebFtpServer", mWebFtpServer)
            cmd.Parameters.AddWithValue("WebFtpUser", mWebFtpUser)
            cmd.Parameters.AddWithValue("WebImages", mWebImages)
            cmd.Parameters.AddWithValue("SendTurnover", mSendTurnover)
            cmd.Parameters.AddWithValue("DashboardRESTUrl", mDashboardRESTUrl)
            cmd.Parameters.AddWithValue("ItuProtocol", CInt(mItuProtocol))
            cmd.Parameters.AddWithValue("Language", CInt(mLanguage))
            cmd.Parameters.AddWithValue("ReminderFormat", CInt(mReminderFormat))
            cmd.Parameters.AddWithValue("WebSyncLayout", CInt(mWebSyncLayout))
            ' LocalLogo is sent like Logo: PNG bytes or DBNull.
            cmd.Parameters.Add("LocalLogo", SqlDbType.Image).Value = ImageToBytes(mLocalLogo)
            ' Opened only after every parameter is in place, and closed in the Finally below.
            SqlCon.Open()
            Try
                ' This repeats the branch at the top so the same command object is either run for
                ' its new identity or run without a result.
                If mID = 0 Then
                    ' The insert batch ends with "select cast(scope_identity() as int)", so
                    ' ExecuteScalar returns the new SetupID created by this insert.
                    mID = CInt(cmd.ExecuteScalar)
                    ' Raised only for inserts, because an update keeps the same ID.
                    OnIdChanged()
                Else
                    ' The update's affected-row count is not used.
                    cmd.ExecuteNonQuery()
                End If
            Finally
                ' The connection closes on both branches and on failure.
                SqlCon.Close()
            End Try
        End Using
        ' Runs only after a successful save. The next Shared read reloads the row, including
        ' changes saved through an instance other than the cached one.
        ResetShared()
    End Sub
#End Region

End Class

''' <summary>
''' Hvilken webkasse som åpnes.
''' </summary>
Public Enum WebRegisterVersionEnum
    ''' <summary>
    ''' Stored by value in WebRegisterVersion. WebRegister (0) is the cleared state and the column
    ''' default.
    ''' </summary>
    WebRegister = 0
    ''' <summary>
    ''' Stored as 1; renumbering would change the meaning of saved rows.
    ''' </summary>
    WebRegister2 = 1
    ''' <summary>
    ''' Stored as 2.
    ''' </summary>
    WebRegister3 = 2
End Enum
''' <summary>
''' Regnskapssystemet kassejournal og fakturajournal overføres til.
''' </summary>
Public Enum AccountingJournalTypeEnum
    ''' <summary>
    ''' None (0) is the value ClearMe and a NULL column produce.
    ''' </summary>
    None = 0
    ''' <summary>
    ''' Value 1 is the only other member. Stored rows hold this number, so its value must not
    ''' change.
    ''' </summary>
    UniMicro = 1
End Enum

''' <summary>
''' Hva som vises i feltene for ordretotal i kassen (Standard: bare totalen).
''' </summary>
Public Enum OrderTotalLayout
    ''' <summary>
    ''' Standard (0) is the cleared state. The four other members are stored as 1 to 4.
    ''' </summary>
    Standard = 0
    ''' <summary>
    ''' Stored as 1 in the int column.
    ''' </summary>
    SyreNex = 1
    ''' <summary>
    ''' Stored as 2.
    ''' </summary>
    SyreNexContribution = 2
    ''' <summary>
    ''' Stored as 3.
    ''' </summary>
    SyreNexVatContribution = 3
    ''' <summary>
    ''' Stored as 4, the highest value this class defines.
    ''' </summary>
    SyreNexCount = 4
End Enum

''' <summary>
''' Hvor Enter i kassens varelinjer sender markøren (Standard: neste celle).
''' </summary>
Public Enum DataGridViewEnterKeyCashOrder
    ''' <summary>
    ''' Standard (0) is what ClearMe and a NULL column produce.
    ''' </summary>
    Standard = 0
    ''' <summary>
    ''' Stored as 1.
    ''' </summary>
    Article = 1
End Enum

''' <summary>
''' Landet kassens valuta hører til; verdien er plassen i valglisten i programinnstillingene.
''' </summary>
Public Enum CurrencyInUse
    ''' <summary>
    ''' The only member, so CType(0, CurrencyInUse) in ClearMe and the NULL fallback in FetchMe both
    ''' give Norway.
    ''' </summary>
    Norway = 0
End Enum
