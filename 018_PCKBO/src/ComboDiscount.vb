Imports System.Data.SqlClient
Imports PELLANOR

''' <summary>
''' En plukk og miks-rabatt (tabellen ComboDiscounts): kjøper kunden Count varer blant varene i
''' ComboDiscountLines, får hver slik gruppe rabatt etter DiscountType og Amount. Rabatten føres som
''' en linje med rabattvaren (Article) på ordren (Apply). Gyldig fra og med ValidFrom til og med
''' ValidTo (tom dato = ingen grense); lavest Priority brukes først når en vare er med i flere.
''' DiscountLimit er den største rabatten én ordre kan få (0 = ingen grense).
''' </summary>
<PCKClass("Name,ValidFrom,ValidTo,Count,DiscountType,Amount,Article.ArticleNo,Article.Name,Priority,DiscountLimit", "Name", "Plukk og miks", "Plukk og miks")>
Public Class ComboDiscount
    Inherits ObjectBase

    ''' <summary>
    ''' mActive caches the valid discounts in the order Apply uses them. mActiveDatabase records
    ''' which database the cache was built from, so switching databases forces a rebuild.
    ''' </summary>
    Private Shared mActive As List(Of ComboDiscount)
    Private Shared mActiveDatabase As String
    ''' <summary>
    ''' ThreadStatic gives each thread its own flag, so the re-entry guard in Apply only blocks
    ''' nested calls on the same thread.
    ''' </summary>
    <ThreadStatic> Private Shared mApplying As Boolean

    ''' <summary>
    ''' Kept free of Nothing: the setter turns Nothing into empty text, and FetchMe falls back to
    ''' empty text for NULL.
    ''' </summary>
    Private mName As String = String.Empty
    ''' <summary>
    ''' Date.MinValue in either date means no limit. SaveMe writes it as NULL, and FetchMe reads
    ''' NULL back as MinValue.
    ''' </summary>
    Private mValidFrom As Date
    Private mValidTo As Date
    Private mCount As Integer
    Private mArticleID As Integer
    Private mArticle As Article
    Private mDiscountType As DiscountTypeEnum
    Private mAmount As Decimal
    Private mPriority As Integer
    Private mDiscountLimit As Decimal
    ''' <summary>
    ''' Created on first use by ComboDiscountLines. ClearMe and FetchMe only touch it once it
    ''' exists.
    ''' </summary>
    Private mComboDiscountLines As SmartList(Of ComboDiscountLine)

    ''' <summary>
    ''' The discount counts as invalid until Changed or FetchMe finds Error empty.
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
            ' Nothing is stored as empty text, so Error's blank-name check covers both cases.
            If ChangeProperty(mName, If(value, String.Empty)) Then Changed("Name")
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "d", 80, "Fra dato")>
    Public Property ValidFrom As Date
        Get
            Return mValidFrom
        End Get
        Set(value As Date)
            If ChangeProperty(mValidFrom, value) Then Changed("ValidFrom")
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "d", 80, "Til dato")>
    Public Property ValidTo As Date
        Get
            Return mValidTo
        End Get
        Set(value As Date)
            If ChangeProperty(mValidTo, value) Then Changed("ValidTo")
        End Set
    End Property

    ''' <summary>
    ''' Antall varer i en gruppe.
    ''' </summary>
    <PCKAttribute(PropertyType.Native, "0", 50, "Antall")>
    Public Property Count As Integer
        Get
            Return mCount
        End Get
        Set(value As Integer)
            If ChangeProperty(mCount, value) Then Changed("Count")
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "", 90, "Rabattype")>
    Public Property DiscountType As DiscountTypeEnum
        Get
            Return mDiscountType
        End Get
        Set(value As DiscountTypeEnum)
            If ChangeProperty(mDiscountType, value) Then Changed("DiscountType")
        End Set
    End Property

    ''' <summary>
    ''' Prisen for gruppen, kronerabatten eller prosenten (etter DiscountType).
    ''' </summary>
    <PCKAttribute(PropertyType.Native, "n2", 70, "Beløp/prosent")>
    Public Property Amount As Decimal
        Get
            Return mAmount
        End Get
        Set(value As Decimal)
            If ChangeProperty(mAmount, value) Then Changed("Amount")
        End Set
    End Property

    ''' <summary>
    ''' Varen rabatten føres på i ordren.
    ''' </summary>
    <PCKAttribute(PropertyType.PCKObject, "", 150, "Rabattvare", False, True)>
    Public ReadOnly Property Article As Article
        Get
            ' The discount article is built on first use from mArticleID. Its IdChanged handler
            ' copies any new ID back into mArticleID, so choosing another article through the
            ' object updates the key that SaveMe writes.
            If mArticle Is Nothing Then
                mArticle = New Article(mArticleID)
                mArticle.SetDenyCreate(True)
                AddHandler mArticle.IdChanged, Sub(s, e) If ChangeProperty(mArticleID, mArticle.ID) Then Changed("Article")
            End If
            Return mArticle
        End Get
    End Property

    <PCKAttribute(PropertyType.Native, "0", 50, "Prioritet")>
    Public Property Priority As Integer
        Get
            Return mPriority
        End Get
        Set(value As Integer)
            If ChangeProperty(mPriority, value) Then Changed("Priority")
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "n2", 70, "Maks rabatt")>
    Public Property DiscountLimit As Decimal
        Get
            Return mDiscountLimit
        End Get
        Set(value As Decimal)
            If ChangeProperty(mDiscountLimit, value) Then Changed("DiscountLimit")
        End Set
    End Property

    <PCKAttribute(PropertyType.List, "", 100, "Varer")>
    Public ReadOnly Property ComboDiscountLines As SmartList(Of ComboDiscountLine)
        Get
            If mComboDiscountLines Is Nothing Then
                ' The list is given this discount and whether it already has a database ID.
                mComboDiscountLines = New SmartList(Of ComboDiscountLine)(Me, mID > 0)
                ' When the list reports that it has become changed, the discount is marked
                ' Modified and changed, so editing only the lines still flags the parent.
                AddHandler mComboDiscountLines.IsChangedChanged, Sub(s, e) If e.NewState Then SetObjectState(IObjectBase.ObjectStateEnum.Modified) : SetIsChanged(True)
            End If
            Return mComboDiscountLines
        End Get
    End Property

    <PCKAttribute(PropertyType.Text, "", 150, "Feil", True)>
    Public ReadOnly Property [Error] As String
        Get
            If String.IsNullOrWhiteSpace(mName) Then Return "Navn mangler"
            ' Active keeps only valid discounts, so every discount Apply uses has Count of at
            ' least 1 and its group division never divides by zero.
            If mCount < 1 Then Return "Antall må være minst 1"
            If mArticleID = 0 Then Return "Rabattvare mangler"
            ' Only Percentage is range-checked; FixedPrice and Amount accept any value here.
            If mDiscountType = DiscountTypeEnum.Percentage AndAlso (mAmount < 0 OrElse mAmount > 100) Then Return "Prosenten må være mellom 0 og 100"
            Return String.Empty
        End Get
    End Property

    Private Sub Changed(ByVal PropertyName As String)
        ' Error is read again after every change, so IsValid and the displayed Error column stay
        ' in step with the fields.
        SetIsValid([Error] = String.Empty)
        OnPropertyChange(PropertyName)
        OnPropertyChange("Error")
    End Sub
