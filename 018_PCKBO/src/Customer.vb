Imports System.ComponentModel
Imports System.Data.SqlClient
Imports PELLANOR

''' <summary>
''' En kunde (tabellen Customers). Kundenummeret er kundens nøkkel for brukeren: settes CustomerNo
''' til et nummer som finnes, hentes den kunden. Med AutoNewNo får en ny kunde neste ledige nummer
''' i nummerserien (SetupUI) når den lagres.
''' </summary>
<PCKClass("CustomerNo,Name,MailingAddress,MailingZip,MailingCity,Telephone,Email", "Name", "Kunde", "Kunder")>
Public Class Customer
    Inherits ObjectBase
    Implements IDataErrorInfo
    Implements IActivePassive

    ''' <summary>
    ''' Meldes hver gang en kunde er lagret.
    ''' </summary>
    Public Shared Event SharedSaved As EventHandler

    ''' <summary>
    ''' mCustomerNo is the number the user sees and is separate from the database key mID; 0 means
    ''' no number has been assigned.
    ''' </summary>
    Private mCustomerNo As Integer
    ''' <summary>
    ''' Not stored in any column. Read always sets it back to False, so it only matters for a
    ''' customer that has not been loaded from the database.
    ''' </summary>
    Private mAutoNewNo As Boolean
    Private mBirthdate As Date?
    ''' <summary>
    ''' Stored as PNG bytes in the Picture column; see Values and Read.
    ''' </summary>
    Private mImage As Image
    ''' <summary>
    ''' Changed only through SetWebshopCustomerId and Read, since the property below has no setter.
    ''' </summary>
    Private mWebshopCustomerID As Integer
    Private mName As String
    Private mMailingAddress As String
    Private mMailingAddress2 As String
    Private mMailingZip As String
    Private mMailingCity As String
    Private mVisitingAddress As String
    Private mVisitingZip As String
    Private mVisitingCity As String
    Private mTelephone As String
    Private mPhone As String
    Private mTelefax As String
    Private mEmail As String
    Private mEmail2 As String
    Private mInvoiceEmail As String
    Private mReminderEmail As String
    Private mCompanyNo As String
    Private mContact As String
    Private mNotes As String
    Private mInfo As String
    Private mInvoiceMessage As String
    Private mElectronicInvoiceRef As String
    Private mInternalAccount As String
    Private mGln As String
    Private mPostingAccount As String
    Private mPostingAccount2 As String
    Private mPostingFreeAccount As String
    Private mPostingExtraAccount As String
    Private mNoOfReminders As Integer
    Private mCreditLimit As Decimal
    Private mGender As Gender
    Private mStatus As ActivePassivEnum
    Private mInvoiceLayout As InvoiceLayout
    Private mLanguage As InvoiceLanguage
    Private mVatTax As Boolean
    Private mInvoiceWithVat As Boolean
    Private mEHFInvoice As Boolean
    Private mGroupInvoice As Boolean
    Private mGroupInvoiceWithoutLines As Boolean
    Private mInvoiceFee As Boolean
    Private mContactOnInvoice As Boolean
    Private mFactoring As Boolean
    Private mExcludeReminders As Boolean
    Private mEmailTracking As Boolean
    Private mReminderEmailTracking As Boolean
    Private mEmailMarketingConsent As Boolean
    Private mSmsMarketingConsent As Boolean
    Private mShowNotes As Boolean
    Private mVisitingAdrAsOrderDeliveryAdr As Boolean
    Private mExcludeTurnover As Boolean

    ''' <summary>
    ''' Koblede objekt (kundegruppe, land, betalingsbetingelse, ...) og ID-ene deres, med navnet på
    ''' egenskapen som nøkkel; kolonnen heter navnet + "ID". Objektene lages når de brukes første
    ''' gang og beholdes, siden skjermbilder binder seg til dem.
    ''' </summary>
    Private Shared ReadOnly RefNames As String() = {"CustomerGroup", "CustomerGroup2", "MailingCountry", "PaymentTerm", "Currency", "Employee", "OrderTemplate", "ShippingMethod", "Department", "InternalDepartment", "Project", "AcObject", "InvoiceCustomer"}
    ''' <summary>
    ''' Reference IDs as read from the database or to be written to it, keyed by the names in
    ''' RefNames. A missing key reads as 0 through RefID.
    ''' </summary>
    Private ReadOnly mRefIDs As New Dictionary(Of String, Integer)
    ''' <summary>
    ''' Holds only the references whose property has been accessed. Read and ClearMe update these
    ''' instances in place instead of replacing them.
    ''' </summary>
    Private ReadOnly mRefs As New Dictionary(Of String, ObjectBase)

    ''' <summary>
    ''' ClearMe runs after Init, so every string field starts empty, VatTax starts True and Status
    ''' starts Active.
    ''' </summary>
    Public Sub New()
        Init()
        ClearMe()
    End Sub

    Public Sub New(ByVal ID As Integer)
        Me.New()
        Me.ID = ID
    End Sub

    ''' <summary>
    ''' En ulagret kunde med bare navn, for eksempel "(Ingen)" øverst i en liste.
    ''' </summary>
    Public Sub New(ByVal Name As String)
        ' The name goes straight into the field, and Validate then runs, so the placeholder has a
        ' name but still reports the missing customer number unless AutoNewNo is set.
        Me.New()
        mName = Name
        Validate()
    End Sub

    ''' <summary>
    ''' Returns the raw name, which is an empty string for a cleared customer.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return mName
    End Function

