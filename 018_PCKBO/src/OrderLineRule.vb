Imports System.Data.SqlClient
Imports PELLANOR

''' <summary>
''' Ordrelinjeregel (tabellen OrderLineRules) for varene i en varegruppe 2.
''' </summary>
<PCKClass("Name,UseAlternativePrice,CheckValidity,ReducedVat,SortOrder", "Name", "Ordrelinjeregel", "Ordrelinjeregler")>
Public Class OrderLineRule
    Inherits ObjectBase

    ''' <summary>
    ''' Starts empty so that a new rule reports "Navn mangler" from Error and shows a blank ToString
    ''' until Name is set.
    ''' </summary>
    Private mName As String = String.Empty
    Private mUseAlternativePrice As Boolean
    Private mCheckValidity As Boolean
    Private mReducedVat As Boolean
    Private mSortOrder As Integer

    Public Sub New()
        Init()
    End Sub

    Public Sub New(ByVal ID As Integer)
        Me.New()
        Me.ID = ID
    End Sub

    Public Overrides Function ToString() As String
        Return mName
    End Function

#Region "Propertys"
    <PCKAttribute(PropertyType.Text, "", 150, "Navn")>
    Public Property Name As String
        Get
            Return mName
        End Get
        Set(value As String)
            ' Validity and the change notification are updated only when ChangeProperty returns
            ' True; a value of only spaces, such as "  ", marks the rule invalid.
            If ChangeProperty(mName, value) Then
                SetIsValid(Not String.IsNullOrWhiteSpace(value))
                OnPropertyChange("Name")
            End If
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "", 80, "Alternativ pris")>
    Public Property UseAlternativePrice As Boolean
        Get
            Return mUseAlternativePrice
        End Get
        Set(value As Boolean)
            If ChangeProperty(mUseAlternativePrice, value) Then OnPropertyChange("UseAlternativePrice")
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "", 80, "Sjekk gyldighet")>
    Public Property CheckValidity As Boolean
        Get
            Return mCheckValidity
        End Get
        Set(value As Boolean)
            If ChangeProperty(mCheckValidity, value) Then OnPropertyChange("CheckValidity")
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "", 80, "Redusert mva")>
    Public Property ReducedVat As Boolean
        Get
            Return mReducedVat
        End Get
        Set(value As Boolean)
            If ChangeProperty(mReducedVat, value) Then OnPropertyChange("ReducedVat")
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "", 60, "Sortering")>
    Public Property SortOrder As Integer
        Get
            Return mSortOrder
        End Get
        Set(value As Integer)
            If ChangeProperty(mSortOrder, value) Then OnPropertyChange("SortOrder")
        End Set
    End Property

    ''' <summary>
    ''' Hvorfor regelen ikke kan lagres (tom når den er i orden).
    ''' </summary>
    Public ReadOnly Property [Error] As String
        Get
            ' Uses the same whitespace test as the Name setter, so a name of "  " gives "Navn
            ' mangler" here too.
            Return If(String.IsNullOrWhiteSpace(mName), "Navn mangler", String.Empty)
        End Get
    End Property
#End Region

