Imports System.Data.SqlClient
Imports PELLANOR

''' <summary>
''' En kunderabatt (tabellen CustomerDiscounts): rabatten i prosent som en kunde eller en
''' kundegruppe får på en vare, en varegruppe, en varegruppe 2 eller en produsent (tomt = alle).
''' Med pristypen Contract gir rabatten linjen en kontraktspris (varens pris minus rabatten),
''' ellers legges den inn som linjens rabatt.
''' </summary>
<PCKClass("Customer.CustomerNo,Customer.Name,CustomerGroup.ID,CustomerGroup.Name,Article.ArticleNo,Article.Name,ArticleGroup.ID,ArticleGroup.Name,ArticleGroup2.ID,ArticleGroup2.Name,Manufacturer.ID,Manufacturer.Name,PriceType,Discount", "", "Kunderabatt", "Kunderabatter")>
Public Class CustomerDiscount
    Inherits ObjectBase

    ''' <summary>
    ''' Each reference is held twice: an integer ID that is loaded, saved and validated, and a
    ''' cached object that the property getters pass to Order.Ref together with that ID. An ID of 0
    ''' means the condition is empty and is stored as NULL.
    ''' </summary>
    Private mCustomerID As Integer
    Private mCustomer As Customer
    Private mCustomerGroupID As Integer
    Private mCustomerGroup As CustomerGroup
    Private mArticleID As Integer
    Private mArticle As Article
    Private mArticleGroupID As Integer
    Private mArticleGroup As MainGroup
    Private mArticleGroup2ID As Integer
    Private mArticleGroup2 As ArticleGroup2
    Private mManufacturerID As Integer
    Private mManufacturer As Manufacturer
    ''' <summary>
    ''' Find sorts on PriceType only after all six reference columns. When two matching rows have
    ''' the same references, the higher enum value comes first.
    ''' </summary>
    Private mPriceType As OLPriceType
    Private mDiscount As Decimal

    Public Sub New()
        Init()
        ' A new discount has neither customer nor customer group, so Error is not empty and the
        ' object starts out invalid.
        SetIsValid(False)
    End Sub

#Region "Propertys"
    ''' <summary>Kunden; settes kundenummeret, hentes kunden med det nummeret.</summary>
    <PCKAttribute(PropertyType.PCKObject, "", 100, "Kunde", False, True)>
    Public ReadOnly Property Customer As Customer
        Get
            ' The lambda given to Order.Ref copies the referenced object's ID back into
            ' mCustomerID through RefChanged. The other reference properties follow the same
            ' pattern with their own field pair and property name.
            Return Order.Ref(mCustomer, mCustomerID, Sub(s, e) RefChanged(mCustomerID, mCustomer, "Customer"))
        End Get
    End Property

    <PCKAttribute(PropertyType.PCKObject, "", 100, "Kundegruppe")>
    Public ReadOnly Property CustomerGroup As CustomerGroup
        Get
            Return Order.Ref(mCustomerGroup, mCustomerGroupID, Sub(s, e) RefChanged(mCustomerGroupID, mCustomerGroup, "CustomerGroup"))
        End Get
    End Property

    ''' <summary>Varen; settes varenummeret, hentes varen med det nummeret.</summary>
    <PCKAttribute(PropertyType.PCKObject, "", 100, "Vare", False, True)>
    Public ReadOnly Property Article As Article
        Get
            Return Order.Ref(mArticle, mArticleID, Sub(s, e) RefChanged(mArticleID, mArticle, "Article"))
        End Get
    End Property

    ''' <summary>Varegruppen (hovedgruppen, kolonnen MainGroupID).</summary>
    <PCKAttribute(PropertyType.PCKObject, "", 100, "Varegruppe")>
    Public ReadOnly Property ArticleGroup As MainGroup
        Get
            Return Order.Ref(mArticleGroup, mArticleGroupID, Sub(s, e) RefChanged(mArticleGroupID, mArticleGroup, "ArticleGroup"))
        End Get
    End Property

    <PCKAttribute(PropertyType.PCKObject, "", 100, "Varegruppe 2")>
    Public ReadOnly Property ArticleGroup2 As ArticleGroup2
        Get
            Return Order.Ref(mArticleGroup2, mArticleGroup2ID, Sub(s, e) RefChanged(mArticleGroup2ID, mArticleGroup2, "ArticleGroup2"))
        End Get
    End Property

    <PCKAttribute(PropertyType.PCKObject, "", 100, "Produsent")>
    Public ReadOnly Property Manufacturer As Manufacturer
        Get
            Return Order.Ref(mManufacturer, mManufacturerID, Sub(s, e) RefChanged(mManufacturerID, mManufacturer, "Manufacturer"))
        End Get
    End Property

    <PCKAttribute(PropertyType.Native, "", 80, "Pristype")>
    Public Property PriceType As OLPriceType
        Get
            Return mPriceType
        End Get
        Set(value As OLPriceType)
            If ChangeProperty(mPriceType, value) Then OnPropertyChange("PriceType")
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "n2", 60, "Rabatt %")>
    Public Property Discount As Decimal
        Get
            Return mDiscount
        End Get
        Set(value As Decimal)
            If ChangeProperty(mDiscount, value) Then
                ' Validity is recomputed from the whole Error check, not from the new value alone.
                ' A discount of 100.5 makes the object invalid, and a missing customer and group
                ' keeps it invalid even at 10.
                SetIsValid([Error] = String.Empty)
                OnPropertyChange("Discount")
            End If
        End Set
    End Property

    <PCKAttribute(PropertyType.Text, "", 150, "Feil", True)>
    Public ReadOnly Property [Error] As String
        Get
            ' Either a customer or a customer group is enough. When both are set, Find requires
            ' both to match.
            If mCustomerID = 0 AndAlso mCustomerGroupID = 0 Then Return "Kunde eller kundegruppe mangler"
            ' Both limits are inclusive: 0 and 100 pass, while -0.01 and 100.01 fail.
            If mDiscount < 0 OrElse mDiscount > 100 Then Return "Rabatten må være mellom 0 og 100 %"
            Return String.Empty
        End Get
    End Property

    Private Sub RefChanged(ByRef ID As Integer, ByVal Obj As ObjectBase, ByVal Name As String)
        ' ID is passed by reference so that the caller's own field is updated. When it already
        ' equals the object's ID, nothing is reported and validity stays as it was.
        If Not ChangeProperty(ID, Obj.ID) Then Return
        ' Customer and customer group IDs feed Error, so validity must be rechecked after any
        ' reference changes.
        SetIsValid([Error] = String.Empty)
        OnPropertyChange(Name)
    End Sub

    ''' <summary>
    ''' Rabatten som gjelder varen for kunden: blant rabattene der kunde, kundegruppe, vare,
    ''' varegruppe, varegruppe 2 og produsent er tomme eller like kundens og varens, den første i
    ''' rekkefølgen CustomerDiscountForm sorterer i (den mest bestemte først, så den største
    ''' rabatten). Nothing når ingen gjelder.
    ''' </summary>
    Friend Shared Function Find(ByVal Article As Article, ByVal Customer As Customer) As CustomerDiscount
        ' Each condition column matches when it is NULL or equals the customer's or article's
        ' value. A matching non-NULL ID sorts before NULL while IDs are positive, so columns
        ' earlier in the order by list outrank later ones. For example, a row with only ArticleID
        ' set at 5 % beats a row with MainGroupID and CustomerID set at 10 %, because ArticleID is
        ' compared first.
        Using dbc As New SqlConnection(Database.CurrentDatabase), cmd As New SqlCommand("select top 1 CustomerDiscountID, CustomerID, CustomerGroupID, ArticleID, MainGroupID, ArticleGroup2ID, ManufacturerID, PriceType, Discount from CustomerDiscounts " &
                                    "where (CustomerID is null or CustomerID=@CustomerID) and (CustomerGroupID is null or CustomerGroupID=@CustomerGroupID) and (ArticleID is null or ArticleID=@ArticleID) " &
                                    "and (MainGroupID is null or MainGroupID=@MainGroupID) and (ArticleGroup2ID is null or ArticleGroup2ID=@ArticleGroup2ID) and (ManufacturerID is null or ManufacturerID=@ManufacturerID) " &
                                    "order by isnull(ArticleID,0) desc, isnull(ArticleGroup2ID,0) desc, isnull(MainGroupID,0) desc, isnull(ManufacturerID,0) desc, isnull(CustomerID,0) desc, isnull(CustomerGroupID,0) desc, PriceType desc, Discount desc", dbc)
            ' The customer's group, and the article's main group, group 2 and manufacturer, are
            ' read through their objects here, so a discount set on any of them can apply.
            cmd.Parameters.AddWithValue("CustomerID", Customer.ID)
            cmd.Parameters.AddWithValue("CustomerGroupID", Customer.CustomerGroup.ID)
            cmd.Parameters.AddWithValue("ArticleID", Article.ID)
            cmd.Parameters.AddWithValue("MainGroupID", Article.MainGroup.ID)
            cmd.Parameters.AddWithValue("ArticleGroup2ID", Article.ArticleGroup2.ID)
            cmd.Parameters.AddWithValue("ManufacturerID", Article.Manufacturer.ID)
            dbc.Open()
            ' CloseConnection ties the connection to the reader. Because FetchMe is called with
            ' closeReader True, both are closed after the single row is read.
            Dim reader = cmd.ExecuteReader(CommandBehavior.CloseConnection)
            Dim cd As New CustomerDiscount
            ' FetchMe returns False on an empty result. In that case the unused object is dropped
            ' and Nothing is returned.
            Return If(cd.FetchMe(reader, Nothing, True), cd, Nothing)
        End Using
    End Function
#End Region

#Region "Database"
    ''' <summary>
    ''' Column order matches the select lists in Find and FetchMe and the parameters in SaveMe. Each
    ''' of the six reference columns names the table and key column it points to.
    ''' </summary>
    Friend Shared ReadOnly Property Columns As ColumnDef()
        Get
            Return New ColumnDef() {
                New ColumnDef("CustomerDiscountID", "int", True, False, String.Empty),
                New ColumnDef("CustomerID", "int", False, "Customers", "CustomerID"),
                New ColumnDef("CustomerGroupID", "int", False, "CustomerGroups", "CustomerGroupID"),
                New ColumnDef("ArticleID", "int", False, "Articles", "ArticleID"),
                New ColumnDef("MainGroupID", "int", False, "MainGroups", "MainGroupID"),
                New ColumnDef("ArticleGroup2ID", "int", False, "ArticleGroup2s", "ArticleGroup2ID"),
                New ColumnDef("ManufacturerID", "int", False, "Manufacturers", "ManufacturerID"),
                New ColumnDef("PriceType", "int", False, False, "0"),
                New ColumnDef("Discount", "decimal(18,4)", False, False, "0")}
        End Get
    End Property

    Protected Overrides Sub InitMe()
        mSqlId = "CustomerDiscountID"
    End Sub

    Protected Overrides Sub ClearMe()
        mCustomerID = 0
        mCustomerGroupID = 0
        mArticleID = 0
        mArticleGroupID = 0
        mArticleGroup2ID = 0
        mManufacturerID = 0
        ' Follow runs after the IDs are zeroed, so the cached references are brought in line with
        ' the cleared IDs.
        Follow()
        mPriceType = OLPriceType.Article
        mDiscount = 0
        ' The cleared state has no customer or group, so it is invalid.
        SetIsValid(False)
    End Sub

    ''' <summary>Referansene som allerede er i bruk, følger IDene.</summary>
    Private Sub Follow()
        Order.Follow(mCustomer, mCustomerID)
        Order.Follow(mCustomerGroup, mCustomerGroupID)
        Order.Follow(mArticle, mArticleID)
        Order.Follow(mArticleGroup, mArticleGroupID)
        Order.Follow(mArticleGroup2, mArticleGroup2ID)
        Order.Follow(mManufacturer, mManufacturerID)
    End Sub

    Protected Overrides Sub DeleteMe()
        ResetSqlConnection()
        ' Only the row with this object's ID is removed. The connection is closed in Finally even
        ' if the delete throws.
        Using cmd As New SqlCommand("delete from CustomerDiscounts where CustomerDiscountID=@ID", SqlCon)
            cmd.Parameters.AddWithValue("ID", mID)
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
            ' This branch runs only when no reader is passed in. The query text comes from
            ' Customer.SelectText with the filter and CustomerDiscountID, and the reader owns the
            ' connection.
            Dim cmd As New SqlCommand(PCKBO.Customer.SelectText("select CustomerDiscountID, CustomerID, CustomerGroupID, ArticleID, MainGroupID, ArticleGroup2ID, ManufacturerID, PriceType, Discount from CustomerDiscounts", filter, "CustomerDiscountID"), SqlCon)
            SqlReader = cmd.ExecuteReader(CommandBehavior.CloseConnection)
        End If
        Dim found = SqlReader.Read()
        If found Then
            Dim oldID = mID
            mID = SqlReader.GetInt32(0)
            ' Ordinals 1 to 8 follow the select column order used both here and in Find. NULL IDs
            ' become 0, the same value SaveMe turns back into NULL.
            mCustomerID = IsNull(SqlReader(1), 0)
            mCustomerGroupID = IsNull(SqlReader(2), 0)
            mArticleID = IsNull(SqlReader(3), 0)
            mArticleGroupID = IsNull(SqlReader(4), 0)
            mArticleGroup2ID = IsNull(SqlReader(5), 0)
            mManufacturerID = IsNull(SqlReader(6), 0)
            ' Follow comes after all six IDs are set, so every cached reference sees its new ID.
            Follow()
            mPriceType = CType(IsNull(SqlReader(7), 0), OLPriceType)
            mDiscount = IsNull(SqlReader(8), 0D)
            ' Stored rows are checked with the same Error rules, so a row with neither customer
            ' nor group loads as invalid.
            SetIsValid([Error] = String.Empty)
            SetObjectState(IObjectBase.ObjectStateEnum.Unchanged)
            SetIsChanged(False)
            ' OnIdChanged fires only when a different row is loaded into this object, not when the
            ' same row is fetched again.
            If oldID <> mID Then OnIdChanged()
            OnPropertyChange(String.Empty)
        End If
        ' With closeReader False, the caller can keep calling FetchMe on the same reader to walk
        ' through rows. The reader, and through CloseConnection its connection, closes as soon as
        ' Read finds no more rows.
        If closeReader OrElse Not found Then SqlReader.Close()
        Return found
    End Function

    Protected Overrides Sub SaveMe()
        ResetSqlConnection()
        Using cmd As SqlCommand = SqlCon.CreateCommand
            If mID = 0 Then
                ' The insert returns the new identity and the update returns @ID, so ExecuteScalar
                ' yields the row ID in both branches.
                cmd.CommandText = "insert into CustomerDiscounts (CustomerID, CustomerGroupID, ArticleID, MainGroupID, ArticleGroup2ID, ManufacturerID, PriceType, Discount) values (@CustomerID, @CustomerGroupID, @ArticleID, @MainGroupID, @ArticleGroup2ID, @ManufacturerID, @PriceType, @Discount); select cast(scope_identity() as int)"
            Else
                cmd.CommandText = "update CustomerDiscounts set CustomerID=@CustomerID, CustomerGroupID=@CustomerGroupID, ArticleID=@ArticleID, MainGroupID=@MainGroupID, ArticleGroup2ID=@ArticleGroup2ID, ManufacturerID=@ManufacturerID, PriceType=@PriceType, Discount=@Discount where CustomerDiscountID=@ID; select @ID"
            End If
            ' ID is added for both commands, though the insert text does not use it.
            cmd.Parameters.AddWithValue("ID", mID)
            ' A zero ID is written as NULL, which Find treats as matching any customer, group,
            ' article or manufacturer.
            cmd.Parameters.AddWithValue("CustomerID", If(mCustomerID = 0, CObj(DBNull.Value), mCustomerID))
            cmd.Parameters.AddWithValue("CustomerGroupID", If(mCustomerGroupID = 0, CObj(DBNull.Value), mCustomerGroupID))
            cmd.Parameters.AddWithValue("ArticleID", If(mArticleID = 0, CObj(DBNull.Value), mArticleID))
            cmd.Parameters.AddWithValue("MainGroupID", If(mArticleGroupID = 0, CObj(DBNull.Value), mArticleGroupID))
            cmd.Parameters.AddWithValue("ArticleGroup2ID", If(mArticleGroup2ID = 0, CObj(DBNull.Value), mArticleGroup2ID))
            cmd.Parameters.AddWithValue("ManufacturerID", If(mManufacturerID = 0, CObj(DBNull.Value), mManufacturerID))
            cmd.Parameters.AddWithValue("PriceType", CInt(mPriceType))
            cmd.Parameters.AddWithValue("Discount", mDiscount)
            SqlCon.Open()
            Try
                Dim oldID = mID
                mID = CInt(cmd.ExecuteScalar)
                ' Only an insert changes mID here, so OnIdChanged is raised once, for a new row.
                If oldID <> mID Then OnIdChanged()
            Finally
                ' The connection is closed even when the command throws. If ExecuteScalar fails,
                ' mID keeps its old value.
                SqlCon.Close()
            End Try
        End Using
    End Sub
#End Region
End Class
