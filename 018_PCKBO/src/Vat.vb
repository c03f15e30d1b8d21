Imports System.Data.SqlClient
Imports PELLANOR

''' <summary>
''' En merverdiavgiftssats (tabellen Vats).
''' </summary>
<PCKClass("Name,Percentage,AccountSale,SalesAccount,ExternalVatCode", "Name", "Mva-sats", "Mva-satser")>
Public Class Vat
    Inherits ObjectBase

    ''' <summary>
    ''' Meldes når prosentsatsen endres (før endringen er lagret).
    ''' </summary>
    Public Event PercentageChanged(ByVal Sender As Vat, ByVal OldPercentage As Decimal, ByVal NewPercentage As Decimal)

    ''' <summary>
    ''' Backing fields for the properties below. ClearMe sets them to empty text or zero, which are
    ''' the same values FetchMe falls back to for NULL columns.
    ''' </summary>
    Private mName As String
    Private mPercentage As Decimal
    Private mAccountSale As Integer
    Private mSalesAccount As Integer
    Private mExternalVatCode As String

    ''' <summary>
    ''' Init runs first, then the object is marked invalid. A fresh rate stays invalid until Name
    ''' gets a non-blank value or FetchMe loads a row.
    ''' </summary>
    Public Sub New()
        Init()
        SetIsValid(False)
    End Sub

    Public Sub New(ByVal ID As Integer)
        Me.New()
        Me.ID = ID
    End Sub

#Region "Propertys"
    <PCKAttribute(PropertyType.Text, "", 150, "Navn")>
    Public Property Name As String
        Get
            Return mName
        End Get
        Set(value As String)
            ' Validity follows the name alone: "  " marks the rate invalid and "25 %" marks it
            ' valid. Nothing happens when ChangeProperty reports no change.
            If ChangeProperty(mName, value) Then
                SetIsValid(Not String.IsNullOrWhiteSpace(value))
                OnPropertyChange("Name")
            End If
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "n2", 60, "Prosent")>
    Public Property Percentage As Decimal
        Get
            Return mPercentage
        End Get
        Set(value As Decimal)
            ' The old value is read before ChangeProperty, because that call receives the field
            ' itself and the field may hold the new value afterwards. Going from 25 to 15 raises
            ' PercentageChanged with 25 and 15.
            Dim OldPercentage = mPercentage
            If ChangeProperty(mPercentage, value) Then
                OnPropertyChange("Percentage")
                ' This is raised only on a real change and after the property-change notice.
                ' Handlers therefore find the new value already in place while it is still
                ' unsaved.
                RaiseEvent PercentageChanged(Me, OldPercentage, value)
            End If
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "", 70, "Mva-konto")>
    Public Property AccountSale As Integer
        Get
            Return mAccountSale
        End Get
        Set(value As Integer)
            If ChangeProperty(mAccountSale, value) Then OnPropertyChange("AccountSale")
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "", 70, "Salgskonto")>
    Public Property SalesAccount As Integer
        Get
            Return mSalesAccount
        End Get
        Set(value As Integer)
            If ChangeProperty(mSalesAccount, value) Then OnPropertyChange("SalesAccount")
        End Set
    End Property

    <PCKAttribute(PropertyType.Text, "", 70, "Ekstern mva-kode")>
    Public Property ExternalVatCode As String
        Get
            Return mExternalVatCode
        End Get
        Set(value As String)
            If ChangeProperty(mExternalVatCode, value) Then OnPropertyChange("ExternalVatCode")
        End Set
    End Property
#End Region

