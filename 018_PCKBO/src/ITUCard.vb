Imports System.Data.SqlClient
Imports PELLANOR

''' <summary>
''' En korttype fra bankterminalen (tabellen ITUCards). BBSID er kortutstederens nummer slik
''' terminalen melder det (betalingstypen på kortbetalinger); Account er kontoen den føres på, og
''' de to valgene styrer om kortet vises på dagsoppgjøret og spesifiseres på kassejournalen.
''' </summary>
<PCKClass("BBSID,Name,Account", "BBSID", "Korttype", "Korttyper")>
Public Class ITUCard
    Inherits ObjectBase

    ''' <summary>
    ''' The string fields start empty, and ClearMe resets them to the same values. A fresh card and
    ''' a cleared card therefore look alike, and the getters return an empty string rather than
    ''' Nothing until a setter assigns Nothing.
    ''' </summary>
    Private mBBSID As String = String.Empty
    Private mName As String = String.Empty
    Private mDescription As String = String.Empty
    Private mAccount As Integer
    Private mShowOnCashSpesification As Boolean
    Private mSpecifyNameOnCashJournal As Boolean

    ''' <summary>
    ''' Init is inherited. InitMe below supplies the key column name that the shared base code works
    ''' with.
    ''' </summary>
    Public Sub New()
        Init()
    End Sub

#Region "Propertys"
    <PCKAttribute(PropertyType.Text, "", 50, "BBSID")>
    Public Property BBSID As String
        Get
            Return mBBSID
        End Get
        Set(value As String)
            ' A property notification is raised only when ChangeProperty reports that the value
            ' actually changed, so assigning the same value again stays silent.
            If ChangeProperty(mBBSID, value) Then OnPropertyChange("BBSID")
        End Set
    End Property

    <PCKAttribute(PropertyType.Text, "", 100, "Navn")>
    Public Property Name As String
        Get
            Return mName
        End Get
        Set(value As String)
            If ChangeProperty(mName, value) Then OnPropertyChange("Name")
        End Set
    End Property

    <PCKAttribute(PropertyType.Text, "", 100, "Beskrivelse")>
    Public Property Description As String
        Get
            Return mDescription
        End Get
        Set(value As String)
            If ChangeProperty(mDescription, value) Then OnPropertyChange("Description")
        End Set
    End Property

    <PCKAttribute(PropertyType.Integer, "", 60, "Konto")>
    Public Property Account As Integer
        Get
            Return mAccount
        End Get
        Set(value As Integer)
            If ChangeProperty(mAccount, value) Then OnPropertyChange("Account")
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "", 60, "Vis på dagsoppgjør")>
    Public Property ShowOnCashSpesification As Boolean
        Get
            Return mShowOnCashSpesification
        End Get
        Set(value As Boolean)
            If ChangeProperty(mShowOnCashSpesification, value) Then OnPropertyChange("ShowOnCashSpesification")
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "", 60, "Spesifiser på journal")>
    Public Property SpecifyNameOnCashJournal As Boolean
        Get
            Return mSpecifyNameOnCashJournal
        End Get
        Set(value As Boolean)
            If ChangeProperty(mSpecifyNameOnCashJournal, value) Then OnPropertyChange("SpecifyNameOnCashJournal")
        End Set
    End Property
#End Region

