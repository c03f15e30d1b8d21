Imports System.Data.SqlClient
Imports PELLANOR

''' <summary>
''' Leverandør (tabellen Suppliers). Med AutoNewNo får en leverandør uten nummer neste ledige
''' leverandørnummer når den lagres.
''' </summary>
<PCKClass("SupplierNo,Name,MailingAddress,MailingZip,MailingCity,Telephone,Email", "Name", "Leverandør", "Leverandører")>
Public Class Supplier
    Inherits ObjectBase
    Implements IActivePassive

    ''' <summary>
    ''' Each text field starts as an empty string, so the getters and SaveMe do not see Nothing on a
    ''' new object. ClearMe resets them to the same values.
    ''' </summary>
    Private mSupplierNo As String = String.Empty
    Private mName As String = String.Empty
    Private mMailingAddress As String = String.Empty
    Private mMailingZip As String = String.Empty
    Private mMailingCity As String = String.Empty
    Private mVisitingAddress As String = String.Empty
    Private mVisitingZip As String = String.Empty
    Private mVisitingCity As String = String.Empty
    Private mTelephone As String = String.Empty
    Private mTelefax As String = String.Empty
    Private mEmail As String = String.Empty
    Private mCompanyNo As String = String.Empty
    Private mContact As String = String.Empty
    Private mContactTelephone As String = String.Empty
    ''' <summary>
    ''' Has no initializer, so it holds the enum's zero value until ClearMe sets Active or FetchMe
    ''' reads the stored value.
    ''' </summary>
    Private mStatus As ActivePassivEnum
    ''' <summary>
    ''' Not in Columns or in any SQL here, so it lives only in memory and FetchMe never restores it.
    ''' Set it on each instance that should get a generated number.
    ''' </summary>
    Private mAutoNewNo As Boolean

    Public Sub New()
        ' Every constructor chains to this one, so Init runs once per instance before anything
        ' else is set.
        Init()
    End Sub

    Public Sub New(ByVal ID As Integer)
        Me.New()
        ' Sets only the key after Init. The other fields keep their constructor values here.
        Me.ID = ID
    End Sub

    ''' <summary>
    ''' Et ulagret objekt med bare et navn, f.eks. "(Ingen)" først i en nedtrekksliste.
    ''' </summary>
    Public Sub New(ByVal Name As String)
        Me.New()
        ' Writes the field directly instead of going through the Name setter, so neither
        ' SetIsValid nor OnPropertyChange is called for the placeholder.
        mName = Name
    End Sub

    Public Overrides Function ToString() As String
        ' Lists and combo boxes display objects through ToString, so a supplier shows by its name,
        ' and a placeholder shows its text such as "(Ingen)".
        Return mName
    End Function

#Region "Propertys"
    <PCKAttribute(PropertyType.Text, "", 80, "Leverandørnr")>
    Public Property SupplierNo As String
        Get
            Return mSupplierNo
        End Get
        Set(value As String)
            ' OnPropertyChange fires only when ChangeProperty reports a change, so assigning the
            ' current value again raises no notification. The other setters follow the same
            ' pattern.
            If ChangeProperty(mSupplierNo, value) Then OnPropertyChange("SupplierNo")
        End Set
    End Property

    <PCKAttribute(PropertyType.Text, "", 150, "Navn")>
    Public Property Name As String
        Get
            Return mName
        End Get
        Set(value As String)
            If ChangeProperty(mName, value) Then
                ' Validity follows the name, e.g. "  " or an empty string makes the supplier
                ' invalid and "Acme" makes it valid again.
                SetIsValid(Not String.IsNullOrWhiteSpace(value))
                OnPropertyChange("Name")
            End If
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

    <PCKAttribute(PropertyType.Text, "", 80, "Kontakttelefon")>
    Public Property ContactTelephone As String
        Get
            Return mContactTelephone
        End Get
        Set(value As String)
            If ChangeProperty(mContactTelephone, value) Then OnPropertyChange("ContactTelephone")
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "", 70, "Status")>
    Public Property Status As ActivePassivEnum
        Get
            Return mStatus
        End Get
        Set(value As ActivePassivEnum)
            If ChangeProperty(mStatus, value) Then OnPropertyChange("Status")
        End Set
    End Property

    ''' <summary>
    ''' Gir leverandøren neste ledige leverandørnummer ved lagring når nummeret er tomt.
    ''' </summary>
    Public Property AutoNewNo As Boolean
        Get
            Return mAutoNewNo
        End Get
        Set(value As Boolean)
            ' A plain field assignment without ChangeProperty, so toggling it neither raises a
            ' notification nor marks the supplier as changed.
            mAutoNewNo = value
        End Set
    End Property
#End Region