#Region "Propertys"
    ''' <summary>
    ''' Et nummer som finnes henter den kunden. Ellers får denne kunden nummeret, bortsett fra når
    ''' nye kunder er nektet (DenyCreate): da er det en feil.
    ''' </summary>
    <PCKAttribute(PropertyType.Search, "", 60, "Kundenr")>
    Public Property CustomerNo As Integer
        Get
            Return mCustomerNo
        End Get
        Set(value As Integer)
            ' Assigning the current number again does nothing, so rebinding the same value never
            ' starts a fetch.
            If value = mCustomerNo Then Return
            ' A positive number that exists loads that whole customer into this object, replacing
            ' every field and the ID. Setting 1005 on a new customer turns it into customer 1005
            ' when that row exists. Zero and negative values never query.
            If value > 0 AndAlso Fetch("CustomerNo=" & value) Then Return
            ' Reached when no customer was found, or when the value is not positive; with
            ' DenyCreate set, the caller gets a WarningException instead of a new number.
            If DenyCreate Then Throw New WarningException(String.Format("Finner ikke kunde med kundenr {0}", value))
            ' Otherwise this customer keeps the number, and validation re-runs because the number
            ' is one of the error checks.
            If ChangeProperty(mCustomerNo, value) Then
                Validate()
                OnPropertyChange("CustomerNo")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Gir kunden et nytt kundenummer uten å hente kunden som har det (omnummerering ved import).
    ''' 0 endrer ingenting.
    ''' </summary>
    Public Property NewCustomerNo As Integer
        Get
            Return mCustomerNo
        End Get
        Set(value As Integer)
            ' No lookup is made here, unlike CustomerNo, and zero or negative values are ignored.
            ' The notification names CustomerNo so bindings to that property refresh.
            If value > 0 AndAlso ChangeProperty(mCustomerNo, value) Then
                Validate()
                OnPropertyChange("CustomerNo")
            End If
        End Set
    End Property

    ''' <summary>
    ''' En ny kunde uten kundenummer får neste ledige nummer når den lagres.
    ''' </summary>
    <PCKAttribute(PropertyType.Native, "", 60, "Nytt nr automatisk")>
    Public Property AutoNewNo As Boolean
        Get
            Return mAutoNewNo
        End Get
        Set(value As Boolean)
            ' Changing the flag re-validates, because a customer without a number is valid only
            ' while AutoNewNo is on.
            If value <> mAutoNewNo Then
                mAutoNewNo = value
                Validate()
                OnPropertyChange("AutoNewNo")
            End If
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "d", 80, "Fødselsdato")>
    Public Property Birthdate As Date?
        Get
            Return mBirthdate
        End Get
        Set(value As Date?)
            If ChangeProperty(mBirthdate, value) Then OnPropertyChange("Birthdate")
        End Set
    End Property

    ''' <summary>
    ''' Any Image instance is accepted; it is encoded only when the customer is saved.
    ''' </summary>
    Public Property Image As Image
        Get
            Return mImage
        End Get
        Set(value As Image)
            If ChangeProperty(mImage, value) Then OnPropertyChange("Image")
        End Set
    End Property

    ''' <summary>
    ''' Org.nr uten mellomrom, landkode og "MVA".
    ''' </summary>
    Public ReadOnly Property CompanyNoOnlyDigits As String
        Get
            ' Keeps only the digit characters, so "NO 123 456 789 MVA" gives "123456789" and
            ' Nothing gives an empty string.
            Return New String(If(mCompanyNo, String.Empty).Where(AddressOf Char.IsDigit).ToArray)
        End Get
    End Property

    <PCKAttribute(PropertyType.Text, "", 200, "Navn")>
    Public Property Name As String
        Get
            Return mName
        End Get
        Set(value As String)
            ' The colon puts both calls under the If, so Validate and the notification run only
            ' when ChangeProperty reports a change.
            If ChangeProperty(mName, value) Then Validate() : OnPropertyChange("Name")
        End Set
    End Property

    <PCKAttribute(PropertyType.Text, "", 150, "Postadresse")>
    Public Property MailingAddress As String
        Get
            Return mMailingAddress
        End Get
        Set(value As String)
            If ChangeProperty(mMailingAddress, value) Then OnPropertyChange("MailingAddress")
        End Set
    End Property

    <PCKAttribute(PropertyType.Text, "", 150, "Postadresse 2")>
    Public Property MailingAddress2 As String
        Get
            Return mMailingAddress2
        End Get
        Set(value As String)
            If ChangeProperty(mMailingAddress2, value) Then OnPropertyChange("MailingAddress2")
        End Set
    End Property

    <PCKAttribute(PropertyType.Text, "", 50, "Postnr")>
    Public Property MailingZip As String
        Get
            Return mMailingZip
        End Get
        Set(value As String)
            If ChangeProperty(mMailingZip, value) Then OnPropertyChange("MailingZip")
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

    <PCKAttribute(PropertyType.Text, "", 150, "Besøksadresse")>
    Public Property VisitingAddress As String
        Get
            Return mVisitingAddress
        End Get
        Set(value As String)
            If ChangeProperty(mVisitingAddress, value) Then OnPropertyChange("VisitingAddress")
        End Set
    End Property

    <PCKAttribute(PropertyType.Text, "", 50, "Besøkspostnr")>
    Public Property VisitingZip As String
        Get
            Return mVisitingZip
        End Get
        Set(value As String)
            If ChangeProperty(mVisitingZip, value) Then OnPropertyChange("VisitingZip")
        End Set
    End Property

    <PCKAttribute(PropertyType.Text, "", 100, "Besøkssted")>
    Public Property VisitingCity As String
        Get
            Return mVisitingCity
        End Get
        Set(value As String)
            If ChangeProperty(mVisitingCity, value) Then OnPropertyChange("VisitingCity")
        End Set
    End Property

    <PCKAttribute(PropertyType.Text, "", 80, "Telefon")>
    Public Property Telephone As String
        Get
            Return mTelephone
        End Get
        Set(value As String)
            If ChangeProperty(mTelephone, value) Then OnPropertyChange("Telephone")
        End Set
    End Property

    <PCKAttribute(PropertyType.Text, "", 80, "Telefon 2")>
    Public Property Phone As String
        Get
            Return mPhone
        End Get
        Set(value As String)
            If ChangeProperty(mPhone, value) Then OnPropertyChange("Phone")
        End Set
    End Property

    <PCKAttribute(PropertyType.Text, "", 80, "Telefaks")>
    Public Property Telefax As String
        Get
            Return mTelefax
        End Get
        Set(value As String)
            If ChangeProperty(mTelefax, value) Then OnPropertyChange("Telefax")
        End Set
    End Property

    <PCKAttribute(PropertyType.Text, "", 150, "E-post")>
    Public Property Email As String
        Get
            Return mEmail
        End Get
        Set(value As String)
            If ChangeProperty(mEmail, value) Then OnPropertyChange("Email")
        End Set
    End Property

    <PCKAttribute(PropertyType.Text, "", 150, "E-post 2")>
    Public Property Email2 As String
        Get
            Return mEmail2
        End Get
        Set(value As String)
            If ChangeProperty(mEmail2, value) Then OnPropertyChange("Email2")
        End Set
    End Property

    <PCKAttribute(PropertyType.Text, "", 150, "E-post faktura")>
    Public Property InvoiceEmail As String
        Get
            Return mInvoiceEmail
        End Get
        Set(value As String)
            If ChangeProperty(mInvoiceEmail, value) Then OnPropertyChange("InvoiceEmail")
        End Set
    End Property

    <PCKAttribute(PropertyType.Text, "", 150, "E-post purring")>
    Public Property ReminderEmail As String
        Get
            Return mReminderEmail
        End Get
        Set(value As String)
            If ChangeProperty(mReminderEmail, value) Then OnPropertyChange("ReminderEmail")
        End Set
    End Property

    ''' <summary>
    ''' Stored exactly as typed; CompanyNoOnlyDigits gives the digits-only form.
    ''' </summary>
    <PCKAttribute(PropertyType.Text, "", 90, "Org.nr")>
    Public Property CompanyNo As String
        Get
            Return mCompanyNo
        End Get
        Set(value As String)
            If ChangeProperty(mCompanyNo, value) Then OnPropertyChange("CompanyNo")
        End Set
    End Property

    <PCKAttribute(PropertyType.Text, "", 120, "Kontaktperson")>
    Public Property Contact As String
        Get
            Return mContact
        End Get
        Set(value As String)
            If ChangeProperty(mContact, value) Then OnPropertyChange("Contact")
        End Set
    End Property

    <PCKAttribute(PropertyType.Text, "", 200, "Notat")>
    Public Property Notes As String
        Get
            Return mNotes
        End Get
        Set(value As String)
            If ChangeProperty(mNotes, value) Then OnPropertyChange("Notes")
        End Set
    End Property

    <PCKAttribute(PropertyType.Text, "", 200, "Info")>
    Public Property Info As String
        Get
            Return mInfo
        End Get
        Set(value As String)
            If ChangeProperty(mInfo, value) Then OnPropertyChange("Info")
        End Set
    End Property

    <PCKAttribute(PropertyType.Text, "", 200, "Fakturatekst")>
    Public Property InvoiceMessage As String
        Get
            Return mInvoiceMessage
        End Get
        Set(value As String)
            If ChangeProperty(mInvoiceMessage, value) Then OnPropertyChange("InvoiceMessage")
        End Set
    End Property

    <PCKAttribute(PropertyType.Text, "", 100, "Ref. e-faktura")>
    Public Property ElectronicInvoiceRef As String
        Get
            Return mElectronicInvoiceRef
        End Get
        Set(value As String)
            If ChangeProperty(mElectronicInvoiceRef, value) Then OnPropertyChange("ElectronicInvoiceRef")
        End Set
    End Property

    <PCKAttribute(PropertyType.Text, "", 80, "Internkonto")>
    Public Property InternalAccount As String
        Get
            Return mInternalAccount
        End Get
        Set(value As String)
            If ChangeProperty(mInternalAccount, value) Then OnPropertyChange("InternalAccount")
        End Set
    End Property

    <PCKAttribute(PropertyType.Text, "", 100, "GLN")>
    Public Property Gln As String
        Get
            Return mGln
        End Get
        Set(value As String)
            If ChangeProperty(mGln, value) Then OnPropertyChange("Gln")
        End Set
    End Property

    <PCKAttribute(PropertyType.Text, "", 70, "Konto")>
    Public Property PostingAccount As String
        Get
            Return mPostingAccount
        End Get
        Set(value As String)
            If ChangeProperty(mPostingAccount, value) Then OnPropertyChange("PostingAccount")
        End Set
    End Property

    <PCKAttribute(PropertyType.Text, "", 70, "Konto 2")>
    Public Property PostingAccount2 As String
        Get
            Return mPostingAccount2
        End Get
        Set(value As String)
            If ChangeProperty(mPostingAccount2, value) Then OnPropertyChange("PostingAccount2")
        End Set
    End Property

    <PCKAttribute(PropertyType.Text, "", 70, "Konto fri")>
    Public Property PostingFreeAccount As String
        Get
            Return mPostingFreeAccount
        End Get
        Set(value As String)
            If ChangeProperty(mPostingFreeAccount, value) Then OnPropertyChange("PostingFreeAccount")
        End Set
    End Property

    <PCKAttribute(PropertyType.Text, "", 70, "Konto ekstra")>
    Public Property PostingExtraAccount As String
        Get
            Return mPostingExtraAccount
        End Get
        Set(value As String)
            If ChangeProperty(mPostingExtraAccount, value) Then OnPropertyChange("PostingExtraAccount")
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "", 60, "Antall purringer")>
    Public Property NoOfReminders As Integer
        Get
            Return mNoOfReminders
        End Get
        Set(value As Integer)
            If ChangeProperty(mNoOfReminders, value) Then OnPropertyChange("NoOfReminders")
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "n2", 80, "Kredittgrense")>
    Public Property CreditLimit As Decimal
        Get
            Return mCreditLimit
        End Get
        Set(value As Decimal)
            If ChangeProperty(mCreditLimit, value) Then OnPropertyChange("CreditLimit")
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "", 70, "Kjønn")>
    Public Property Gender As Gender
        Get
            Return mGender
        End Get
        Set(value As Gender)
            If ChangeProperty(mGender, value) Then OnPropertyChange("Gender")
        End Set
    End Property

    ''' <summary>
    ''' The enum is saved as its integer value and cast back in Read.
    ''' </summary>
    <PCKAttribute(PropertyType.Native, "", 70, "Status")>
    Public Property Status As ActivePassivEnum
        Get
            Return mStatus
        End Get
        Set(value As ActivePassivEnum)
            If ChangeProperty(mStatus, value) Then OnPropertyChange("Status")
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "", 80, "Fakturaoppsett")>
    Public Property InvoiceLayout As InvoiceLayout
        Get
            Return mInvoiceLayout
        End Get
        Set(value As InvoiceLayout)
            If ChangeProperty(mInvoiceLayout, value) Then OnPropertyChange("InvoiceLayout")
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "", 80, "Språk")>
    Public Property Language As InvoiceLanguage
        Get
            Return mLanguage
        End Get
        Set(value As InvoiceLanguage)
            If ChangeProperty(mLanguage, value) Then OnPropertyChange("Language")
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "", 60, "Mva-pliktig")>
    Public Property VatTax As Boolean
        Get
            Return mVatTax
        End Get
        Set(value As Boolean)
            If ChangeProperty(mVatTax, value) Then OnPropertyChange("VatTax")
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "", 60, "Faktura med mva")>
    Public Property InvoiceWithVat As Boolean
        Get
            Return mInvoiceWithVat
        End Get
        Set(value As Boolean)
            If ChangeProperty(mInvoiceWithVat, value) Then OnPropertyChange("InvoiceWithVat")
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "", 60, "EHF-faktura")>
    Public Property EHFInvoice As Boolean
        Get
            Return mEHFInvoice
        End Get
        Set(value As Boolean)
            If ChangeProperty(mEHFInvoice, value) Then OnPropertyChange("EHFInvoice")
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "", 60, "Samlefaktura")>
    Public Property GroupInvoice As Boolean
        Get
            Return mGroupInvoice
        End Get
        Set(value As Boolean)
            If ChangeProperty(mGroupInvoice, value) Then OnPropertyChange("GroupInvoice")
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "", 60, "Samlefaktura uten linjer")>
    Public Property GroupInvoiceWithoutLines As Boolean
        Get
            Return mGroupInvoiceWithoutLines
        End Get
        Set(value As Boolean)
            If ChangeProperty(mGroupInvoiceWithoutLines, value) Then OnPropertyChange("GroupInvoiceWithoutLines")
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "", 60, "Fakturagebyr")>
    Public Property InvoiceFee As Boolean
        Get
            Return mInvoiceFee
        End Get
        Set(value As Boolean)
            If ChangeProperty(mInvoiceFee, value) Then OnPropertyChange("InvoiceFee")
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "", 60, "Kontakt på faktura")>
    Public Property ContactOnInvoice As Boolean
        Get
            Return mContactOnInvoice
        End Get
        Set(value As Boolean)
            If ChangeProperty(mContactOnInvoice, value) Then OnPropertyChange("ContactOnInvoice")
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "", 60, "Factoring")>
    Public Property Factoring As Boolean
        Get
            Return mFactoring
        End Get
        Set(value As Boolean)
            If ChangeProperty(mFactoring, value) Then OnPropertyChange("Factoring")
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "", 60, "Ikke purring")>
    Public Property ExcludeReminders As Boolean
        Get
            Return mExcludeReminders
        End Get
        Set(value As Boolean)
            If ChangeProperty(mExcludeReminders, value) Then OnPropertyChange("ExcludeReminders")
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "", 60, "Sporing e-post")>
    Public Property EmailTracking As Boolean
        Get
            Return mEmailTracking
        End Get
        Set(value As Boolean)
            If ChangeProperty(mEmailTracking, value) Then OnPropertyChange("EmailTracking")
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "", 60, "Sporing e-post purring")>
    Public Property ReminderEmailTracking As Boolean
        Get
            Return mReminderEmailTracking
        End Get
        Set(value As Boolean)
            If ChangeProperty(mReminderEmailTracking, value) Then OnPropertyChange("ReminderEmailTracking")
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "", 60, "Samtykke e-post")>
    Public Property EmailMarketingConsent As Boolean
        Get
            Return mEmailMarketingConsent
        End Get
        Set(value As Boolean)
            If ChangeProperty(mEmailMarketingConsent, value) Then OnPropertyChange("EmailMarketingConsent")
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "", 60, "Samtykke SMS")>
    Public Property SmsMarketingConsent As Boolean
        Get
            Return mSmsMarketingConsent
        End Get
        Set(value As Boolean)
            If ChangeProperty(mSmsMarketingConsent, value) Then OnPropertyChange("SmsMarketingConsent")
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "", 60, "Vis notat")>
    Public Property ShowNotes As Boolean
        Get
            Return mShowNotes
        End Get
        Set(value As Boolean)
            If ChangeProperty(mShowNotes, value) Then OnPropertyChange("ShowNotes")
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "", 60, "Besøksadr. som leveringsadr.")>
    Public Property VisitingAdrAsOrderDeliveryAdr As Boolean
        Get
            Return mVisitingAdrAsOrderDeliveryAdr
        End Get
        Set(value As Boolean)
            If ChangeProperty(mVisitingAdrAsOrderDeliveryAdr, value) Then OnPropertyChange("VisitingAdrAsOrderDeliveryAdr")
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "", 60, "Utelat fra omsetning")>
    Public Property ExcludeTurnover As Boolean
        Get
            Return mExcludeTurnover
        End Get
        Set(value As Boolean)
            If ChangeProperty(mExcludeTurnover, value) Then OnPropertyChange("ExcludeTurnover")
        End Set
    End Property

    ''' <summary>
    ''' Reference properties have no setter. The link changes through the returned object, and its
    ''' IdChanged event writes the new ID back into this customer.
    ''' </summary>
    <PCKAttribute(PropertyType.PCKObject, "", 100, "Kundegruppe")>
    Public ReadOnly Property CustomerGroup As CustomerGroup
        Get
            Return Ref(Of CustomerGroup)("CustomerGroup")
        End Get
    End Property

    <PCKAttribute(PropertyType.PCKObject, "", 100, "Kundegruppe 2")>
    Public ReadOnly Property CustomerGroup2 As CustomerGroup2
        Get
            Return Ref(Of CustomerGroup2)("CustomerGroup2")
        End Get
    End Property

    ''' <summary>
    ''' Returns a Country instance that is created on first access and then reused, even when the
    ''' customer has no country (ID 0).
    ''' </summary>
    <PCKAttribute(PropertyType.PCKObject, "", 100, "Land")>
    Public ReadOnly Property MailingCountry As Country
        Get
            Return Ref(Of Country)("MailingCountry")
        End Get
    End Property

    <PCKAttribute(PropertyType.PCKObject, "", 100, "Betalingsbetingelse")>
    Public ReadOnly Property PaymentTerm As PaymentTerm
        Get
            Return Ref(Of PaymentTerm)("PaymentTerm")
        End Get
    End Property

    <PCKAttribute(PropertyType.PCKObject, "", 100, "Valuta")>
    Public ReadOnly Property Currency As Currency
        Get
            Return Ref(Of Currency)("Currency")
        End Get
    End Property

    <PCKAttribute(PropertyType.PCKObject, "", 100, "Kundeansvarlig")>
    Public ReadOnly Property Employee As Employee
        Get
            Return Ref(Of Employee)("Employee")
        End Get
    End Property

    <PCKAttribute(PropertyType.PCKObject, "", 100, "Ordremal")>
    Public ReadOnly Property OrderTemplate As OrderTemplate
        Get
            Return Ref(Of OrderTemplate)("OrderTemplate")
        End Get
    End Property

    <PCKAttribute(PropertyType.PCKObject, "", 100, "Leveringsmåte")>
    Public ReadOnly Property ShippingMethod As ShippingMethod
        Get
            Return Ref(Of ShippingMethod)("ShippingMethod")
        End Get
    End Property

    <PCKAttribute(PropertyType.PCKObject, "", 100, "Avdeling")>
    Public ReadOnly Property Department As Department
        Get
            Return Ref(Of Department)("Department")
        End Get
    End Property

    <PCKAttribute(PropertyType.PCKObject, "", 100, "Intern avdeling")>
    Public ReadOnly Property InternalDepartment As Department
        Get
            Return Ref(Of Department)("InternalDepartment")
        End Get
    End Property

    <PCKAttribute(PropertyType.PCKObject, "", 100, "Prosjekt")>
    Public ReadOnly Property Project As Project
        Get
            Return Ref(Of Project)("Project")
        End Get
    End Property

    <PCKAttribute(PropertyType.PCKObject, "", 100, "Objekt")>
    Public ReadOnly Property AcObject As AcObject
        Get
            Return Ref(Of AcObject)("AcObject")
        End Get
    End Property

    <PCKAttribute(PropertyType.PCKObject, "", 100, "Fakturakunde")>
    Public ReadOnly Property InvoiceCustomer As Customer
        Get
            Return Ref(Of Customer)("InvoiceCustomer")
        End Get
    End Property

    ''' <summary>
    ''' A name with no entry gives 0, which means the same as no link.
    ''' </summary>
    Private Function RefID(ByVal Name As String) As Integer
        Dim id As Integer
        mRefIDs.TryGetValue(Name, id)
        Return id
    End Function

    ''' <summary>
    ''' On first access the object is created, given the stored ID when that ID is positive, and
    ''' marked with SetDenyCreate(True). Every later call returns that same instance.
    ''' </summary>
    Private Function Ref(Of T As {ObjectBase, New})(ByVal Name As String) As T
        Dim o As ObjectBase = Nothing
        If Not mRefs.TryGetValue(Name, o) Then
            o = New T
            If RefID(Name) > 0 Then o.ID = RefID(Name)
            o.SetDenyCreate(True)
            ' The handler captures Name, so whatever ID the object takes later, for example when
            ' another group is picked in a screen, is copied back under that name.
            AddHandler o.IdChanged, Sub(sender As Object, e As IdChangedEventArgs) RefIdChanged(Name, DirectCast(sender, ObjectBase).ID)
            mRefs.Add(Name, o)
        End If
        Return DirectCast(o, T)
    End Function

    Private Sub RefIdChanged(ByVal Name As String, ByVal ID As Integer)
        Dim current = RefID(Name)
        ' The local copy is passed to ChangeProperty and then written back, so the dictionary
        ' entry and the notification only change together. An equal ID leaves both untouched.
        If ChangeProperty(current, ID) Then
            mRefIDs(Name) = current
            OnPropertyChange(Name)
        End If
    End Sub

    ''' <summary>
    ''' Read-only from outside the assembly; SetWebshopCustomerId is the public way to change it.
    ''' </summary>
    Friend ReadOnly Property WebshopCustomerID As Integer
        Get
            Return mWebshopCustomerID
        End Get
    End Property

    ''' <summary>
    ''' Kundens ID i nettbutikken (kontakt-ID), lagres med kunden.
    ''' </summary>
    Public Sub SetWebshopCustomerId(ByVal ID As Integer)
        ' The value passes through ChangeProperty, but no property notification is raised for it.
        ChangeProperty(mWebshopCustomerID, ID)
    End Sub
