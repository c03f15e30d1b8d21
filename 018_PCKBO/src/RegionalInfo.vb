Imports System.Data.SqlClient
Imports PELLANOR

''' <summary>
''' Regionale innstillinger for gjeldende database: lokal valuta, valører (tabellene RegionalInfo
''' med én rad, og Denominations), mobilnummer og språket på utskrifter. Leses første gang de
''' brukes og når databasen byttes; endringene lagres med Save. Uten lagrede innstillinger
''' gjelder de norske.
''' </summary>
Public Class RegionalInfo

    ''' <summary>
    ''' Om valutategnet står foran eller etter beløpet.
    ''' </summary>
    Public Enum CurrencyPlacementEnum
        ''' <summary>
        ''' LocalCurrencyPlacement is stored as this integer. A row whose column is null reads as 0,
        ''' so Before is also what such a row yields.
        ''' </summary>
        Before = 0
        After = 1
    End Enum

    ''' <summary>
    ''' Holds the connection string the cached values were read from. Load compares it with
    ''' Database.CurrentDatabase. It is assigned only as Load's last step, so a load that throws
    ''' leaves it unequal and the next property access reads again.
    ''' </summary>
    Private Shared mLoadedDatabase As String
    Private Shared mLocalCurrency As String
    Private Shared mLocalCurrencyISO As String
    Private Shared mLocalCurrencyPlacement As CurrencyPlacementEnum
    Private Shared mSmallestCoin As Decimal
    Private Shared mLargestCoin As Decimal
    Private Shared mPrintCulture As InvoiceLanguage
    Private Shared mMobileNumberLength As Integer
    Private Shared mCountryCallingCode As String
    ''' <summary>
    ''' Stays Nothing until the first Load, and Load's early exit requires it to be non-null. When
    ''' filled from the table, its keys are trimmed decimals.
    ''' </summary>
    Private Shared mDenominations As Dictionary(Of Decimal, String)

    ''' <summary>
    ''' Valutategnet (kr, €, $ ...).
    ''' </summary>
    Public Shared Property LocalCurrency As String
        Get
            ' Every getter runs Load first. Any read after a database switch therefore reloads all
            ' fields, dropping values that were set but not yet saved.
            Load()
            Return mLocalCurrency
        End Get
        Set(value As String)
            ' Setters load before assigning. Otherwise the first later read would run Load and
            ' overwrite the new value with the stored one.
            Load()
            mLocalCurrency = value
        End Set
    End Property

    Public Shared Property LocalCurrencyISO As String
        Get
            Load()
            Return mLocalCurrencyISO
        End Get
        Set(value As String)
            Load()
            mLocalCurrencyISO = value
        End Set
    End Property

    Public Shared Property LocalCurrencyPlacement As CurrencyPlacementEnum
        Get
            Load()
            Return mLocalCurrencyPlacement
        End Get
        Set(value As CurrencyPlacementEnum)
            Load()
            mLocalCurrencyPlacement = value
        End Set
    End Property

    ''' <summary>
    ''' Minste valør, som kontantbeløp avrundes til.
    ''' </summary>
    Public Shared Property SmallestCoin As Decimal
        Get
            Load()
            Return mSmallestCoin
        End Get
        Set(value As Decimal)
            Load()
            mSmallestCoin = value
        End Set
    End Property

    ''' <summary>
    ''' Største mynt: valørene over den telles som sedler.
    ''' </summary>
    Public Shared Property LargestCoin As Decimal
        Get
            Load()
            Return mLargestCoin
        End Get
        Set(value As Decimal)
            Load()
            mLargestCoin = value
        End Set
    End Property

    ''' <summary>
    ''' Språket utskrifter får når kunden ikke har valgt et.
    ''' </summary>
    Public Shared Property PrintCulture As InvoiceLanguage
        Get
            Load()
            Return mPrintCulture
        End Get
        Set(value As InvoiceLanguage)
            Load()
            mPrintCulture = value
        End Set
    End Property

    ''' <summary>
    ''' Antall siffer i et mobilnummer uten landskode.
    ''' </summary>
    Public Shared Property MobileNumberLength As Integer
        Get
            Load()
            Return mMobileNumberLength
        End Get
        Set(value As Integer)
            Load()
            mMobileNumberLength = value
        End Set
    End Property

    ''' <summary>
    ''' Landskoden for telefonnummer, uten + (47 for Norge).
    ''' </summary>
    Public Shared Property CountryCallingCode As String
        Get
            Load()
            Return mCountryCallingCode
        End Get
        Set(value As String)
            Load()
            mCountryCallingCode = value
        End Set
    End Property

    ''' <summary>
    ''' Sedlene og myntene som telles opp i kassen: verdi og navn.
    ''' </summary>
    Public Shared ReadOnly Property Denominations As Dictionary(Of Decimal, String)
        Get
            ' Returns the cached dictionary itself, so adding or removing entries changes what
            ' Save writes.
            Load()
            Return mDenominations
        End Get
    End Property

    ''' <summary>
    ''' Leser innstillingene for gjeldende database om de ikke er lest.
    ''' </summary>
    Private Shared Sub Load()
        ' Reloads only when the database differs from the one last loaded or nothing has been
        ' loaded yet.
        If mLoadedDatabase = Database.CurrentDatabase AndAlso mDenominations IsNot Nothing Then Return
        ' The Norwegian defaults are reset on every reload, so values from a previously loaded
        ' database never carry over. They stay in effect when RegionalInfo has no row.
        mLocalCurrency = "kr"
        mLocalCurrencyISO = "NOK"
        mLocalCurrencyPlacement = CurrencyPlacementEnum.Before
        mSmallestCoin = 1
        mLargestCoin = 20
        mPrintCulture = InvoiceLanguage.Norwegian
        mMobileNumberLength = 8
        mCountryCallingCode = "47"
        mDenominations = New Dictionary(Of Decimal, String)
        Dim found As Boolean
        Using dbc As New SqlConnection(Database.CurrentDatabase)
            dbc.Open()
            ' If the table holds several rows, the one with the lowest RegionalInfoID wins.
            Using cmd As New SqlCommand("select top 1 LocalCurrency, LocalCurrencyISO, LocalCurrencyPlacement, SmallestCoin, LargestCoin, PrintCulture, MobileNumberLength, CountryCallingCode from RegionalInfo order by RegionalInfoID", dbc)
                Using r = cmd.ExecuteReader
                    found = r.Read
                    If found Then
                        ' Once a row exists, a null column gives an empty string or zero rather
                        ' than the Norwegian default. For example, a null SmallestCoin yields 0,
                        ' not 1.
                        mLocalCurrency = ObjectBase.IsNull(r(0), String.Empty)
                        mLocalCurrencyISO = ObjectBase.IsNull(r(1), String.Empty)
                        mLocalCurrencyPlacement = CType(ObjectBase.IsNull(r(2), 0), CurrencyPlacementEnum)
                        ' A decimal(18,4) column returns 1.0000. Trimming turns it into 1, so it
                        ' prints as 1 rather than 1.0000.
                        mSmallestCoin = Trimmed(ObjectBase.IsNull(r(3), 0D))
                        mLargestCoin = Trimmed(ObjectBase.IsNull(r(4), 0D))
                        mPrintCulture = CType(ObjectBase.IsNull(r(5), 0), InvoiceLanguage)
                        mMobileNumberLength = ObjectBase.IsNull(r(6), 0)
                        mCountryCallingCode = ObjectBase.IsNull(r(7), String.Empty)
                    End If
                End Using
            End Using
            ' Denominations are read only when a RegionalInfo row was found. Without that row the
            ' built-in Norwegian set is used, even if the Denominations table has rows.
            If found Then
                Using cmd As New SqlCommand("select Value, Name from Denominations order by Value desc", dbc)
                    Using r = cmd.ExecuteReader
                        While r.Read
                            ' Uses the indexer instead of Add, so two rows with equal values do
                            ' not throw. The row read later, which is the one later in the
                            ' descending order, replaces the earlier name.
                            mDenominations(Trimmed(r.GetDecimal(0))) = ObjectBase.IsNull(r(1), String.Empty)
                        End While
                    End Using
                End Using
            Else
                ' The fallback list has eight entries: notes 1000, 500, 200, 100 and 50, coins 20,
                ' 10 and 5, and a 1-krone. This fits the default LargestCoin of 20. Names come
                ' from the value, so 500 becomes "500-lapp".
                For Each v As Decimal In {1000, 500, 200, 100, 50}
                    mDenominations.Add(v, v & "-lapp")
                Next
                For Each v As Decimal In {20, 10, 5}
                    mDenominations.Add(v, v & "-kroning")
                Next
                mDenominations.Add(1, "1-krone")
            End If
        End Using
        ' Marks the cache as belonging to this database only after every field and denomination
        ' has been filled.
        mLoadedDatabase = Database.CurrentDatabase
    End Sub

    ''' <summary>
    ''' Tar bort nullene databasen legger til etter komma (500,0000 blir 500).
    ''' </summary>
    Private Shared Function Trimmed(ByVal value As Decimal) As Decimal
        ' G29 formatting drops trailing zeros: 500.0000 becomes "500", and parsing gives 500 with
        ' no decimals. Invariant culture on both sides keeps the decimal separator consistent
        ' under cultures that use a comma.
        Return Decimal.Parse(value.ToString("G29", Globalization.CultureInfo.InvariantCulture), Globalization.CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' Lagrer innstillingene og valørene i gjeldende database.
    ''' </summary>
    Public Shared Sub Save()
        ' Loading first makes sure every field holds either stored or default values for the
        ' current database before anything is written.
        Load()
        Using dbc As New SqlConnection(Database.CurrentDatabase)
            dbc.Open()
            ' The deletes and all inserts share one transaction. If any statement throws, the
            ' transaction is disposed without Commit and both tables keep their previous contents.
            Using tr = dbc.BeginTransaction
                ' One batch empties RegionalInfo, inserts a single row and empties Denominations.
                ' After a save, RegionalInfo holds exactly one row and Load's top 1 finds it.
                Using cmd As New SqlCommand("delete from RegionalInfo; insert into RegionalInfo (LocalCurrency, LocalCurrencyISO, LocalCurrencyPlacement, SmallestCoin, LargestCoin, PrintCulture, MobileNumberLength, CountryCallingCode) " &
                                            "values (@LocalCurrency, @LocalCurrencyISO, @LocalCurrencyPlacement, @SmallestCoin, @LargestCoin, @PrintCulture, @MobileNumberLength, @CountryCallingCode); delete from Denominations", dbc, tr)
                    ' Null strings are written as empty strings.
                    cmd.Parameters.AddWithValue("LocalCurrency", If(mLocalCurrency, String.Empty))
                    cmd.Parameters.AddWithValue("LocalCurrencyISO", If(mLocalCurrencyISO, String.Empty))
                    cmd.Parameters.AddWithValue("LocalCurrencyPlacement", CInt(mLocalCurrencyPlacement))
                    cmd.Parameters.AddWithValue("SmallestCoin", mSmallestCoin)
                    cmd.Parameters.AddWithValue("LargestCoin", mLargestCoin)
                    cmd.Parameters.AddWithValue("PrintCulture", CInt(mPrintCulture))
                    cmd.Parameters.AddWithValue("MobileNumberLength", mMobileNumberLength)
                    cmd.Parameters.AddWithValue("CountryCallingCode", If(mCountryCallingCode, String.Empty))
                    cmd.ExecuteNonQuery()
                End Using
                Using cmd As New SqlCommand("insert into Denominations (Value, Name) values (@Value, @Name)", dbc, tr)
                    ' The parameters are created once with fixed types, then only their values
                    ' change for each denomination in the loop.
                    cmd.Parameters.Add("Value", SqlDbType.Decimal)
                    cmd.Parameters.Add("Name", SqlDbType.NVarChar, 50)
                    For Each d In mDenominations
                        cmd.Parameters("Value").Value = d.Key
                        cmd.Parameters("Name").Value = If(d.Value, String.Empty)
                        cmd.ExecuteNonQuery()
                    Next
                End Using
                tr.Commit()
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Describes the RegionalInfo table column by column, using the same column names Load and Save
    ''' use. The decimal(18,4) columns are why loaded values carry four decimals until Trimmed
    ''' removes them.
    ''' </summary>
    Friend Shared ReadOnly Property Columns As ColumnDef()
        Get
            Return New ColumnDef() {
                New ColumnDef("RegionalInfoID", "int", True, False, String.Empty),
                New ColumnDef("LocalCurrency", "nvarchar(10)", False),
                New ColumnDef("LocalCurrencyISO", "nvarchar(10)", False),
                New ColumnDef("LocalCurrencyPlacement", "int", False, False, "0"),
                New ColumnDef("SmallestCoin", "decimal(18,4)", False, False, "0"),
                New ColumnDef("LargestCoin", "decimal(18,4)", False, False, "0"),
                New ColumnDef("PrintCulture", "int", False, False, "0"),
                New ColumnDef("MobileNumberLength", "int", False, False, "0"),
                New ColumnDef("CountryCallingCode", "nvarchar(5)", False)}
        End Get
    End Property

    ''' <summary>
    ''' Describes the Denominations table. Value is decimal(18,4), so a stored 20 reads back as
    ''' 20.0000 before trimming.
    ''' </summary>
    Friend Shared ReadOnly Property DenominationColumns As ColumnDef()
        Get
            Return New ColumnDef() {
                New ColumnDef("DenominationID", "int", True, False, String.Empty),
                New ColumnDef("Value", "decimal(18,4)", False, False, "0"),
                New ColumnDef("Name", "nvarchar(50)", False)}
        End Get
    End Property
End Class