#Region "Database"
    Friend Shared ReadOnly Property Columns As ColumnDef()
        Get
            ' Column definitions for the Suppliers table, in the same order as FetchMe's select
            ' list. Status is the one data column given a default, "0".
            Return New ColumnDef() {
                New ColumnDef("SupplierID", "int", True, False, String.Empty),
                New ColumnDef("SupplierNo", "nvarchar(20)", False),
                New ColumnDef("Name", "nvarchar(50)", False),
                New ColumnDef("MailingAddress", "nvarchar(50)", False),
                New ColumnDef("MailingZip", "nvarchar(10)", False),
                New ColumnDef("MailingCity", "nvarchar(50)", False),
                New ColumnDef("VisitingAddress", "nvarchar(50)", False),
                New ColumnDef("VisitingZip", "nvarchar(10)", False),
                New ColumnDef("VisitingCity", "nvarchar(50)", False),
                New ColumnDef("Telephone", "nvarchar(20)", False),
                New ColumnDef("Telefax", "nvarchar(20)", False),
                New ColumnDef("Email", "nvarchar(100)", False),
                New ColumnDef("CompanyNo", "nvarchar(20)", False),
                New ColumnDef("Contact", "nvarchar(50)", False),
                New ColumnDef("ContactTelephone", "nvarchar(20)", False),
                New ColumnDef("Status", "int", False, False, "0")}
        End Get
    End Property

    Protected Overrides Sub InitMe()
        ' The key column name, matching the first column in Columns and in the select, insert and
        ' update statements below.
        mSqlId = "SupplierID"
    End Sub

    Protected Overrides Sub ClearMe()
        mSupplierNo = String.Empty
        mName = String.Empty
        mMailingAddress = String.Empty
        mMailingZip = String.Empty
        mMailingCity = String.Empty
        mVisitingAddress = String.Empty
        mVisitingZip = String.Empty
        mVisitingCity = String.Empty
        mTelephone = String.Empty
        mTelefax = String.Empty
        mEmail = String.Empty
        mCompanyNo = String.Empty
        mContact = String.Empty
        mContactTelephone = String.Empty
        ' A cleared supplier is Active. This differs from the untouched field, which holds the
        ' enum's zero value.
        mStatus = ActivePassivEnum.Active
    End Sub

    Protected Overrides Sub DeleteMe()
        ' The connection is reset before each command. Close sits in Finally, so it runs even when
        ' the delete throws.
        ResetSqlConnection()
        Using cmd As New SqlCommand("delete from Suppliers where SupplierID=@SupplierID", SqlCon)
            cmd.Parameters.AddWithValue("SupplierID", mID)
            SqlCon.Open()
            Try
                cmd.ExecuteNonQuery()
            Finally
                SqlCon.Close()
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Works in two modes. With SqlReader Nothing, it runs a new query and reads the first row.
    ''' With a reader passed in, it reads the next row of that result. Callers can step through a
    ''' result set by passing closeReader False and reusing the ByRef reader.
    ''' </summary>
    Protected Overrides Function FetchMe(ByRef SqlReader As SqlDataReader, ByVal filter As String, ByVal closeReader As Boolean) As Boolean
        If SqlReader Is Nothing Then
            ResetSqlConnection()
            SqlCon.Open()
            ' Examples: filter "Name like 'A%'" gives "... where Name like 'A%' order by
            ' SupplierID". Filter "Status=0 order by Name" keeps its own ordering, because the
            ' check for "order by" ignores case. An empty filter selects every row, ordered by
            ' SupplierID.
            Dim cmd As New SqlCommand("select SupplierID, SupplierNo, Name, MailingAddress, MailingZip, MailingCity, VisitingAddress, VisitingZip, VisitingCity, Telephone, Telefax, Email, CompanyNo, Contact, ContactTelephone, Status from Suppliers" & If(String.IsNullOrEmpty(filter), "", " where " & filter) & If(filter IsNot Nothing AndAlso filter.ToLower.Contains("order by"), "", " order by SupplierID"), SqlCon)
            ' CloseConnection ties SqlCon to the reader, so the reader's Close at the end of this
            ' method, or by the caller, also closes the connection.
            SqlReader = cmd.ExecuteReader(CommandBehavior.CloseConnection)
        End If
        Dim found = SqlReader.Read()
        If found Then
            ' The previous key is kept so IdChanged is raised only when this read moves the object
            ' to a different row.
            Dim oldID = mID
            mID = SqlReader.GetInt32(0)
            mSupplierNo = IsNull(SqlReader(1), String.Empty)
            mName = IsNull(SqlReader(2), String.Empty)
            mMailingAddress = IsNull(SqlReader(3), String.Empty)
            mMailingZip = IsNull(SqlReader(4), String.Empty)
            mMailingCity = IsNull(SqlReader(5), String.Empty)
            mVisitingAddress = IsNull(SqlReader(6), String.Empty)
            mVisitingZip = IsNull(SqlReader(7), String.Empty)
            mVisitingCity = IsNull(SqlReader(8), String.Empty)
            mTelephone = IsNull(SqlReader(9), String.Empty)
            mTelefax = IsNull(SqlReader(10), String.Empty)
            mEmail = IsNull(SqlReader(11), String.Empty)
            mCompanyNo = IsNull(SqlReader(12), String.Empty)
            mContact = IsNull(SqlReader(13), String.Empty)
            mContactTelephone = IsNull(SqlReader(14), String.Empty)
            ' A NULL status becomes 0 before the cast to the enum.
            mStatus = CType(IsNull(SqlReader(15), 0), ActivePassivEnum)
            ' After a load, the object is Unchanged, not dirty and valid. A row with an empty name
            ' still counts as valid here, unlike after setting Name.
            SetObjectState(IObjectBase.ObjectStateEnum.Unchanged)
            SetIsChanged(False)
            SetIsValid(True)
            If oldID <> mID Then OnIdChanged()
            ' One notification with an empty property name covers all the fields loaded above,
            ' instead of one call per field.
            OnPropertyChange(String.Empty)
        End If
        ' The reader stays open only when the caller wants more rows and one was found. When the
        ' rows run out it is always closed, which also closes the connection.
        If closeReader OrElse Not found Then SqlReader.Close()
        Return found
    End Function

    Protected Overrides Sub SaveMe()
        ResetSqlConnection()
        Using cmd As SqlCommand = SqlCon.CreateCommand
            ' mID 0 means the supplier has never been saved. The insert returns the new identity
            ' through scope_identity, and the update selects back the same key, so ExecuteScalar
            ' yields the key either way.
            If mID = 0 Then
                cmd.CommandText = "insert into Suppliers (SupplierNo, Name, MailingAddress, MailingZip, MailingCity, VisitingAddress, VisitingZip, VisitingCity, Telephone, Telefax, Email, CompanyNo, Contact, ContactTelephone, Status) values (@SupplierNo, @Name, @MailingAddress, @MailingZip, @MailingCity, @VisitingAddress, @VisitingZip, @VisitingCity, @Telephone, @Telefax, @Email, @CompanyNo, @Contact, @ContactTelephone, @Status); select cast(scope_identity() as int)"
            Else
                cmd.CommandText = "update Suppliers set SupplierNo=@SupplierNo, Name=@Name, MailingAddress=@MailingAddress, MailingZip=@MailingZip, MailingCity=@MailingCity, VisitingAddress=@VisitingAddress, VisitingZip=@VisitingZip, VisitingCity=@VisitingCity, Telephone=@Telephone, Telefax=@Telefax, Email=@Email, CompanyNo=@CompanyNo, Contact=@Contact, ContactTelephone=@ContactTelephone, Status=@Status where SupplierID=@SupplierID; select @SupplierID"
            End If
            ' Added for both statements. The insert text does not reference it.
            cmd.Parameters.AddWithValue("SupplierID", mID)
            ' Nothing in a text field is sent as an empty string. The other text parameters below
            ' do the same.
            cmd.Parameters.AddWithValue("SupplierNo", If(mSupplierNo, String.Empty))
            cmd.Parameters.AddWithValue("Name", If(mName, String.Empty))
            cmd.Parameters.AddWithValue("MailingAddress", If(mMailingAddress, String.Empty))
            cmd.Parameters.AddWithValue("MailingZip", If(mMailingZip, String.Empty))
            cmd.Parameters.AddWithValue("MailingCity", If(mMailingCity, String.Empty))
            cmd.Parameters.AddWithValue("VisitingAddress", If(mVisitingAddress, String.Empty))
            cmd.Parameters.AddWithValue("VisitingZip", If(mVisitingZip, String.Empty))
            cmd.Parameters.AddWithValue("VisitingCity", If(mVisitingCity, String.Empty))
            cmd.Parameters.AddWithValue("Telephone", If(mTelephone, String.Empty))
            cmd.Parameters.AddWithValue("Telefax", If(mTelefax, String.Empty))
            cmd.Parameters.AddWithValue("Email", If(mEmail, String.Empty))
            cmd.Parameters.AddWithValue("CompanyNo", If(mCompanyNo, String.Empty))
            cmd.Parameters.AddWithValue("Contact", If(mContact, String.Empty))
            cmd.Parameters.AddWithValue("ContactTelephone", If(mContactTelephone, String.Empty))
            cmd.Parameters.AddWithValue("Status", CInt(mStatus))
            SqlCon.Open()
            Try
                ' Numbering runs only with AutoNewNo set and a blank number, on the same open
                ' connection just before the save. Example: existing numbers "7", "12" and "A3"
                ' give max 12, so the new number is "13". With no numeric numbers, isnull gives 0
                ' and the result is "1".
                If mAutoNewNo AndAlso String.IsNullOrWhiteSpace(mSupplierNo) Then
                    Using no As New SqlCommand("select isnull(max(cast(SupplierNo as int)),0)+1 from Suppliers where isnumeric(SupplierNo)=1", SqlCon)
                        mSupplierNo = CStr(no.ExecuteScalar)
                    End Using
                    ' The parameters were filled before the number existed, so the value is
                    ' replaced here. mSupplierNo also keeps the new number in memory.
                    cmd.Parameters("SupplierNo").Value = mSupplierNo
                End If
                Dim oldID = mID
                ' On insert the returned identity replaces 0 and IdChanged fires. On update the
                ' same key comes back and nothing fires.
                mID = CInt(cmd.ExecuteScalar)
                If oldID <> mID Then OnIdChanged()
            Finally
                SqlCon.Close()
            End Try
        End Using
    End Sub
#End Region
End Class
