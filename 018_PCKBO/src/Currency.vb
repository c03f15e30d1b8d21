Imports System.Data.SqlClient
Imports PELLANOR

''' <summary>
''' En valuta (tabellen Currencies): kurs mot lokal valuta, kontoer for bokføring og betaling.
''' ExchangeRate gjelder for ExchangeUnit enheter av valutaen (f.eks. 100 SEK = 95,50 NOK).
''' </summary>
<PCKClass("ISO,Name,ExchangeRate,ExchangeUnit,SmallestDenomination,Account,AccountingCurrencyCode,BIC,IBAN", "Name", "Valuta", "Valutaer")>
Public Class Currency
    Inherits ObjectBase

    ''' <summary>
    ''' The string fields start as Nothing, but every constructor calls ClearMe, which sets them to
    ''' empty strings and sets the unit and smallest denomination to 1.
    ''' </summary>
    Private mName As String
    Private mISO As String
    Private mExchangeRate As Decimal
    Private mExchangeUnit As Integer
    Private mSmallestDenomination As Decimal
    Private mAccount As String
    Private mAccountingCurrencyCode As String
    Private mBIC As String
    Private mIBAN As String

    ''' <summary>
    ''' ClearMe runs after Init, so a new currency starts with ExchangeUnit 1 and
    ''' SmallestDenomination 1 rather than 0.
    ''' </summary>
    Public Sub New()
        Init()
        ClearMe()
    End Sub

    ''' <summary>
    ''' The parameterless constructor runs first, so the defaults from ClearMe are in place before
    ''' the base class handles the ID.
    ''' </summary>
    Public Sub New(ByVal ID As Integer)
        Me.New()
        Me.ID = ID
    End Sub

    ''' <summary>
    ''' En ulagret valuta med bare navn, for eksempel "(Ingen)" øverst i en liste.
    ''' </summary>
    Public Sub New(ByVal Name As String)
        Me.New()
        ' The name goes straight into the field, past ChangeProperty and Validate, so this
        ' placeholder is neither marked as changed nor re-validated.
        mName = Name
    End Sub

#Region "Propertys"
    <PCKAttribute(PropertyType.Text, "", 150, "Navn")>
    Public Property Name As String
        Get
            Return mName
        End Get
        Set(value As String)
            ' Both Name and ISO re-run Validate because validity depends on both. With Name
            ' "Swedish krona" and ISO still empty the currency stays invalid until ISO is set to
            ' "SEK".
            If ChangeProperty(mName, value) Then
                Validate()
                OnPropertyChange("Name")
            End If
        End Set
    End Property

    <PCKAttribute(PropertyType.Text, "", 50, "ISO")>
    Public Property ISO As String
        Get
            Return mISO
        End Get
        Set(value As String)
            If ChangeProperty(mISO, value) Then
                Validate()
                OnPropertyChange("ISO")
            End If
        End Set
    End Property

    ''' <summary>
    ''' The n4 format shows four decimals, while the column keeps six.
    ''' </summary>
    <PCKAttribute(PropertyType.Native, "n4", 80, "Kurs")>
    Public Property ExchangeRate As Decimal
        Get
            Return mExchangeRate
        End Get
        Set(value As Decimal)
            ' Any decimal is accepted. The rate is the price of ExchangeUnit units, so a rate of
            ' 95.50 with a unit of 100 gives 0.955 per single unit.
            If ChangeProperty(mExchangeRate, value) Then OnPropertyChange("ExchangeRate")
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "", 60, "Pr. enheter")>
    Public Property ExchangeUnit As Integer
        Get
            Return mExchangeUnit
        End Get
        Set(value As Integer)
            ' Any integer is accepted here; ClearMe, FetchMe's null fallback and the column
            ' default all use 1.
            If ChangeProperty(mExchangeUnit, value) Then OnPropertyChange("ExchangeUnit")
        End Set
    End Property

    ''' <summary>
    ''' The n2 format shows two decimals, the same scale as the decimal(18,2) column.
    ''' </summary>
    <PCKAttribute(PropertyType.Native, "n2", 80, "Minste valør")>
    Public Property SmallestDenomination As Decimal
        Get
            Return mSmallestDenomination
        End Get
        Set(value As Decimal)
            If ChangeProperty(mSmallestDenomination, value) Then OnPropertyChange("SmallestDenomination")
        End Set
    End Property

    <PCKAttribute(PropertyType.Text, "", 80, "Konto")>
    Public Property Account As String
        Get
            Return mAccount
        End Get
        Set(value As String)
            If ChangeProperty(mAccount, value) Then OnPropertyChange("Account")
        End Set
    End Property

    <PCKAttribute(PropertyType.Text, "", 80, "Valutakode regnskap")>
    Public Property AccountingCurrencyCode As String
        Get
            Return mAccountingCurrencyCode
        End Get
        Set(value As String)
            If ChangeProperty(mAccountingCurrencyCode, value) Then OnPropertyChange("AccountingCurrencyCode")
        End Set
    End Property

    <PCKAttribute(PropertyType.Text, "", 90, "BIC")>
    Public Property BIC As String
        Get
            Return mBIC
        End Get
        Set(value As String)
            If ChangeProperty(mBIC, value) Then OnPropertyChange("BIC")
        End Set
    End Property

    <PCKAttribute(PropertyType.Text, "", 160, "IBAN")>
    Public Property IBAN As String
        Get
            Return mIBAN
        End Get
        Set(value As String)
            If ChangeProperty(mIBAN, value) Then OnPropertyChange("IBAN")
        End Set
    End Property

    ''' <summary>
    ''' En valuta må ha navn og ISO-kode (valutaen slås opp på koden).
    ''' </summary>
    Private Sub Validate()
        ' Whitespace-only values count as missing, so either a blank name or a blank ISO code
        ' makes the currency invalid.
        SetIsValid(Not String.IsNullOrWhiteSpace(mName) AndAlso Not String.IsNullOrWhiteSpace(mISO))
    End Sub