#End Region

#Region "Feil"
    ''' <summary>
    ''' Feilteksten for en egenskap (tom når den er i orden).
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal columnName As String) As String Implements IDataErrorInfo.Item
        Get
            Select Case columnName
                Case "CustomerNo"
                    ' A number of 0 or below is an error unless AutoNewNo will supply a number
                    ' when the customer is saved.
                    If mCustomerNo <= 0 AndAlso Not mAutoNewNo Then Return "Kunden må ha kundenummer (eller nytt nummer automatisk)"
                Case "Name"
                    If String.IsNullOrWhiteSpace(mName) Then Return "Kunden må ha navn"
            End Select
            ' Any other column name has no rule and reports no error.
            Return String.Empty
        End Get
    End Property

    ''' <summary>
    ''' Alle feil ved kunden, én på hver linje (tom når kunden kan lagres).
    ''' </summary>
    Public ReadOnly Property [Error] As String Implements IDataErrorInfo.Error
        Get
            ' Empty messages are dropped, so a customer missing both number and name gets two
            ' lines and a valid customer gets an empty string.
            Return String.Join(vbCrLf, {Item("CustomerNo"), Item("Name")}.Where(Function(s) s <> String.Empty))
        End Get
    End Property

    Private Sub Validate()
        ' IsValid follows Error, so the two checks in Item are the only validity rules for a
        ' customer.
        SetIsValid([Error] = String.Empty)
    End Sub
#End Region

#Region "Oppslag"
    ''' <summary>
    ''' Kundenummeret til en annen kunde (ikke CustomerID) som har samme verdi i feltet, eller 0.
    ''' Felt: 1 navn, 2 org.nr, 3 og 4 telefon (begge telefonfeltene), 5 og 6 e-post (begge).
    ''' </summary>
    Public Shared Function CheckDuplicateField(ByVal Field As Integer, ByVal Value As String, ByVal CustomerID As Integer) As Integer
        ' Blank input never matches. The value is trimmed before the comparison, so " 12345678 "
        ' matches a phone stored as "12345678" but not one stored with spaces.
        If String.IsNullOrWhiteSpace(Value) Then Return 0
        Dim condition As String
        ' Field numbers 3 and 4 build the same condition, as do 5 and 6; any other number returns
        ' 0 without a query.
        Select Case Field
            Case 1 : condition = "Name=@Value"
            Case 2 : condition = "CompanyNo=@Value"
            Case 3, 4 : condition = "(Telephone=@Value or Phone=@Value)"
            Case 5, 6 : condition = "(Email=@Value or Email2=@Value)"
            Case Else : Return 0
        End Select
        Using dbc As New SqlConnection(Database.CurrentDatabase)
            ' The customer itself is excluded by its ID. When several customers match, the lowest
            ' customer number is returned.
            Using cmd As New SqlCommand("select top 1 CustomerNo from Customers where CustomerID<>@CustomerID and " & condition & " order by CustomerNo", dbc)
                cmd.Parameters.AddWithValue("CustomerID", CustomerID)
                cmd.Parameters.AddWithValue("Value", Value.Trim)
                dbc.Open()
                ' When no customer matches, IsNull turns the missing scalar into 0.
                Return IsNull(cmd.ExecuteScalar, 0)
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Sann når kunden har kredittordre (ordretype 2) som ikke er fakturert.
    ''' </summary>
    Public Function HasCreditOrders() As Boolean
        Using dbc As New SqlConnection(Database.CurrentDatabase)
            ' An InvoiceNo of NULL or 0 both count as not invoiced.
            Using cmd As New SqlCommand("select count(*) from Orders where CustomerID=@CustomerID and OrderType=2 and isnull(InvoiceNo,0)=0", dbc)
                cmd.Parameters.AddWithValue("CustomerID", mID)
                dbc.Open()
                Return CInt(cmd.ExecuteScalar) > 0
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Select-teksten for Fetch/Fill: filteret kommer etter WHERE og kan selv slutte med ORDER BY;
    ''' ellers sorteres det på OrderBy.
    ''' </summary>
    Friend Shared Function SelectText(ByVal SelectFrom As String, ByVal Filter As String, ByVal OrderBy As String) As String
        Dim sql = SelectFrom
        ' A whitespace-only filter adds no WHERE, but the ORDER BY check below still runs on it,
        ' so such a query is still sorted by OrderBy.
        If Not String.IsNullOrWhiteSpace(Filter) Then sql &= " where " & Filter
        ' The test looks for "order by" anywhere in the filter, ignoring letter case. For the
        ' filter "Name like 'A%' order by Name desc" no second ORDER BY is appended.
        If Filter Is Nothing OrElse Filter.IndexOf("order by", StringComparison.OrdinalIgnoreCase) < 0 Then sql &= " order by " & OrderBy
        Return sql
    End Function
