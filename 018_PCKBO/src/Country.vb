Imports System.Data.SqlClient
Imports PELLANOR

''' <summary>
''' Et land (tabellen Countries) med kodene fra ISO 3166-1: to bokstaver (Alpha2, "NO"), tre
''' bokstaver (Alpha3, "NOR") og tallkoden (Numeric, 578). Kundens postadresse peker på landet.
''' </summary>
<PCKClass("Name,Alpha2,Alpha3,Numeric,AskGB", "Name", "Land", "Land")>
Public Class Country
    Inherits ObjectBase

    ''' <summary>
    ''' Text fields start as empty strings, and the setters below turn Nothing into an empty string,
    ''' so the text getters never return Nothing for a new or edited country.
    ''' </summary>
    Private mName As String = String.Empty
    Private mAlpha2 As String = String.Empty
    Private mAlpha3 As String = String.Empty
    Private mNumeric As Integer
    Private mAskGB As Boolean

    ''' <summary>
    ''' Only Init runs here, so the blank starting values come from the field initialisers above and
    ''' not from ClearMe.
    ''' </summary>
    Public Sub New()
        Init()
    End Sub

    ''' <summary>
    ''' The parameterless constructor runs first, so the object is initialised before the base class
    ''' handles the new ID.
    ''' </summary>
    Public Sub New(ByVal ID As Integer)
        Me.New()
        Me.ID = ID
    End Sub