#Region "Database"
    ''' <summary>
    ''' Column names and SQL types for the Vats table, in the order FetchMe selects them. These
    ''' types limit Name to 50 characters and ExternalVatCode to 20.
    ''' </summary>
    Friend Shared ReadOnly Property Columns As ColumnDef()
        Get
            Return New ColumnDef() {
                New ColumnDef("VatID", "int", True, False, String.Empty),
                New ColumnDef("Name", "nvarchar(50)", False),
                New ColumnDef("Percentage", "decimal(18,2)", False, False, "0"),
                New ColumnDef("AccountSale", "int", False, False, "0"),
                New ColumnDef("SalesAccount", "int", False, False, "0"),
                New ColumnDef("ExternalVatCode", "nvarchar(20)", False)}
        End Get
    End Property

    Protected Overrides Sub InitMe()
        mSqlId = "VatID"
    End Sub

    Protected Overrides Sub ClearMe()
        mName = String.Empty
        mPercentage = 0
        mAccountSale = 0
        mSalesAccount = 0
        mExternalVatCode = String.Empty
    End Sub

    Protected Overrides Sub DeleteMe()
        ResetSqlConnection()
        Using cmd As New SqlCommand("delete from Vats where VatID=@VatID", SqlCon)
            cmd.Parameters.AddWithValue("VatID", mID)
            SqlCon.Open()
            Try
                cmd.ExecuteNonQuery()
            Finally
                SqlCon.Close()
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' With SqlReader Nothing, it runs its own query and hands the reader back through the ByRef
    ''' argument. With a reader given, it only advances that reader one row, so a caller can load
    ''' many rates by calling repeatedly. Returns whether a row was read.
    ''' </summary>
    Protected Overrides Function FetchMe(ByRef SqlReader As SqlDataReader, ByVal filter As String, ByVal closeReader As Boolean) As Boolean
        If SqlReader Is Nothing Then
            ResetSqlConnection()
            SqlCon.Open()
            ' The filter is spliced in as raw SQL after "where", so callers pass a complete
            ' condition such as "Percentage > 0". Ordering by VatID keeps the row sequence stable
            ' between calls.
            Dim cmd As New SqlCommand("select VatID, Name, Percentage, AccountSale, SalesAccount, ExternalVatCode from Vats" & If(String.IsNullOrEmpty(filter), "", " where " & filter) & " order by VatID", SqlCon)
            ' CloseConnection ties SqlCon to the reader, so closing the reader also closes the
            ' connection.
            SqlReader = cmd.ExecuteReader(CommandBehavior.CloseConnection)
        End If
        Dim found = SqlReader.Read()
        If found Then
            Dim oldID = mID
            mID = SqlReader.GetInt32(0)
            mName = IsNull(SqlReader(1), String.Empty)
            mPercentage = IsNull(SqlReader(2), 0D)
            mAccountSale = IsNull(SqlReader(3), 0)
            mSalesAccount = IsNull(SqlReader(4), 0)
            mExternalVatCode = IsNull(SqlReader(5), String.Empty)
            SetObjectState(IObjectBase.ObjectStateEnum.Unchanged)
            SetIsChanged(False)
            SetIsValid(True)
            ' Reading row 4 into an object already at 4 raises no IdChanged; reading it into an
            ' object at 0 does.
            If oldID <> mID Then OnIdChanged()
            OnPropertyChange(String.Empty)
        End If
        ' With closeReader False and a row found, the reader stays open for the next call. Once no
        ' row is left, it is closed either way.
        If closeReader OrElse Not found Then SqlReader.Close()
        Return found
    End Function

    Protected Overrides Sub SaveMe()
        ResetSqlConnection()
        Using cmd As SqlCommand = SqlCon.CreateCommand
            ' mID 0 marks an unsaved rate. Both statements end by selecting the ID, so
            ' ExecuteScalar returns it either way: an insert gives the new identity and an update
            ' gives back the same VatID.
            If mID = 0 Then
                cmd.CommandText = "insert into Vats (Name, Percentage, AccountSale, SalesAccount, ExternalVatCode) values (@Name, @Percentage, @AccountSale, @SalesAccount, @ExternalVatCode); select cast(scope_identity() as int)"
            Else
                cmd.CommandText = "update Vats set Name=@Name, Percentage=@Percentage, AccountSale=@AccountSale, SalesAccount=@SalesAccount, ExternalVatCode=@ExternalVatCode where VatID=@VatID; select @VatID"
            End If
            cmd.Parameters.AddWithValue("VatID", mID)
            cmd.Parameters.AddWithValue("Name", If(mName, String.Empty))
            cmd.Parameters.AddWithValue("Percentage", mPercentage)
            cmd.Parameters.AddWithValue("AccountSale", mAccountSale)
            cmd.Parameters.AddWithValue("SalesAccount", mSalesAccount)
            cmd.Parameters.AddWithValue("ExternalVatCode", If(mExternalVatCode, String.Empty))
            SqlCon.Open()
            Try
                Dim oldID = mID
                ' A new rate at 0 that is inserted as 12 raises IdChanged. An update of rate 12
                ' returns 12 and raises nothing.
                mID = CInt(cmd.ExecuteScalar)
                If oldID <> mID Then OnIdChanged()
            Finally
                SqlCon.Close()
            End Try
        End Using
    End Sub
#End Region
End Class