#Region "Database"
    ''' <summary>
    ''' These are the table definition for ITUCards. The string lengths here (20 and 50) match the
    ''' parameter sizes that ITU.MakeBBSCards uses when it seeds the table. The "0" defaults match
    ''' what MakeBBSCards inserts for Account and the two flags.
    ''' </summary>
    Friend Shared ReadOnly Property Columns As ColumnDef()
        Get
            Return New ColumnDef() {
                New ColumnDef("ITUCardID", "int", True, False, String.Empty),
                New ColumnDef("BBSID", "nvarchar(20)", False),
                New ColumnDef("Name", "nvarchar(50)", False),
                New ColumnDef("Description", "nvarchar(100)", False),
                New ColumnDef("Account", "int", False, False, "0"),
                New ColumnDef("ShowOnCashSpesification", "bit", False, False, "0"),
                New ColumnDef("SpecifyNameOnCashJournal", "bit", False, False, "0")}
        End Get
    End Property

    Protected Overrides Sub InitMe()
        ' This is the key column name shared with the base class. It is the same column that
        ' FetchMe reads first and that SaveMe uses in its update.
        mSqlId = "ITUCardID"
    End Sub

    Protected Overrides Sub ClearMe()
        mBBSID = String.Empty
        mName = String.Empty
        mDescription = String.Empty
        mAccount = 0
        mShowOnCashSpesification = False
        mSpecifyNameOnCashJournal = False
    End Sub

    Protected Overrides Sub DeleteMe()
        ' SqlCon is opened here and closed in Finally, so the connection is closed again even when
        ' the delete throws.
        ResetSqlConnection()
        Using cmd As New SqlCommand("delete from ITUCards where ITUCardID=@ITUCardID", SqlCon)
            cmd.Parameters.AddWithValue("ITUCardID", mID)
            SqlCon.Open()
            Try
                cmd.ExecuteNonQuery()
            Finally
                SqlCon.Close()
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' SqlReader is ByRef. When the caller passes Nothing, a reader is created and handed back, so
    ''' later calls with closeReader False can step through the remaining rows one by one.
    ''' </summary>
    Protected Overrides Function FetchMe(ByRef SqlReader As SqlDataReader, ByVal filter As String, ByVal closeReader As Boolean) As Boolean
        If SqlReader Is Nothing Then
            ResetSqlConnection()
            SqlCon.Open()
            Dim cmd As New SqlCommand(Order.SelectSql("select ITUCardID, BBSID, Name, Description, Account, ShowOnCashSpesification, SpecifyNameOnCashJournal from ITUCards", filter, "ITUCardID"), SqlCon)
            ' CloseConnection ties the connection to the reader, so closing the reader on the last
            ' row or a miss also closes SqlCon.
            SqlReader = cmd.ExecuteReader(CommandBehavior.CloseConnection)
        End If
        Dim found = SqlReader.Read()
        If found Then
            Dim oldID = mID
            mID = SqlReader.GetInt32(0)
            mBBSID = IsNull(SqlReader(1), String.Empty)
            mName = IsNull(SqlReader(2), String.Empty)
            mDescription = IsNull(SqlReader(3), String.Empty)
            ' Each column passes through IsNull with the same default ClearMe uses.
            mAccount = IsNull(SqlReader(4), 0)
            mShowOnCashSpesification = IsNull(SqlReader(5), False)
            mSpecifyNameOnCashJournal = IsNull(SqlReader(6), False)
            ' A freshly loaded row counts as unchanged, so loading never marks the object dirty.
            SetObjectState(IObjectBase.ObjectStateEnum.Unchanged)
            SetIsChanged(False)
            ' OnIdChanged fires only when this object now holds a different row, for example when
            ' stepping from ID 3 to ID 4, and not when it reloads the same ID.
            If oldID <> mID Then OnIdChanged()
            ' A single notification with an empty name follows after all fields are loaded,
            ' instead of one per property.
            OnPropertyChange(String.Empty)
        End If
        ' The reader is closed when asked or when no row was found. Once the rows run out it is
        ' always closed, even if the caller wanted to keep it open.
        If closeReader OrElse Not found Then SqlReader.Close()
        Return found
    End Function

    Protected Overrides Sub SaveMe()
        ResetSqlConnection()
        Using cmd As SqlCommand = SqlCon.CreateCommand
            ' An ID of 0 means the row has not been stored yet. Insert returns the new identity
            ' through scope_identity, while update selects the existing ID back. Either way
            ' ExecuteScalar yields the ID: a new card gets, say, 7, and a later save of card 7
            ' returns 7 again.
            If mID = 0 Then
                cmd.CommandText = "insert into ITUCards (BBSID, Name, Description, Account, ShowOnCashSpesification, SpecifyNameOnCashJournal) values (@BBSID, @Name, @Description, @Account, @ShowOnCashSpesification, @SpecifyNameOnCashJournal); select cast(scope_identity() as int)"
            Else
                cmd.CommandText = "update ITUCards set BBSID=@BBSID, Name=@Name, Description=@Description, Account=@Account, ShowOnCashSpesification=@ShowOnCashSpesification, SpecifyNameOnCashJournal=@SpecifyNameOnCashJournal where ITUCardID=@ITUCardID; select @ITUCardID"
            End If
            With cmd.Parameters
                ' ITUCardID is added in both cases so that one parameter list serves both
                ' statements.
                .AddWithValue("ITUCardID", mID)
                ' Strings that were set to Nothing are stored as empty strings.
                .AddWithValue("BBSID", If(mBBSID, String.Empty))
                .AddWithValue("Name", If(mName, String.Empty))
                .AddWithValue("Description", If(mDescription, String.Empty))
                .AddWithValue("Account", mAccount)
                .AddWithValue("ShowOnCashSpesification", mShowOnCashSpesification)
                .AddWithValue("SpecifyNameOnCashJournal", mSpecifyNameOnCashJournal)
            End With
            SqlCon.Open()
            Try
                Dim oldID = mID
                mID = CInt(cmd.ExecuteScalar)
                ' This fires only on insert, since an update returns the same ID.
                If oldID <> mID Then OnIdChanged()
            Finally
                SqlCon.Close()
            End Try
        End Using
    End Sub
#End Region
End Class