#Region "Propertys"
    <PCKAttribute(PropertyType.Text, "", 200, "Navn")>
    Public Property Name As String
        Get
            Return mName
        End Get
        Set(value As String)
            ' Nothing is stored as an empty string, and validity is recomputed only when
            ' ChangeProperty reports a change; a blank or whitespace-only name such as "  " makes
            ' the country invalid.
            If ChangeProperty(mName, If(value, String.Empty)) Then
                SetIsValid(Not String.IsNullOrWhiteSpace(mName))
                OnPropertyChange("Name")
            End If
        End Set
    End Property

    <PCKAttribute(PropertyType.Text, "", 60, "Alfa-2")>
    Public Property Alpha2 As String
        Get
            Return mAlpha2
        End Get
        Set(value As String)
            If ChangeProperty(mAlpha2, If(value, String.Empty)) Then OnPropertyChange("Alpha2")
        End Set
    End Property

    <PCKAttribute(PropertyType.Text, "", 60, "Alfa-3")>
    Public Property Alpha3 As String
        Get
            Return mAlpha3
        End Get
        Set(value As String)
            If ChangeProperty(mAlpha3, If(value, String.Empty)) Then OnPropertyChange("Alpha3")
        End Set
    End Property

    ''' <summary>
    ''' The "000" format pads the numeric code to three digits, so 36 is shown as 036.
    ''' </summary>
    <PCKAttribute(PropertyType.Native, "000", 60, "Numerisk")>
    Public Property Numeric As Integer
        Get
            Return mNumeric
        End Get
        Set(value As Integer)
            If ChangeProperty(mNumeric, value) Then OnPropertyChange("Numeric")
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "", 60, "Spør GB")>
    Public Property AskGB As Boolean
        Get
            Return mAskGB
        End Get
        Set(value As Boolean)
            If ChangeProperty(mAskGB, value) Then OnPropertyChange("AskGB")
        End Set
    End Property
#End Region

#Region "Database"
    ''' <summary>
    ''' Column list for the Countries table; CountryID comes first, and Numeric and AskGB default to
    ''' 0 in the database.
    ''' </summary>
    Friend Shared ReadOnly Property Columns As ColumnDef()
        Get
            Return New ColumnDef() {
                New ColumnDef("CountryID", "int", True, False, String.Empty),
                New ColumnDef("Name", "nvarchar(100)", False),
                New ColumnDef("Alpha2", "nvarchar(2)", False),
                New ColumnDef("Alpha3", "nvarchar(3)", False),
                New ColumnDef("Numeric", "int", False, False, "0"),
                New ColumnDef("AskGB", "bit", False, False, "0")}
        End Get
    End Property

    Protected Overrides Sub InitMe()
        ' Names the key column used for this table's ID.
        mSqlId = "CountryID"
        ' Et nytt land er ikke gyldig før det har fått et navn.
        mIsValid = False
    End Sub

    ''' <summary>
    ''' Every field goes back to the same blank value the initialisers give, and the country becomes
    ''' invalid because it no longer has a name.
    ''' </summary>
    Protected Overrides Sub ClearMe()
        mName = String.Empty
        mAlpha2 = String.Empty
        mAlpha3 = String.Empty
        mNumeric = 0
        mAskGB = False
        SetIsValid(False)
    End Sub

    Protected Overrides Sub DeleteMe()
        ' The connection is reset before the command and closed in Finally, so a failing delete
        ' does not leave it open.
        ResetSqlConnection()
        Using cmd As New SqlCommand("delete from Countries where CountryID=@CountryID", SqlCon)
            cmd.Parameters.AddWithValue("CountryID", mID)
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
            ' With no reader passed in, a new query is opened: the filter goes after WHERE, and
            ' rows are sorted by Name unless the filter already contains "order by" in any letter
            ' case. The filter "Alpha2='NO'" gives a query ending in " where Alpha2='NO' order by
            ' Name".
            Dim cmd As New SqlCommand("select CountryID, Name, Alpha2, Alpha3, Numeric, AskGB from Countries" & If(String.IsNullOrEmpty(filter), "", " where " & filter) & If(filter IsNot Nothing AndAlso filter.ToLower.Contains("order by"), "", " order by Name"), SqlCon)
            ' CloseConnection ties the connection to the reader, so closing the reader also closes
            ' the connection.
            SqlReader = cmd.ExecuteReader(CommandBehavior.CloseConnection)
        End If
        ' A reader supplied by the caller is advanced by one row, so repeated calls with
        ' closeReader False step through a result set one country at a time.
        Dim found = SqlReader.Read()
        If found Then
            Dim oldID = mID
            ' Fields are read by ordinal and must stay in the same order as the select list above.
            mID = SqlReader.GetInt32(0)
            mName = IsNull(SqlReader(1), String.Empty)
            mAlpha2 = IsNull(SqlReader(2), String.Empty)
            mAlpha3 = IsNull(SqlReader(3), String.Empty)
            mNumeric = IsNull(SqlReader(4), 0)
            mAskGB = IsNull(SqlReader(5), False)
            SetObjectState(IObjectBase.ObjectStateEnum.Unchanged)
            SetIsChanged(False)
            SetIsValid(Not String.IsNullOrWhiteSpace(mName))
            ' IdChanged is raised only when a different row was loaded. The empty property name
            ' then tells bindings that every property may have changed.
            If oldID <> mID Then OnIdChanged()
            OnPropertyChange(String.Empty)
        End If
        ' The reader is closed when the caller asks for it or when no row was left; after a found
        ' row with closeReader False it stays open for the next call.
        If closeReader OrElse Not found Then SqlReader.Close()
        Return found
    End Function

    Protected Overrides Sub SaveMe()
        ResetSqlConnection()
        Using cmd As SqlCommand = SqlCon.CreateCommand
            ' ID 0 means the country has never been saved, so it is inserted and the new identity
            ' is read back; otherwise it is updated and the existing ID is echoed, so
            ' ExecuteScalar returns the row ID in both cases.
            If mID = 0 Then
                cmd.CommandText = "insert into Countries (Name, Alpha2, Alpha3, Numeric, AskGB) values (@Name, @Alpha2, @Alpha3, @Numeric, @AskGB); select cast(scope_identity() as int)"
            Else
                cmd.CommandText = "update Countries set Name=@Name, Alpha2=@Alpha2, Alpha3=@Alpha3, Numeric=@Numeric, AskGB=@AskGB where CountryID=@CountryID; select @CountryID"
            End If
            ' CountryID is added for both statements; the insert text does not use it.
            cmd.Parameters.AddWithValue("CountryID", mID)
            cmd.Parameters.AddWithValue("Name", mName)
            cmd.Parameters.AddWithValue("Alpha2", mAlpha2)
            cmd.Parameters.AddWithValue("Alpha3", mAlpha3)
            cmd.Parameters.AddWithValue("Numeric", mNumeric)
            cmd.Parameters.AddWithValue("AskGB", mAskGB)
            SqlCon.Open()
            Try
                Dim oldID = mID
                ' After an update the select returns @CountryID whether or not a row matched, so
                ' the ID stays the same and IdChanged is not raised.
                mID = CInt(cmd.ExecuteScalar)
                If oldID <> mID Then OnIdChanged()
            Finally
                SqlCon.Close()
            End Try
        End Using
    End Sub
#End Region
End Class