#End Region

#Region "Database"
    ''' <summary>
    ''' Schema for Currencies. The defaults 0, 1 and 1 for rate, unit and smallest denomination
    ''' match the values ClearMe assigns.
    ''' </summary>
    Friend Shared ReadOnly Property Columns As ColumnDef()
        Get
            Return New ColumnDef() {
                New ColumnDef("CurrencyID", "int", True, False, String.Empty),
                New ColumnDef("Name", "nvarchar(50)", False),
                New ColumnDef("ISO", "nvarchar(3)", False),
                New ColumnDef("ExchangeRate", "decimal(18,6)", False, False, "0"),
                New ColumnDef("ExchangeUnit", "int", False, False, "1"),
                New ColumnDef("SmallestDenomination", "decimal(18,2)", False, False, "1"),
                New ColumnDef("Account", "nvarchar(20)", False),
                New ColumnDef("AccountingCurrencyCode", "nvarchar(10)", False),
                New ColumnDef("BIC", "nvarchar(11)", False),
                New ColumnDef("IBAN", "nvarchar(34)", False)}
        End Get
    End Property

    Protected Overrides Sub InitMe()
        ' Only the key column is set here; validity comes from Validate in the setters and from
        ' FetchMe.
        mSqlId = "CurrencyID"
    End Sub

    ''' <summary>
    ''' En ny valuta regnes pr. enhet og avrundes til hele enheter til den får egne verdier.
    ''' </summary>
    Protected Overrides Sub ClearMe()
        ' Fields are assigned directly, so no change notifications are raised and Validate is not
        ' called.
        mName = String.Empty
        mISO = String.Empty
        mExchangeRate = 0
        mExchangeUnit = 1
        mSmallestDenomination = 1
        mAccount = String.Empty
        mAccountingCurrencyCode = String.Empty
        mBIC = String.Empty
        mIBAN = String.Empty
    End Sub

    Protected Overrides Sub DeleteMe()
        ' The connection is reset before the command and closed in Finally, even when the delete
        ' fails.
        ResetSqlConnection()
        Using cmd As New SqlCommand("delete from Currencies where CurrencyID=@CurrencyID", SqlCon)
            cmd.Parameters.AddWithValue("CurrencyID", mID)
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
            ' Customer.SelectText builds the query. It places the filter after WHERE and adds
            ' "order by Name" unless the filter already contains an ORDER BY of its own.
            Dim cmd As New SqlCommand(Customer.SelectText("select CurrencyID, Name, ISO, ExchangeRate, ExchangeUnit, SmallestDenomination, Account, AccountingCurrencyCode, BIC, IBAN from Currencies", filter, "Name"), SqlCon)
            SqlReader = cmd.ExecuteReader(CommandBehavior.CloseConnection)
        End If
        ' A reader supplied by the caller is advanced by one row, so repeated calls step through a
        ' result set.
        Dim found = SqlReader.Read()
        If found Then
            Dim oldID = mID
            mID = SqlReader.GetInt32(0)
            mName = IsNull(SqlReader(1), String.Empty)
            mISO = IsNull(SqlReader(2), String.Empty)
            ' Null columns fall back to the same values ClearMe uses: 0 for the rate and 1 for the
            ' unit and the smallest denomination.
            mExchangeRate = IsNull(SqlReader(3), 0D)
            mExchangeUnit = IsNull(SqlReader(4), 1)
            mSmallestDenomination = IsNull(SqlReader(5), 1D)
            mAccount = IsNull(SqlReader(6), String.Empty)
            mAccountingCurrencyCode = IsNull(SqlReader(7), String.Empty)
            mBIC = IsNull(SqlReader(8), String.Empty)
            mIBAN = IsNull(SqlReader(9), String.Empty)
            SetObjectState(IObjectBase.ObjectStateEnum.Unchanged)
            SetIsChanged(False)
            SetIsValid(True)
            ' IdChanged is raised only when a different row replaced the one held before; the
            ' empty property name then refreshes all bindings.
            If oldID <> mID Then OnIdChanged()
            OnPropertyChange(String.Empty)
        End If
        ' The reader stays open only after a found row when the caller passed closeReader False.
        If closeReader OrElse Not found Then SqlReader.Close()
        Return found
    End Function

    Protected Overrides Sub SaveMe()
        ResetSqlConnection()
        Using cmd As SqlCommand = SqlCon.CreateCommand
            ' ID 0 inserts the currency and returns the new identity; any other ID updates that
            ' row and returns the same ID.
            If mID = 0 Then
                cmd.CommandText = "insert into Currencies (Name, ISO, ExchangeRate, ExchangeUnit, SmallestDenomination, Account, AccountingCurrencyCode, BIC, IBAN) values (@Name, @ISO, @ExchangeRate, @ExchangeUnit, @SmallestDenomination, @Account, @AccountingCurrencyCode, @BIC, @IBAN); select cast(scope_identity() as int)"
            Else
                cmd.CommandText = "update Currencies set Name=@Name, ISO=@ISO, ExchangeRate=@ExchangeRate, ExchangeUnit=@ExchangeUnit, SmallestDenomination=@SmallestDenomination, Account=@Account, AccountingCurrencyCode=@AccountingCurrencyCode, BIC=@BIC, IBAN=@IBAN where CurrencyID=@CurrencyID; select @CurrencyID"
            End If
            cmd.Parameters.AddWithValue("CurrencyID", mID)
            ' Strings that are Nothing are sent as empty strings, so every column receives a
            ' value; numeric fields are sent as they are.
            cmd.Parameters.AddWithValue("Name", If(mName, String.Empty))
            cmd.Parameters.AddWithValue("ISO", If(mISO, String.Empty))
            cmd.Parameters.AddWithValue("ExchangeRate", mExchangeRate)
            cmd.Parameters.AddWithValue("ExchangeUnit", mExchangeUnit)
            cmd.Parameters.AddWithValue("SmallestDenomination", mSmallestDenomination)
            cmd.Parameters.AddWithValue("Account", If(mAccount, String.Empty))
            cmd.Parameters.AddWithValue("AccountingCurrencyCode", If(mAccountingCurrencyCode, String.Empty))
            cmd.Parameters.AddWithValue("BIC", If(mBIC, String.Empty))
            cmd.Parameters.AddWithValue("IBAN", If(mIBAN, String.Empty))
            SqlCon.Open()
            Try
                Dim oldID = mID
                ' The scalar is the new identity after an insert, or the echoed CurrencyID after
                ' an update.
                mID = CInt(cmd.ExecuteScalar)
                If oldID <> mID Then OnIdChanged()
            Finally
                SqlCon.Close()
            End Try
        End Using
    End Sub
#End Region
End Class