#End Region

#Region "Database"
    Friend Shared ReadOnly Property Columns As ColumnDef()
        Get
            ' FetchMe builds its select list from these names, so a column added here is fetched
            ' automatically. The reference columns must be named after RefNames plus "ID", because
            ' Read and Values build those names that way.
            Return New ColumnDef() {
                New ColumnDef("CustomerID", "int", True, False, String.Empty),
                New ColumnDef("Name", "nvarchar(100)", False),
                New ColumnDef("MailingAddress", "nvarchar(100)", False),
                New ColumnDef("MailingAddress2", "nvarchar(100)", False),
                New ColumnDef("MailingZip", "nvarchar(20)", False),
                New ColumnDef("MailingCity", "nvarchar(50)", False),
                New ColumnDef("VisitingAddress", "nvarchar(100)", False),
                New ColumnDef("VisitingZip", "nvarchar(20)", False),
                New ColumnDef("VisitingCity", "nvarchar(50)", False),
                New ColumnDef("Telephone", "nvarchar(30)", False),
                New ColumnDef("Phone", "nvarchar(30)", False),
                New ColumnDef("Telefax", "nvarchar(30)", False),
                New ColumnDef("Email", "nvarchar(100)", False),
                New ColumnDef("Email2", "nvarchar(100)", False),
                New ColumnDef("InvoiceEmail", "nvarchar(100)", False),
                New ColumnDef("ReminderEmail", "nvarchar(100)", False),
                New ColumnDef("CompanyNo", "nvarchar(30)", False),
                New ColumnDef("Contact", "nvarchar(100)", False),
                New ColumnDef("Notes", "nvarchar(max)", False),
                New ColumnDef("Info", "nvarchar(max)", False),
                New ColumnDef("InvoiceMessage", "nvarchar(500)", False),
                New ColumnDef("ElectronicInvoiceRef", "nvarchar(50)", False),
                New ColumnDef("InternalAccount", "nvarchar(20)", False),
                New ColumnDef("Gln", "nvarchar(20)", False),
                New ColumnDef("PostingAccount", "nvarchar(20)", False),
                New ColumnDef("PostingAccount2", "nvarchar(20)", False),
                New ColumnDef("PostingFreeAccount", "nvarchar(20)", False),
                New ColumnDef("PostingExtraAccount", "nvarchar(20)", False),
                New ColumnDef("NoOfReminders", "int", False, False, "0"),
                New ColumnDef("CreditLimit", "decimal(18,2)", False, False, "0"),
                New ColumnDef("Gender", "int", False, False, "0"),
                New ColumnDef("Status", "int", False, False, "0"),
                New ColumnDef("InvoiceLayout", "int", False, False, "0"),
                New ColumnDef("Language", "int", False, False, "0"),
                New ColumnDef("VatTax", "bit", False, False, "1"),
                New ColumnDef("InvoiceWithVat", "bit", False, False, "0"),
                New ColumnDef("EHFInvoice", "bit", False, False, "0"),
                New ColumnDef("GroupInvoice", "bit", False, False, "0"),
                New ColumnDef("GroupInvoiceWithoutLines", "bit", False, False, "0"),
                New ColumnDef("InvoiceFee", "bit", False, False, "0"),
                New ColumnDef("ContactOnInvoice", "bit", False, False, "0"),
                New ColumnDef("Factoring", "bit", False, False, "0"),
                New ColumnDef("ExcludeReminders", "bit", False, False, "0"),
                New ColumnDef("EmailTracking", "bit", False, False, "0"),
                New ColumnDef("ReminderEmailTracking", "bit", False, False, "0"),
                New ColumnDef("EmailMarketingConsent", "bit", False, False, "0"),
                New ColumnDef("SmsMarketingConsent", "bit", False, False, "0"),
                New ColumnDef("ShowNotes", "bit", False, False, "0"),
                New ColumnDef("VisitingAdrAsOrderDeliveryAdr", "bit", False, False, "0"),
                New ColumnDef("ExcludeTurnover", "bit", False, False, "0"),
                New ColumnDef("CustomerGroupID", "int", False, "CustomerGroups", "CustomerGroupID"),
                New ColumnDef("CustomerGroup2ID", "int", False, "CustomerGroup2s", "CustomerGroup2ID"),
                New ColumnDef("MailingCountryID", "int", False),
                New ColumnDef("PaymentTermID", "int", False),
                New ColumnDef("CurrencyID", "int", False, "Currencies", "CurrencyID"),
                New ColumnDef("EmployeeID", "int", False, "Employees", "EmployeeID"),
                New ColumnDef("OrderTemplateID", "int", False),
                New ColumnDef("ShippingMethodID", "int", False),
                New ColumnDef("DepartmentID", "int", False),
                New ColumnDef("InternalDepartmentID", "int", False),
                New ColumnDef("ProjectID", "int", False),
                New ColumnDef("AcObjectID", "int", False),
                New ColumnDef("InvoiceCustomerID", "int", False),
                New ColumnDef("CustomerNo", "int", False, False, "0"),
                New ColumnDef("Birthdate", "datetime", False),
                New ColumnDef("Picture", "varbinary(max)", False),
                New ColumnDef("WebshopCustomerID", "int", False, False, "0")}
        End Get
    End Property

    Protected Overrides Sub InitMe()
        ' Names the key column used for this table's ID.
        mSqlId = "CustomerID"
    End Sub

    Protected Overrides Sub ClearMe()
        ' Every field is reset directly, without notifications. VatTax starts True, matching its
        ' column default, and Status starts Active.
        mCustomerNo = 0
        mAutoNewNo = False
        mBirthdate = Nothing
        mImage = Nothing
        mWebshopCustomerID = 0
        mName = String.Empty
        mMailingAddress = String.Empty
        mMailingAddress2 = String.Empty
        mMailingZip = String.Empty
        mMailingCity = String.Empty
        mVisitingAddress = String.Empty
        mVisitingZip = String.Empty
        mVisitingCity = String.Empty
        mTelephone = String.Empty
        mPhone = String.Empty
        mTelefax = String.Empty
        mEmail = String.Empty
        mEmail2 = String.Empty
        mInvoiceEmail = String.Empty
        mReminderEmail = String.Empty
        mCompanyNo = String.Empty
        mContact = String.Empty
        mNotes = String.Empty
        mInfo = String.Empty
        mInvoiceMessage = String.Empty
        mElectronicInvoiceRef = String.Empty
        mInternalAccount = String.Empty
        mGln = String.Empty
        mPostingAccount = String.Empty
        mPostingAccount2 = String.Empty
        mPostingFreeAccount = String.Empty
        mPostingExtraAccount = String.Empty
        mNoOfReminders = 0
        mCreditLimit = 0
        mGender = Gender.Unknown
        mStatus = ActivePassivEnum.Active
        mInvoiceLayout = InvoiceLayout.Standard
        mLanguage = CType(0, InvoiceLanguage)
        mVatTax = True
        mInvoiceWithVat = False
        mEHFInvoice = False
        mGroupInvoice = False
        mGroupInvoiceWithoutLines = False
        mInvoiceFee = False
        mContactOnInvoice = False
        mFactoring = False
        mExcludeReminders = False
        mEmailTracking = False
        mReminderEmailTracking = False
        mEmailMarketingConsent = False
        mSmsMarketingConsent = False
        mShowNotes = False
        mVisitingAdrAsOrderDeliveryAdr = False
        mExcludeTurnover = False
        ' The IDs are dropped, but existing reference objects are cleared in place rather than
        ' removed, so screens bound to them stay attached.
        mRefIDs.Clear()
        For Each o In mRefs.Values
            o.Clear()
        Next
        ' A cleared customer has neither number nor name, so Validate leaves it invalid unless
        ' AutoNewNo is on and the name is set later.
        Validate()
    End Sub

    ''' <summary>
    ''' En kunde med ordrer eller fakturaer kan ikke slettes (den kan anonymiseres i stedet).
    ''' </summary>
    Protected Overrides Sub DeleteMe()
        ' Two commands run on the same connection, each opened and closed on its own; the delete
        ' runs only after the check passes.
        ResetSqlConnection()
        Using cmd As New SqlCommand("select case when exists (select * from Orders where CustomerID=@CustomerID or InvoicedCustomerID=@CustomerID) or exists (select * from Invoices where CustomerID=@CustomerID) then 1 else 0 end", SqlCon)
            cmd.Parameters.AddWithValue("CustomerID", mID)
            SqlCon.Open()
            Try
                ' Any order where this customer is the ordering or the invoiced customer, or any
                ' invoice for it, blocks the delete with a WarningException that shows the
                ' customer number.
                If CInt(cmd.ExecuteScalar) = 1 Then Throw New WarningException(String.Format("Kunde {0} har ordrer og kan ikke slettes", mCustomerNo))
            Finally
                SqlCon.Close()
            End Try
        End Using
        Using cmd As New SqlCommand("delete from Customers where CustomerID=@CustomerID", SqlCon)
            cmd.Parameters.AddWithValue("CustomerID", mID)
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
            ' The select list is taken from Columns, and the default sort is by CustomerNo.
            Dim cmd As New SqlCommand(SelectText("select " & String.Join(", ", Columns.Select(Function(c) c.ColumnName)) & " from Customers", filter, "CustomerNo"), SqlCon)
            SqlReader = cmd.ExecuteReader(CommandBehavior.CloseConnection)
        End If
        Dim found = SqlReader.Read()
        If found Then
            Dim oldID = mID
            ' Read fills every field, including the reference IDs, from the current row.
            Read(SqlReader)
            SetObjectState(IObjectBase.ObjectStateEnum.Unchanged)
            SetIsChanged(False)
            ' Validity is computed from the loaded values, so a stored row without a name or
            ' number is loaded as invalid.
            Validate()
            If oldID <> mID Then OnIdChanged()
            OnPropertyChange(String.Empty)
        End If
        If closeReader OrElse Not found Then SqlReader.Close()
        Return found
    End Function

    Private Sub Read(ByVal r As SqlDataReader)
        ' Columns are looked up by name, so their order in Columns does not matter here.
        mID = r.GetInt32(r.GetOrdinal("CustomerID"))
        mCustomerNo = IsNull(r("CustomerNo"), 0)
        ' A loaded customer already has its number, so automatic numbering is switched off.
        mAutoNewNo = False
        mBirthdate = If(IsDBNull(r("Birthdate")), CType(Nothing, Date?), CDate(r("Birthdate")))
        ' The stored bytes are wrapped in a memory stream and decoded into an Image; a NULL
        ' Picture gives Nothing.
        mImage = If(IsDBNull(r("Picture")), Nothing, Drawing.Image.FromStream(New IO.MemoryStream(CType(r("Picture"), Byte()))))
        mWebshopCustomerID = IsNull(r("WebshopCustomerID"), 0)
        mName = IsNull(r("Name"), String.Empty)
        mMailingAddress = IsNull(r("MailingAddress"), String.Empty)
        mMailingAddress2 = IsNull(r("MailingAddress2"), String.Empty)
        mMailingZip = IsNull(r("MailingZip"), String.Empty)
        mMailingCity = IsNull(r("MailingCity"), String.Empty)
        mVisitingAddress = IsNull(r("VisitingAddress"), String.Empty)
        mVisitingZip = IsNull(r("VisitingZip"), String.Empty)
        mVisitingCity = IsNull(r("VisitingCity"), String.Empty)
        mTelephone = IsNull(r("Telephone"), String.Empty)
        mPhone = IsNull(r("Phone"), String.Empty)
        mTelefax = IsNull(r("Telefax"), String.Empty)
        mEmail = IsNull(r("Email"), String.Empty)
        mEmail2 = IsNull(r("Email2"), String.Empty)
        mInvoiceEmail = IsNull(r("InvoiceEmail"), String.Empty)
        mReminderEmail = IsNull(r("ReminderEmail"), String.Empty)
        mCompanyNo = IsNull(r("CompanyNo"), String.Empty)
        mContact = IsNull(r("Contact"), String.Empty)
        mNotes = IsNull(r("Notes"), String.Empty)
        mInfo = IsNull(r("Info"), String.Empty)
        mInvoiceMessage = IsNull(r("InvoiceMessage"), String.Empty)
        mElectronicInvoiceRef = IsNull(r("ElectronicInvoiceRef"), String.Empty)
        mInternalAccount = IsNull(r("InternalAccount"), String.Empty)
        mGln = IsNull(r("Gln"), String.Empty)
        mPostingAccount = IsNull(r("PostingAccount"), String.Empty)
        mPostingAccount2 = IsNull(r("PostingAccount2"), String.Empty)
        mPostingFreeAccount = IsNull(r("PostingFreeAccount"), String.Empty)
        mPostingExtraAccount = IsNull(r("PostingExtraAccount"), String.Empty)
        mNoOfReminders = IsNull(r("NoOfReminders"), 0)
        mCreditLimit = IsNull(r("CreditLimit"), 0)
        ' Enum columns hold integers and are cast back, so a NULL becomes the value 0 of each
        ' enum.
        mGender = CType(IsNull(r("Gender"), 0), Gender)
        mStatus = CType(IsNull(r("Status"), 0), ActivePassivEnum)
        mInvoiceLayout = CType(IsNull(r("InvoiceLayout"), 0), InvoiceLayout)
        mLanguage = CType(IsNull(r("Language"), 0), InvoiceLanguage)
        ' A NULL VatTax reads as True, the same as ClearMe and the column default.
        mVatTax = IsNull(r("VatTax"), True)
        mInvoiceWithVat = IsNull(r("InvoiceWithVat"), False)
        mEHFInvoice = IsNull(r("EHFInvoice"), False)
        mGroupInvoice = IsNull(r("GroupInvoice"), False)
        mGroupInvoiceWithoutLines = IsNull(r("GroupInvoiceWithoutLines"), False)
        mInvoiceFee = IsNull(r("InvoiceFee"), False)
        mContactOnInvoice = IsNull(r("ContactOnInvoice"), False)
        mFactoring = IsNull(r("Factoring"), False)
        mExcludeReminders = IsNull(r("ExcludeReminders"), False)
        mEmailTracking = IsNull(r("EmailTracking"), False)
        mReminderEmailTracking = IsNull(r("ReminderEmailTracking"), False)
        mEmailMarketingConsent = IsNull(r("EmailMarketingConsent"), False)
        mSmsMarketingConsent = IsNull(r("SmsMarketingConsent"), False)
        mShowNotes = IsNull(r("ShowNotes"), False)
        mVisitingAdrAsOrderDeliveryAdr = IsNull(r("VisitingAdrAsOrderDeliveryAdr"), False)
        mExcludeTurnover = IsNull(r("ExcludeTurnover"), False)
        For Each refName In RefNames
            ' Each reference ID comes from the column named after it plus "ID", for example
            ' CustomerGroupID for CustomerGroup; NULL gives 0.
            mRefIDs(refName) = IsNull(r(refName & "ID"), 0)
        Next
        ' Koblede objekt som allerede finnes følger med (skjermbilder er bundet til dem).
        For Each kv In mRefs
            ' Only instances whose ID differs are touched. A link that is now 0 clears the object,
            ' and any other value becomes its ID. If that raises IdChanged, RefIdChanged finds the
            ' same value already stored and reports nothing.
            If kv.Value.ID <> RefID(kv.Key) Then
                If RefID(kv.Key) = 0 Then kv.Value.Clear() Else kv.Value.ID = RefID(kv.Key)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Verdiene som lagres, med kolonnenavnet som nøkkel.
    ''' </summary>
    Private Function Values() As Dictionary(Of String, Object)
        ' Keys are column names, and their insertion order becomes the column order in SaveMe's
        ' insert statement.
        Dim v As New Dictionary(Of String, Object)
        v.Add("CustomerNo", mCustomerNo)
        ' A missing birth date is sent as DBNull.
        v.Add("Birthdate", If(mBirthdate.HasValue, CObj(mBirthdate.Value), DBNull.Value))
        If mImage Is Nothing Then
            v.Add("Picture", DBNull.Value)
        Else
            Using ms As New IO.MemoryStream
                ' The image is re-encoded as PNG on every save, whatever format it was loaded in.
                mImage.Save(ms, Imaging.ImageFormat.Png)
                v.Add("Picture", ms.ToArray)
            End Using
        End If
        v.Add("WebshopCustomerID", mWebshopCustomerID)
        v.Add("Name", If(mName, String.Empty))
        v.Add("MailingAddress", If(mMailingAddress, String.Empty))
        v.Add("MailingAddress2", If(mMailingAddress2, String.Empty))
        v.Add("MailingZip", If(mMailingZip, String.Empty))
        v.Add("MailingCity", If(mMailingCity, String.Empty))
        v.Add("VisitingAddress", If(mVisitingAddress, String.Empty))
        v.Add("VisitingZip", If(mVisitingZip, String.Empty))
        v.Add("VisitingCity", If(mVisitingCity, String.Empty))
        v.Add("Telephone", If(mTelephone, String.Empty))
        v.Add("Phone", If(mPhone, String.Empty))
        v.Add("Telefax", If(mTelefax, String.Empty))
        v.Add("Email", If(mEmail, String.Empty))
        v.Add("Email2", If(mEmail2, String.Empty))
        v.Add("InvoiceEmail", If(mInvoiceEmail, String.Empty))
        v.Add("ReminderEmail", If(mReminderEmail, String.Empty))
        v.Add("CompanyNo", If(mCompanyNo, String.Empty))
        v.Add("Contact", If(mContact, String.Empty))
        v.Add("Notes", If(mNotes, String.Empty))
        v.Add("Info", If(mInfo, String.Empty))
        v.Add("InvoiceMessage", If(mInvoiceMessage, String.Empty))
        v.Add("ElectronicInvoiceRef", If(mElectronicInvoiceRef, String.Empty))
        v.Add("InternalAccount", If(mInternalAccount, String.Empty))
        v.Add("Gln", If(mGln, String.Empty))
        v.Add("PostingAccount", If(mPostingAccount, String.Empty))
        v.Add("PostingAccount2", If(mPostingAccount2, String.Empty))
        v.Add("PostingFreeAccount", If(mPostingFreeAccount, String.Empty))
        v.Add("PostingExtraAccount", If(mPostingExtraAccount, String.Empty))
        v.Add("NoOfReminders", mNoOfReminders)
        v.Add("CreditLimit", mCreditLimit)
        v.Add("Gender", CInt(mGender))
        v.Add("Status", CInt(mStatus))
        v.Add("InvoiceLayout", CInt(mInvoiceLayout))
        v.Add("Language", CInt(mLanguage))
        v.Add("VatTax", mVatTax)
        v.Add("InvoiceWithVat", mInvoiceWithVat)
        v.Add("EHFInvoice", mEHFInvoice)
        v.Add("GroupInvoice", mGroupInvoice)
        v.Add("GroupInvoiceWithoutLines", mGroupInvoiceWithoutLines)
        v.Add("InvoiceFee", mInvoiceFee)
        v.Add("ContactOnInvoice", mContactOnInvoice)
        v.Add("Factoring", mFactoring)
        v.Add("ExcludeReminders", mExcludeReminders)
        v.Add("EmailTracking", mEmailTracking)
        v.Add("ReminderEmailTracking", mReminderEmailTracking)
        v.Add("EmailMarketingConsent", mEmailMarketingConsent)
        v.Add("SmsMarketingConsent", mSmsMarketingConsent)
        v.Add("ShowNotes", mShowNotes)
        v.Add("VisitingAdrAsOrderDeliveryAdr", mVisitingAdrAsOrderDeliveryAdr)
        v.Add("ExcludeTurnover", mExcludeTurnover)
        For Each refName In RefNames
            ' A reference ID of 0 is saved as NULL, and Read turns NULL back into 0, so "no link"
            ' survives the round trip.
            v.Add(refName & "ID", If(RefID(refName) = 0, CObj(DBNull.Value), RefID(refName)))
        Next
        Return v
    End Function

    ''' <summary>
    ''' Neste ledige kundenummer i nummerserien fra SetupUI (uten slutt når den ikke er satt).
    ''' </summary>
    Private Function NextCustomerNo() As Integer
        ' The range start is at least 1. An end below the start, such as start 1000 with end 0,
        ' means there is no upper limit.
        Dim first = Math.Max(SetupUI.GetCustomerNoStart(), 1)
        Dim last = SetupUI.GetCustomerNoEnd()
        If last < first Then last = Integer.MaxValue
        ' Uses SqlCon, so it needs the connection SaveMe has already opened. Only numbers inside
        ' the range count.
        Using cmd As New SqlCommand("select isnull(max(CustomerNo),0) from Customers where CustomerNo>=@First and CustomerNo<=@Last", SqlCon)
            cmd.Parameters.AddWithValue("First", first)
            cmd.Parameters.AddWithValue("Last", last)
            ' The result is the highest number in range plus one, or the start if the range is
            ' empty. With start 1000 and numbers 1000 to 1042 in use it gives 1043.
            Return Math.Max(CInt(cmd.ExecuteScalar) + 1, first)
        End Using
    End Function

    Protected Overrides Sub SaveMe()
        ResetSqlConnection()
        ' The connection is opened once for both numbering and saving, and the Finally closes it
        ' even if the insert or update fails.
        SqlCon.Open()
        Try
            ' A number is drawn only when AutoNewNo is on and the customer has none. It is chosen
            ' before the row is written.
            If mAutoNewNo AndAlso mCustomerNo <= 0 Then
                mCustomerNo = NextCustomerNo()
                OnPropertyChange("CustomerNo")
            End If
            Using cmd As SqlCommand = SqlCon.CreateCommand
                Dim v = Values()
                If mID = 0 Then
                    ' Column names and parameter names both come from Values, giving text such as
                    ' "insert into Customers (CustomerNo, Birthdate, ...) values (@CustomerNo,
                    ' @Birthdate, ...)".
                    cmd.CommandText = "insert into Customers (" & String.Join(", ", v.Keys) & ") values (" & String.Join(", ", v.Keys.Select(Function(k) "@" & k)) & "); select cast(scope_identity() as int)"
                Else
                    cmd.CommandText = "update Customers set " & String.Join(", ", v.Keys.Select(Function(k) k & "=@" & k)) & " where CustomerID=@CustomerID; select @CustomerID"
                End If
                ' CustomerID is added for both statements; only the update uses it.
                cmd.Parameters.AddWithValue("CustomerID", mID)
                For Each kv In v
                    ' Picture always gets an explicit VarBinary(max) parameter, including when it
                    ' is DBNull, so a missing picture is still typed as binary for the varbinary
                    ' column.
                    If TypeOf kv.Value Is Byte() OrElse (kv.Key = "Picture" AndAlso IsDBNull(kv.Value)) Then
                        cmd.Parameters.Add(kv.Key, SqlDbType.VarBinary, -1).Value = kv.Value
                    Else
                        cmd.Parameters.AddWithValue(kv.Key, kv.Value)
                    End If
                Next
                Dim oldID = mID
                ' The scalar is the new identity after an insert, or the echoed CustomerID after
                ' an update.
                mID = CInt(cmd.ExecuteScalar)
                If oldID <> mID Then OnIdChanged()
            End Using
        Finally
            SqlCon.Close()
        End Try
        ' Validate runs again because this save may have assigned a customer number.
        Validate()
        ' The shared event is raised after every successful save, once the connection is closed,
        ' with this customer as the sender.
        RaiseEvent SharedSaved(Me, EventArgs.Empty)
    End Sub
#End Region
End Class