#End Region

#Region "Rabatt"
    ''' <summary>
    ''' Henter rabattene på nytt neste gang de brukes (etter at de er endret).
    ''' </summary>
    Public Shared Sub SetToRefresh()
        ' Clearing the cache is enough: Active rebuilds it on its next call.
        mActive = Nothing
    End Sub

    ''' <summary>
    ''' Sletter alle plukk og miks-rabattene (før en ny import).
    ''' </summary>
    Public Shared Sub DeleteAllComboDiscounts()
        ' Uses its own connection to Database.CurrentDatabase. In the one batch, the lines are
        ' deleted before the discounts.
        Using dbc As New SqlConnection(Database.CurrentDatabase)
            Using cmd As New SqlCommand("delete from ComboDiscountLines; delete from ComboDiscounts", dbc)
                dbc.Open()
                cmd.ExecuteNonQuery()
            End Using
        End Using
        SetToRefresh()
    End Sub

    Private Shared Function Active() As List(Of ComboDiscount)
        ' The cache is rebuilt when it has been cleared or when Database.CurrentDatabase differs
        ' from the database it was built from.
        If mActive Is Nothing OrElse mActiveDatabase <> Database.CurrentDatabase Then
            mActiveDatabase = Database.CurrentDatabase
            ' Sorting by Priority and then by ID gives discounts with equal priority a fixed
            ' order. That matters because earlier discounts take units away from later ones.
            mActive = New SmartList(Of ComboDiscount)(True).Where(Function(c) c.IsValid).OrderBy(Function(c) c.Priority).ThenBy(Function(c) c.ID).ToList
        End If
        Return mActive
    End Function

    ''' <summary>
    ''' Regner plukk og miks på ordren på nytt: tidligere rabattlinjer fjernes, og hver gyldig rabatt
    ''' får en linje med rabattvaren og minus rabatten (med mva). Varene grupperes med de dyreste
    ''' først; en vare (enhet) brukes bare i én gruppe.
    ''' </summary>
    Public Shared Sub Apply(ByVal Order As Order)
        ' A nested call made while Apply is running on this thread returns at once, with no
        ' changes.
        If mApplying Then Return
        mApplying = True
        Try
            Dim combos = Active()
            ' Any order line whose article is the discount article of an active combo is treated
            ' as an earlier discount line and removed. Running Apply again therefore replaces the
            ' discounts instead of stacking them.
            Dim discountArticles As New HashSet(Of Integer)(combos.Select(Function(c) c.mArticleID))
            ' Walking backwards keeps the indices of lines not yet visited unchanged when RemoveAt
            ' shifts the list.
            For i = Order.OrderLines.Count - 1 To 0 Step -1
                If discountArticles.Contains(Order.OrderLines(i).Article.ID) Then Order.OrderLines.RemoveAt(i)
            Next
            Dim units As New List(Of (ArticleID As Integer, Price As Decimal))
            For Each l In Order.OrderLines
                ' Each line is split into whole units priced at GrossAmount / Count. A fractional
                ' count is floored, and counts below 1 give no units. For example, Count 2.5 and
                ' GrossAmount 250 give two units of 100 each.
                If l.Count >= 1 Then units.AddRange(Enumerable.Repeat((l.Article.ID, l.GrossAmount / l.Count), CInt(Math.Floor(l.Count))))
            Next
            Dim today = Date.Today
            For Each c In combos
                ' Both ends are inclusive on the date part: a discount whose ValidFrom or ValidTo
                ' is today still applies. MinValue on either end means no limit.
                If (c.mValidFrom <> Date.MinValue AndAlso c.mValidFrom.Date > today) OrElse (c.mValidTo <> Date.MinValue AndAlso c.mValidTo.Date < today) Then Continue For
                Dim members As New HashSet(Of Integer)(c.ComboDiscountLines.Select(Function(cl) cl.ArticleID))
                ' Sorting the most expensive units first makes the dearest units form the first
                ' groups.
                Dim candidates = units.Where(Function(u) members.Contains(u.ArticleID)).OrderByDescending(Function(u) u.Price).ToList
                ' Integer division drops the leftover units. For example, 7 candidates with Count
                ' 3 give 2 groups, and the cheapest unit stays in the pool for later discounts.
                Dim groups = candidates.Count \ c.mCount
                If groups = 0 Then Continue For
                Dim discount As Decimal = 0
                For g = 0 To groups - 1
                    ' Group g sums the candidates from index g*Count up to g*Count+Count-1.
                    Dim sum = candidates.Skip(g * c.mCount).Take(c.mCount).Sum(Function(u) u.Price)
                    Select Case c.mDiscountType
                        Case DiscountTypeEnum.FixedPrice
                            ' FixedPrice: the discount is what the group costs above the fixed
                            ' price, never below 0. For example, units of 60, 50 and 40 with
                            ' Amount 100 give a sum of 150 and a discount of 50.
                            discount += Math.Max(sum - c.mAmount, 0)
                        Case DiscountTypeEnum.Amount
                            ' Amount: capped at the group's sum, so one group's discount never
                            ' exceeds what that group costs.
                            discount += Math.Min(c.mAmount, sum)
                        Case DiscountTypeEnum.Percentage
                            ' Percentage: Amount 20 on a group summing to 150 adds 30.
                            discount += sum * c.mAmount / 100
                    End Select
                Next
                ' Units in full groups leave the pool, so discounts later in the order cannot
                ' reuse them. This happens even when the discount below ends up 0. Remove on a
                ' value tuple removes one equal entry, which is one unit of the same article and
                ' price.
                For Each u In candidates.Take(groups * c.mCount)
                    units.Remove(u)
                Next
                ' The limit applies to the total over all groups, and only when it is above 0.
                If c.mDiscountLimit > 0 Then discount = Math.Min(discount, c.mDiscountLimit)
                ' Rounds to two decimals away from zero, so 12.345 becomes 12.35.
                discount = Math.Round(discount, 2, MidpointRounding.AwayFromZero)
                ' No discount line is added when nothing is left to discount, for example a
                ' FixedPrice at or above the group sum.
                If discount <= 0 Then Continue For
                Dim line As New OrderLine(Order)
                ' Linjens pris er rabatten (settes under), så rabattvaren uten pris spør ikke etter pris.
                AddHandler line.PriceWanted, Sub() Return
                line.ArticleNo = c.Article.ArticleNo
                line.SetCount(1, True)
                ' The net price is the discount divided by 1 plus the VAT rate, so adding VAT at
                ' VatPercentage brings it back to the discount. For example, a discount of 50 at
                ' 25 % VAT gives a net price of -40.
                line.SetNetPrice(-discount / (1 + line.VatPercentage / 100), OLPriceType.PerLine)
                line.SetDescription(c.mName)
                Order.OrderLines.Add(line)
            Next
        Finally
            mApplying = False
        End Try
    End Sub
#End Region

#Region "Database"
    Friend Shared ReadOnly Property Columns As ColumnDef()
        Get
            Return New ColumnDef() {
                New ColumnDef("ComboDiscountID", "int", True, False, String.Empty),
                New ColumnDef("Name", "nvarchar(100)", False, False, "''"),
                New ColumnDef("ValidFrom", "datetime", False),
                New ColumnDef("ValidTo", "datetime", False),
                New ColumnDef("Count", "int", False, False, "0"),
                New ColumnDef("ArticleID", "int", False, "Articles", "ArticleID"),
                New ColumnDef("DiscountType", "int", False, False, "0"),
                New ColumnDef("Amount", "decimal(18,4)", False, False, "0"),
                New ColumnDef("Priority", "int", False, False, "0"),
                New ColumnDef("DiscountLimit", "decimal(18,4)", False, False, "0")}
        End Get
    End Property

    Protected Overrides Sub InitMe()
        mSqlId = "ComboDiscountID"
    End Sub

    ''' <summary>
    ''' After ClearMe both dates are MinValue (no limit), the type is FixedPrice, and the object is
    ''' invalid.
    ''' </summary>
    Protected Overrides Sub ClearMe()
        mName = String.Empty
        mValidFrom = Date.MinValue
        mValidTo = Date.MinValue
        mCount = 0
        mArticleID = 0
        ' The article object is cleared in place, not replaced, so its IdChanged handler stays
        ' attached.
        If mArticle IsNot Nothing Then mArticle.Clear()
        mDiscountType = DiscountTypeEnum.FixedPrice
        mAmount = 0
        mPriority = 0
        mDiscountLimit = 0
        If mComboDiscountLines IsNot Nothing Then mComboDiscountLines.Clear()
        SetIsValid(False)
    End Sub

    Protected Overrides Sub DeleteMe()
        ResetSqlConnection()
        ' Both statements use the same @ID, and the lines are deleted before their header in one
        ' batch.
        Using cmd As New SqlCommand("delete from ComboDiscountLines where ComboDiscountID=@ID; delete from ComboDiscounts where ComboDiscountID=@ID", SqlCon)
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
            ' A filter that already contains "order by", in any letter case, keeps its own
            ' ordering; otherwise rows are ordered by Name. Count is written in brackets as a
            ' column name.
            Dim cmd As New SqlCommand("select ComboDiscountID, Name, ValidFrom, ValidTo, [Count], ArticleID, DiscountType, Amount, Priority, DiscountLimit from ComboDiscounts" & If(String.IsNullOrWhiteSpace(filter), "", " where " & filter) & If(If(filter, "").ToLower.Contains("order by"), "", " order by Name"), SqlCon)
            SqlReader = cmd.ExecuteReader(CommandBehavior.CloseConnection)
        End If
        Dim found = SqlReader.Read()
        If found Then
            Dim oldID = mID
            mID = SqlReader.GetInt32(0)
            mName = IsNull(SqlReader(1), String.Empty)
            mValidFrom = IsNull(SqlReader(2), Date.MinValue)
            mValidTo = IsNull(SqlReader(3), Date.MinValue)
            mCount = IsNull(SqlReader(4), 0)
            mArticleID = IsNull(SqlReader(5), 0)
            ' An existing article object is given the new ID. If none exists yet, the getter
            ' builds one from mArticleID later.
            If mArticle IsNot Nothing Then mArticle.ID = mArticleID
            ' DiscountType is stored as an int and cast back to the enum here.
            mDiscountType = CType(IsNull(SqlReader(6), 0), DiscountTypeEnum)
            mAmount = IsNull(SqlReader(7), 0D)
            mPriority = IsNull(SqlReader(8), 0)
            mDiscountLimit = IsNull(SqlReader(9), 0D)
            ' The lines are refilled only when the list already exists; otherwise the getter loads
            ' them on first use.
            If mComboDiscountLines IsNot Nothing Then mComboDiscountLines.Fill(Me)
            ' Validity is computed from Error, so Active leaves out stored discounts that break
            ' those rules.
            SetIsValid([Error] = String.Empty)
            SetObjectState(IObjectBase.ObjectStateEnum.Unchanged)
            SetIsChanged(False)
            If oldID <> mID Then OnIdChanged()
            OnPropertyChange(String.Empty)
        End If
        If closeReader OrElse Not found Then SqlReader.Close()
        Return found
    End Function

    Protected Overrides Sub SaveMe()
        ResetSqlConnection()
        Using cmd As SqlCommand = SqlCon.CreateCommand
            If mID = 0 Then
                cmd.CommandText = "insert into ComboDiscounts (Name, ValidFrom, ValidTo, [Count], ArticleID, DiscountType, Amount, Priority, DiscountLimit) values (@Name, @ValidFrom, @ValidTo, @Count, @ArticleID, @DiscountType, @Amount, @Priority, @DiscountLimit); select cast(scope_identity() as int)"
            Else
                cmd.CommandText = "update ComboDiscounts set Name=@Name, ValidFrom=@ValidFrom, ValidTo=@ValidTo, [Count]=@Count, ArticleID=@ArticleID, DiscountType=@DiscountType, Amount=@Amount, Priority=@Priority, DiscountLimit=@DiscountLimit where ComboDiscountID=@ID; select @ID"
            End If
            cmd.Parameters.AddWithValue("ID", mID)
            cmd.Parameters.AddWithValue("Name", mName)
            ' MinValue is written as NULL, matching the NULL-to-MinValue read in FetchMe.
            cmd.Parameters.AddWithValue("ValidFrom", If(mValidFrom = Date.MinValue, CObj(DBNull.Value), mValidFrom))
            cmd.Parameters.AddWithValue("ValidTo", If(mValidTo = Date.MinValue, CObj(DBNull.Value), mValidTo))
            cmd.Parameters.AddWithValue("Count", mCount)
            ' A missing discount article is stored as NULL rather than 0.
            cmd.Parameters.AddWithValue("ArticleID", If(mArticleID = 0, CObj(DBNull.Value), mArticleID))
            cmd.Parameters.AddWithValue("DiscountType", CInt(mDiscountType))
            cmd.Parameters.AddWithValue("Amount", mAmount)
            cmd.Parameters.AddWithValue("Priority", mPriority)
            cmd.Parameters.AddWithValue("DiscountLimit", mDiscountLimit)
            SqlCon.Open()
            Try
                Dim oldID = mID
                ' The insert returns the new identity and the update returns @ID, so mID holds the
                ' key in both cases and only an insert raises OnIdChanged.
                mID = CInt(cmd.ExecuteScalar)
                If oldID <> mID Then OnIdChanged()
            Finally
                SqlCon.Close()
            End Try
        End Using
        ' The lines' changes are accepted only after the parent row is written. SetToRefresh then
        ' makes the next Apply reload the saved discounts.
        ComboDiscountLines.AcceptChanges()
        SetToRefresh()
    End Sub
#End Region
End Class