#Region "Database"
    ''' <summary>
    ''' The three bit columns and SortOrder carry "0" as their last argument, the same values
    ''' ClearMe resets the fields to.
    ''' </summary>
    Friend Shared ReadOnly Property Columns As ColumnDef()
        Get
            Return New ColumnDef() {
                New ColumnDef("OrderLineRuleID", "int", True, False, String.Empty),
                New ColumnDef("Name", "nvarchar(50)", False),
                New ColumnDef("UseAlternativePrice", "bit", False, False, "0"),
                New ColumnDef("CheckValidity", "bit", False, False, "0"),
                New ColumnDef("ReducedVat", "bit", False, False, "0"),
                New ColumnDef("SortOrder", "int", False, False, "0")}
        End Get
    End Property

    Protected Overrides Sub InitMe()
        ' The same key column name appears in every SQL command below.
        mSqlId = "OrderLineRuleID"
    End Sub

    Protected Overrides Sub ClearMe()
        mName = String.Empty
        mUseAlternativePrice = False
        mCheckValidity = False
        mReducedVat = False
        mSortOrder = 0
    End Sub

    Protected Overrides Sub DeleteMe()
        ' The Finally block closes SqlCon even when the delete throws.
        ResetSqlConnection()
        Using cmd As New SqlCommand("delete from OrderLineRules where OrderLineRuleID=@OrderLineRuleID", SqlCon)
            cmd.Parameters.AddWithValue("OrderLineRuleID", mID)
            SqlCon.Open()
            Try
                cmd.ExecuteNonQuery()
            Finally
                SqlCon.Close()
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' With no reader passed in, it runs a new query and hands the reader back ByRef, so the caller
    ''' can pass it again to read the next row. The filter is inserted as-is after "where". The
    ''' default "order by OrderLineRuleID" is added only when the filter does not contain "order by"
    ''' in any letter case, so "SortOrder &gt; 0 order by SortOrder" keeps its own ordering.
    ''' </summary>
    Protected Overrides Function FetchMe(ByRef SqlReader As SqlDataReader, ByVal filter As String, ByVal closeReader As Boolean) As Boolean
        If SqlReader Is Nothing Then
            ResetSqlConnection()
            SqlCon.Open()
            Dim cmd As New SqlCommand("select OrderLineRuleID, Name, UseAlternativePrice, CheckValidity, ReducedVat, SortOrder from OrderLineRules" & If(String.IsNullOrEmpty(filter), "", " where " & filter) & If(filter IsNot Nothing AndAlso filter.ToLower.Contains("order by"), "", " order by OrderLineRuleID"), SqlCon)
            ' CloseConnection makes closing the reader close SqlCon as well.
            SqlReader = cmd.ExecuteReader(CommandBehavior.CloseConnection)
        End If
        ' Each call reads exactly one row.
        Dim found = SqlReader.Read()
        If found Then
            ' Keeps the previous id so that OnIdChanged is raised only when the loaded row has a
            ' different id.
            Dim oldID = mID
            mID = SqlReader.GetInt32(0)
            mName = IsNull(SqlReader(1), String.Empty)
            mUseAlternativePrice = IsNull(SqlReader(2), False)
            mCheckValidity = IsNull(SqlReader(3), False)
            mReducedVat = IsNull(SqlReader(4), False)
            mSortOrder = IsNull(SqlReader(5), 0)
            ' After a load the object is marked unchanged and valid, and its IsValid is set
            ' without the Name check that the setter applies.
            SetObjectState(IObjectBase.ObjectStateEnum.Unchanged)
            SetIsChanged(False)
            SetIsValid(True)
            If oldID <> mID Then OnIdChanged()
            OnPropertyChange(String.Empty)
        End If
        ' With closeReader False the reader stays open between calls until a Read finds no more
        ' rows, and then it is closed here.
        If closeReader OrElse Not found Then SqlReader.Close()
        Return found
    End Function

    Protected Overrides Sub SaveMe()
        ResetSqlConnection()
        Using cmd As SqlCommand = SqlCon.CreateCommand
            ' An mID of 0 means the rule has no row yet. Both statements end in a select that
            ' returns the id, so ExecuteScalar gives the id in either case. For example, an insert
            ' that gets identity 7 sets mID to 7 and raises OnIdChanged, while an update of row 7
            ' returns 7 and raises nothing.
            If mID = 0 Then
                cmd.CommandText = "insert into OrderLineRules (Name, UseAlternativePrice, CheckValidity, ReducedVat, SortOrder) values (@Name, @UseAlternativePrice, @CheckValidity, @ReducedVat, @SortOrder); select cast(scope_identity() as int)"
            Else
                cmd.CommandText = "update OrderLineRules set Name=@Name, UseAlternativePrice=@UseAlternativePrice, CheckValidity=@CheckValidity, ReducedVat=@ReducedVat, SortOrder=@SortOrder where OrderLineRuleID=@OrderLineRuleID; select @OrderLineRuleID"
            End If
            ' This parameter is added for both statements, and the insert text does not use it.
            cmd.Parameters.AddWithValue("OrderLineRuleID", mID)
            ' Sends an empty string instead of Nothing.
            cmd.Parameters.AddWithValue("Name", If(mName, String.Empty))
            cmd.Parameters.AddWithValue("UseAlternativePrice", mUseAlternativePrice)
            cmd.Parameters.AddWithValue("CheckValidity", mCheckValidity)
            cmd.Parameters.AddWithValue("ReducedVat", mReducedVat)
            cmd.Parameters.AddWithValue("SortOrder", mSortOrder)
            SqlCon.Open()
            Try
                Dim oldID = mID
                mID = CInt(cmd.ExecuteScalar)
                If oldID <> mID Then OnIdChanged()
            Finally
                SqlCon.Close()
            End Try
        End Using
    End Sub
#End Region
End Class
