Imports System.Data.SqlClient
Imports PELLANOR

''' <summary>
''' Et dagsoppgjør (tabellen DaysTakings) for en dagsoppgjørsgruppe. Kontantordrene (OrderType 1)
''' knyttes til oppgjøret med Orders.InvoiceNo = DaysTakingID, kasseuttakene med
''' CashWithdrawals.InvoiceNo og innbetalingene med Deposits.DaysTakingID. CashSpecificationNo 0 er
''' et påbegynt oppgjør; over 0 er det avsluttet. AccountingJournalNo -1337 venter på godkjenning,
''' 0 er klart for kassejournal og over 0 er journalført.
''' </summary>
<PCKClass("CashSpecificationNo,DateTime,DaysTakingGroup,Employee,CountedCash,Difference", "CashSpecificationNo", "Dagsoppgjør", "Dagsoppgjør")>
Public Class DaysTaking
    Inherits ObjectBase

    ''' <summary>
    ''' Stored in AccountingJournalNo by Close when Setup.ApproveDaystakings is on. It is kept apart
    ''' from 0, which Close stores otherwise, and from positive journal numbers.
    ''' </summary>
    Public Const AwaitingApproval As Integer = -1337

    ''' <summary>
    ''' Only the ID columns are read by FetchMe and written by SaveMe. When the object field next to
    ''' an ID is set, SaveMe copies its ID over the stored one first.
    ''' </summary>
    Private mDaysTakingGroupID As Integer
    Private mDaysTakingGroup As DaysTakingGroup
    Private mEmployeeID As Integer
    Private mEmployee As Employee
    Private mDateTime As Date
    Private mPostingDate As Date
    Private mCashSpecificationNo As Integer
    Private mAccountingJournalNo As Integer
    ''' <summary>
    ''' Opening balance. It has no setter: only the group constructor, ClearMe and FetchMe assign
    ''' it, so it stays a snapshot of the group's CashBalance.
    ''' </summary>
    Private mBalance As Decimal
    Private mCountedCash As Decimal
    Private mSumLineAmounts As Decimal
    Private mSumCurrencies As Decimal
    Private mExtraAmount As Decimal
    Private mExtraAmountCash As Decimal
    ''' <summary>
    ''' When true, Difference returns 0 and Close overwrites CountedCash and SumLineAmounts with the
    ''' calculated figures.
    ''' </summary>
    Private mUseCalculatedValues As Boolean
    Private mComment As String

    ''' <summary>
    ''' Loaded lazily. Nothing means not loaded yet. FetchMe, ClearMe and Close reset them so the
    ''' next access queries again with the current mID.
    ''' </summary>
    Private mOrders As SmartList(Of Order)
    Private mDeposits As SmartList(Of Deposit)
    Private mCashWithDrawals As SmartList(Of CashWithdrawal)

    ''' <summary>
    ''' ClearMe runs after Init so every field starts at its default. mDaysTakingGroup is still
    ''' Nothing here, so the group ID starts at 0.
    ''' </summary>
    Public Sub New()
        Init()
        ClearMe()
    End Sub

    ''' <summary>
    ''' The ID is assigned through the base-class property after the defaults are set.
    ''' </summary>
    Public Sub New(ByVal ID As Integer)
        Me.New()
        Me.ID = ID
    End Sub

    ''' <summary>
    ''' Et nytt oppgjør for gruppen: salget som ikke er gjort opp ennå, med gruppens beholdning
    ''' som inngående beholdning.
    ''' </summary>
    Public Sub New(ByVal Group As DaysTakingGroup)
        ' Me.New has already run ClearMe, so the group and its ID are set afterwards. mID stays 0,
        ' so Orders, Deposits and CashWithDrawals select the group's unsettled rows.
        Me.New()
        mDaysTakingGroup = Group
        mDaysTakingGroupID = Group.ID
        ' Copied once. Later changes to the group's CashBalance do not move this opening balance.
        mBalance = Group.CashBalance
    End Sub

#Region "Propertys"
    <PCKAttribute(PropertyType.PCKObject, "", 120, "Gruppe", True)>
    Public ReadOnly Property DaysTakingGroup As DaysTakingGroup
        Get
            ' Order.Ref gets the cached object, the stored ID and a callback. The callback copies
            ' the object's current ID into mDaysTakingGroupID and raises DaysTakingGroup only when
            ' that changed the stored value.
            Return Order.Ref(mDaysTakingGroup, mDaysTakingGroupID, Sub(s, e) If ChangeProperty(mDaysTakingGroupID, mDaysTakingGroup.ID) Then OnPropertyChange("DaysTakingGroup"))
        End Get
    End Property

    <PCKAttribute(PropertyType.PCKObject, "", 120, "Ansatt")>
    Public ReadOnly Property Employee As Employee
        Get
            ' Same pattern as DaysTakingGroup. With no setter, the employee comes only from
            ' FetchMe or the cached object that SaveMe reads.
            Return Order.Ref(mEmployee, mEmployeeID, Sub(s, e) If ChangeProperty(mEmployeeID, mEmployee.ID) Then OnPropertyChange("Employee"))
        End Get
    End Property

    <PCKAttribute(PropertyType.Native, "g", 110, "Tidspunkt", True)>
    Public ReadOnly Property DateTime As Date
        Get
            ' ClearMe sets this to the creation time and Close sets it to the moment of closing.
            ' It is not written anywhere else.
            Return mDateTime
        End Get
    End Property

    <PCKAttribute(PropertyType.Native, "d", 80, "Bokføringsdato")>
    Public Property PostingDate As Date
        Get
            Return mPostingDate
        End Get
        Set(value As Date)
            If ChangeProperty(mPostingDate, value) Then OnPropertyChange("PostingDate")
        End Set
    End Property

    <PCKAttribute(PropertyType.Integer, "", 60, "Oppgjørsnr", True)>
    Public ReadOnly Property CashSpecificationNo As Integer
        Get
            Return mCashSpecificationNo
        End Get
    End Property

    ''' <summary>
    ''' The property is read-only, so the number goes through here. Close calls it, and any value
    ''' above 0 makes later Close calls return False.
    ''' </summary>
    Public Sub SetCashSpecificationNo(ByVal value As Integer)
        If ChangeProperty(mCashSpecificationNo, value) Then OnPropertyChange("CashSpecificationNo")
    End Sub

    <PCKAttribute(PropertyType.Integer, "", 60, "Journalnr", True)>
    Public ReadOnly Property AccountingJournalNo As Integer
        Get
            Return mAccountingJournalNo
        End Get
    End Property

    Public Sub SetAccountingJournalNo(ByVal value As Integer)
        ' Set by Close to AwaitingApproval or 0. Positive journal numbers are assigned outside
        ' this class.
        If ChangeProperty(mAccountingJournalNo, value) Then OnPropertyChange("AccountingJournalNo")
    End Sub

    ''' <summary>
    ''' Inngående beholdning (gruppens beholdning da oppgjøret ble laget).
    ''' </summary>
    <PCKAttribute(PropertyType.Native, "n2", 80, "Inng. beholdning", True)>
    Public ReadOnly Property Balance As Decimal
        Get
            Return mBalance
        End Get
    End Property

    <PCKAttribute(PropertyType.Native, "n2", 80, "Opptalt")>
    Public Property CountedCash As Decimal
        Get
            Return mCountedCash
        End Get
        Set(value As Decimal)
            ' Close overwrites this with CalculatedNewBalance when UseCalculatedValues is on, and
            ' the group's CashBalance is then set from it.
            If ChangeProperty(mCountedCash, value) Then OnPropertyChange("CountedCash")
        End Set
    End Property

    ''' <summary>
    ''' Totalen fra bankterminalen.
    ''' </summary>
    <PCKAttribute(PropertyType.Native, "n2", 80, "Bankterminal")>
    Public Property SumLineAmounts As Decimal
        Get
            Return mSumLineAmounts
        End Get
        Set(value As Decimal)
            ' Calculate suggests CardSales + ExtraAmount for this. Close forces that same value
            ' when UseCalculatedValues is on.
            If ChangeProperty(mSumLineAmounts, value) Then OnPropertyChange("SumLineAmounts")
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "n2", 80, "Valuta")>
    Public Property SumCurrencies As Decimal
        Get
            Return mSumCurrencies
        End Get
        Set(value As Decimal)
            If ChangeProperty(mSumCurrencies, value) Then OnPropertyChange("SumCurrencies")
        End Set
    End Property

    ''' <summary>
    ''' Tips betalt med kort.
    ''' </summary>
    <PCKAttribute(PropertyType.Native, "n2", 80, "Tips bank")>
    Public Property ExtraAmount As Decimal
        Get
            Return mExtraAmount
        End Get
        Set(value As Decimal)
            ' Subtracted in Difference, so card tips in the terminal total do not show up as a
            ' difference.
            If ChangeProperty(mExtraAmount, value) Then OnPropertyChange("ExtraAmount")
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "n2", 80, "Tips kontant")>
    Public Property ExtraAmountCash As Decimal
        Get
            Return mExtraAmountCash
        End Get
        Set(value As Decimal)
            ' Added to CalculatedNewBalance because cash tips stay in the drawer.
            If ChangeProperty(mExtraAmountCash, value) Then OnPropertyChange("ExtraAmountCash")
        End Set
    End Property

    ''' <summary>
    ''' Oppgjøret regnes som opptalt lik det beregnede (ingen differanse).
    ''' </summary>
    <PCKAttribute(PropertyType.Native, "", 60, "Beregnede verdier")>
    Public Property UseCalculatedValues As Boolean
        Get
            Return mUseCalculatedValues
        End Get
        Set(value As Boolean)
            If ChangeProperty(mUseCalculatedValues, value) Then OnPropertyChange("UseCalculatedValues")
        End Set
    End Property

    <PCKAttribute(PropertyType.Text, "", 200, "Kommentar")>
    Public Property Comment As String
        Get
            Return mComment
        End Get
        Set(value As String)
            If ChangeProperty(mComment, value) Then OnPropertyChange("Comment")
        End Set
    End Property
#End Region

#Region "Innhold og summer"
    ''' <summary>
    ''' Kontantordrene i oppgjøret; for et oppgjør som ikke er lagret, gruppens ordre som ikke er
    ''' gjort opp.
    ''' </summary>
    Public ReadOnly Property Orders As SmartList(Of Order)
        Get
            ' The filter depends on whether the settlement is saved. With ID 42 it is "OrderType=1
            ' and InvoiceNo=42 order by OrderID". When unsaved in group 3, it selects the group's
            ' OrderType 1 orders whose InvoiceNo is null or 0. The result is cached, so a new mID
            ' needs the field reset.
            If mOrders Is Nothing Then mOrders = New SmartList(Of Order)(If(mID > 0, "OrderType=1 and InvoiceNo=" & mID, "OrderType=1 and isnull(InvoiceNo,0)=0 and DaysTakingGroupID=" & mDaysTakingGroupID) & " order by OrderID")
            Return mOrders
        End Get
    End Property

    Public ReadOnly Property Deposits As SmartList(Of Deposit)
        Get
            ' Deposits are linked through DaysTakingID, not InvoiceNo, but the saved/unsaved split
            ' is the same as for Orders.
            If mDeposits Is Nothing Then mDeposits = New SmartList(Of Deposit)(If(mID > 0, "DaysTakingID=" & mID, "isnull(DaysTakingID,0)=0 and DaysTakingGroupID=" & mDaysTakingGroupID))
            Return mDeposits
        End Get
    End Property

    Public ReadOnly Property CashWithDrawals As SmartList(Of CashWithdrawal)
        Get
            ' Withdrawals share the InvoiceNo column with orders for their link to the settlement.
            If mCashWithDrawals Is Nothing Then mCashWithDrawals = New SmartList(Of CashWithdrawal)(If(mID > 0, "InvoiceNo=" & mID, "isnull(InvoiceNo,0)=0 and DaysTakingGroupID=" & mDaysTakingGroupID))
            Return mCashWithDrawals
        End Get
    End Property

    Private Function Payments() As IEnumerable(Of CashPayment)
        ' Flattens the payments of every order in Orders. It is deferred, so each sum property
        ' that calls it walks the orders again.
        Return Orders.SelectMany(Function(o) o.CashPayments.Cast(Of CashPayment))
    End Function

    Private Shared Function IsCash(ByVal p As CashPayment) As Boolean
        ' Both Cash and CashOther count as cash in CorrectSalesCash, OtherPayments and the tip
        ' calculation.
        Return p.CashPaymentType = CashPayment.CashPaymentTypeEnum.Cash OrElse p.CashPaymentType = CashPayment.CashPaymentTypeEnum.CashOther
    End Function

    <PCKAttribute(PropertyType.Native, "n2", 80, "Salg", True)>
    Public ReadOnly Property SalesAmount As Decimal
        Get
            ' Sums order amounts whatever the payment type, so it is not split by the payment
            ' properties below.
            Return Orders.Sum(Function(o) o.Amount)
        End Get
    End Property

    ''' <summary>
    ''' Salg betalt kontant (uten tips).
    ''' </summary>
    <PCKAttribute(PropertyType.Native, "n2", 80, "Kontantsalg", True)>
    Public ReadOnly Property CorrectSalesCash As Decimal
        Get
            ' Tips are taken out. A cash payment of 500 with a 50 tip adds 450 here, and the 50
            ' goes to ExtraAmountCash through Calculate.
            Return Payments.Where(AddressOf IsCash).Sum(Function(p) p.Amount - p.Tip)
        End Get
    End Property

    ''' <summary>
    ''' Salg betalt med bankkort (uten tips).
    ''' </summary>
    <PCKAttribute(PropertyType.Native, "n2", 80, "Kortsalg", True)>
    Public ReadOnly Property CardSales As Decimal
        Get
            ' Payment types of 0 and above count as card. OtherPayments takes only negative types,
            ' so those two sums never overlap.
            Return Payments.Where(Function(p) p.CashPaymentType >= 0).Sum(Function(p) p.Amount - p.Tip)
        End Get
    End Property

    ''' <summary>
    ''' Salg betalt på annen måte: gavekort, tilgodelapp, valuta, mobil.
    ''' </summary>
    <PCKAttribute(PropertyType.Native, "n2", 80, "Annen betaling", True)>
    Public ReadOnly Property OtherPayments As Decimal
        Get
            ' Negative types, except the two that IsCash accepts.
            Return Payments.Where(Function(p) p.CashPaymentType < 0 AndAlso Not IsCash(p)).Sum(Function(p) p.Amount - p.Tip)
        End Get
    End Property

    <PCKAttribute(PropertyType.Native, "n2", 80, "Innbetalinger", True)>
    Public ReadOnly Property DepositsAmount As Decimal
        Get
            Return Deposits.Sum(Function(d) CDec(d.Amount))
        End Get
    End Property

    ''' <summary>
    ''' Kasseuttak minus innskudd i kassen.
    ''' </summary>
    <PCKAttribute(PropertyType.Native, "n2", 80, "Uttak", True)>
    Public ReadOnly Property CashWithdrawalsAmount As Decimal
        Get
            ' GetDeposit marks money put into the drawer, so it is negated. A withdrawal of 200
            ' and a deposit of 50 give 150.
            Return CashWithDrawals.Sum(Function(w) If(w.GetDeposit, -w.Amount, w.Amount))
        End Get
    End Property

    ''' <summary>
    ''' Beholdningen det skal være i kassen: inngående + kontantsalg + kontanttips + innbetalinger
    ''' - uttak.
    ''' </summary>
    <PCKAttribute(PropertyType.Native, "n2", 80, "Beregnet beholdning", True)>
    Public ReadOnly Property CalculatedNewBalance As Decimal
        Get
            ' Opening 1000 + cash sales 2000 + cash tips 100 + deposits 300 - withdrawals 150
            ' gives 3250.
            Return mBalance + CorrectSalesCash + ExtraAmountCash + DepositsAmount - CashWithdrawalsAmount
        End Get
    End Property

    ''' <summary>
    ''' Opptalt minus beregnet kontantbeholdning, pluss bankterminalens total minus kortsalg og
    ''' korttips. 0 når beregnede verdier brukes.
    ''' </summary>
    <PCKAttribute(PropertyType.Native, "n2", 80, "Differanse", True)>
    Public ReadOnly Property Difference As Decimal
        Get
            ' Checked first, so with calculated values nothing else is evaluated.
            If mUseCalculatedValues Then Return 0
            ' Counted 3240 against calculated 3250 gives -10. A terminal total of 5100 minus card
            ' sales 5000 minus card tips 100 adds 0, so the result is -10. SaveMe stores this
            ' value as it stands at save time.
            Return mCountedCash - CalculatedNewBalance + mSumLineAmounts - CardSales - mExtraAmount
        End Get
    End Property

    ''' <summary>
    ''' Foreslår tipsene fra betalingene og bankterminaltotalen fra kortbetalingene.
    ''' </summary>
    Public Sub Calculate()
        ' Goes through the property setters so change notifications fire. ExtraAmount must be set
        ' before SumLineAmounts, which reads it.
        ExtraAmountCash = Payments.Where(AddressOf IsCash).Sum(Function(p) p.Tip)
        ExtraAmount = Payments.Where(Function(p) p.CashPaymentType >= 0).Sum(Function(p) p.Tip)
        SumLineAmounts = CardSales + ExtraAmount
    End Sub

    ''' <summary>
    ''' Avslutter oppgjøret: lagrer det med neste oppgjørsnummer, knytter ordre, innbetalinger og
    ''' uttak til det og setter gruppens beholdning til det opptalte. False når oppgjøret allerede
    ''' er avsluttet.
    ''' </summary>
    Public Function Close(ByVal Setup As Setup) As Boolean
        ' An already closed settlement is left unchanged.
        If mCashSpecificationNo > 0 Then Return False
        ' The IDs are taken before Save, while the lists still use the pre-save filter. After
        ' Save, mID is set and a list loaded then would look for rows already linked to it, which
        ' the updates below have not yet linked.
        Dim orderIDs = Orders.Select(Function(o) o.ID).ToList
        Dim depositIDs = Deposits.Select(Function(d) d.ID).ToList
        Dim withdrawalIDs = CashWithDrawals.Select(Function(w) w.ID).ToList
        ' With calculated values, both sides of Difference are made equal, so the stored figures
        ' match what was computed.
        If mUseCalculatedValues Then
            CountedCash = CalculatedNewBalance
            SumLineAmounts = CardSales + ExtraAmount
        End If
        mDateTime = Now
        PostingDate = Now.Date
        ' Decides whether the settlement waits for approval (AwaitingApproval) or is ready for the
        ' cash journal (0).
        SetAccountingJournalNo(If(Setup.ApproveDaystakings, AwaitingApproval, 0))
        SetCashSpecificationNo(Setup.GetNextCashSpecificationNo)
        ' The save gives mID its value, and the link updates below write that value. They must run
        ' after it.
        Save()
        ' One connection is opened and shared by all three link loops.
        Using dbc As New SqlConnection(Database.CurrentDatabase)
            dbc.Open()
            Link(dbc, "update Orders set InvoiceNo=@DaysTakingID where OrderID=@ID", orderIDs)
            Link(dbc, "update Deposits set DaysTakingID=@DaysTakingID where DepositID=@ID", depositIDs)
            Link(dbc, "update CashWithdrawals set InvoiceNo=@DaysTakingID where CashWithdrawalID=@ID", withdrawalIDs)
        End Using
        ' Cleared so the next access reloads with the InvoiceNo or DaysTakingID filter for the new
        ' ID.
        mOrders = Nothing
        mDeposits = Nothing
        mCashWithDrawals = Nothing
        ' The counted cash becomes the group's balance, which the next settlement built from the
        ' group takes as its opening Balance.
        DaysTakingGroup.CashBalance = mCountedCash
        DaysTakingGroup.Save()
        Return True
    End Function

    ''' <summary>
    ''' Runs one UPDATE per ID with a fresh command. An empty list runs nothing.
    ''' </summary>
    Private Sub Link(ByVal dbc As SqlConnection, ByVal Sql As String, ByVal IDs As List(Of Integer))
        For Each i In IDs
            Using cmd As New SqlCommand(Sql, dbc)
                cmd.Parameters.AddWithValue("DaysTakingID", mID)
                cmd.Parameters.AddWithValue("ID", i)
                cmd.ExecuteNonQuery()
            End Using
        Next
    End Sub

    ''' <summary>
    ''' Gjør oppgjøret til et nytt, ulagret oppgjør med samme innhold (kopi til en annen database).
    ''' Ordre, innbetalinger og uttak er allerede lest inn.
    ''' </summary>
    Public Sub MakeCopy()
        ' Reading the three lists forces them to load with the current mID before it is reset.
        ' After the reset, a first access would select the group's unsettled rows instead.
        Dim o = Orders, d = Deposits, w = CashWithDrawals
        mID = 0
        ' Added state with mID 0 makes the next save go down SaveMe's insert path.
        SetObjectState(IObjectBase.ObjectStateEnum.Added)
        SetIsChanged(True)
    End Sub

    ''' <summary>
    ''' Fakturanummeret ordrene i oppgjøret får (Orders.InvoiceNo), som er oppgjørets ID.
    ''' </summary>
    Public ReadOnly Property InvoiceNo As Integer
        Get
            ' 0 until the settlement has been saved.
            Return mID
        End Get
    End Property
#End Region

#Region "Database"
    Friend Shared ReadOnly Property Columns As ColumnDef()
        Get
            ' Difference has a column although it is computed. SaveMe writes it and FetchMe does
            ' not read it back.
            Return New ColumnDef() {
                New ColumnDef("DaysTakingID", "int", True, False, String.Empty),
                New ColumnDef("DaysTakingGroupID", "int", False, "DaysTakingGroups", "DaysTakingGroupID"),
                New ColumnDef("EmployeeID", "int", False),
                New ColumnDef("DateTime", "datetime", False),
                New ColumnDef("PostingDate", "datetime", False),
                New ColumnDef("CashSpecificationNo", "int", False, False, "0"),
                New ColumnDef("AccountingJournalNo", "int", False, False, "0"),
                New ColumnDef("Balance", "decimal(18,2)", False, False, "0"),
                New ColumnDef("CountedCash", "decimal(18,2)", False, False, "0"),
                New ColumnDef("SumLineAmounts", "decimal(18,2)", False, False, "0"),
                New ColumnDef("SumCurrencies", "decimal(18,2)", False, False, "0"),
                New ColumnDef("ExtraAmount", "decimal(18,2)", False, False, "0"),
                New ColumnDef("ExtraAmountCash", "decimal(18,2)", False, False, "0"),
                New ColumnDef("UseCalculatedValues", "bit", False, False, "0"),
                New ColumnDef("Comment", "nvarchar(max)", False),
                New ColumnDef("Difference", "decimal(18,2)", False, False, "0")}
        End Get
    End Property

    Protected Overrides Sub InitMe()
        ' Names the identity column for the base class.
        mSqlId = "DaysTakingID"
    End Sub

    Protected Overrides Sub ClearMe()
        ' Keeps the group from mDaysTakingGroup when one is cached. The employee is cleared.
        mDaysTakingGroupID = If(mDaysTakingGroup Is Nothing, 0, mDaysTakingGroup.ID)
        mEmployeeID = 0
        Order.Follow(mEmployee, 0)
        mDateTime = Now
        mPostingDate = Now.Date
        mCashSpecificationNo = 0
        mAccountingJournalNo = 0
        mBalance = 0
        mCountedCash = 0
        mSumLineAmounts = 0
        mSumCurrencies = 0
        mExtraAmount = 0
        mExtraAmountCash = 0
        mUseCalculatedValues = False
        mComment = String.Empty
        ' Dropped so the lists are queried again for whatever the object becomes next.
        mOrders = Nothing
        mDeposits = Nothing
        mCashWithDrawals = Nothing
    End Sub

    Protected Overrides Sub DeleteMe()
        ' SqlCon is opened only around the command and closed in Finally even when the delete
        ' throws.
        ResetSqlConnection()
        Using cmd As New SqlCommand("delete from DaysTakings where DaysTakingID=@DaysTakingID", SqlCon)
            cmd.Parameters.AddWithValue("DaysTakingID", mID)
            SqlCon.Open()
            Try
                cmd.ExecuteNonQuery()
            Finally
                SqlCon.Close()
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' With no reader, it builds the query from the filter, and CloseConnection makes closing the
    ''' reader close SqlCon. With a reader passed in, it reads the caller's next row.
    ''' </summary>
    Protected Overrides Function FetchMe(ByRef SqlReader As SqlDataReader, ByVal filter As String, ByVal closeReader As Boolean) As Boolean
        If SqlReader Is Nothing Then
            ResetSqlConnection()
            SqlCon.Open()
            Dim cmd As New SqlCommand(Order.SelectSql("select DaysTakingID, DaysTakingGroupID, EmployeeID, DateTime, PostingDate, CashSpecificationNo, AccountingJournalNo, Balance, CountedCash, SumLineAmounts, SumCurrencies, ExtraAmount, ExtraAmountCash, UseCalculatedValues, Comment from DaysTakings", filter, "DaysTakingID"), SqlCon)
            SqlReader = cmd.ExecuteReader(CommandBehavior.CloseConnection)
        End If
        Dim found = SqlReader.Read()
        If found Then
            Dim oldID = mID
            ' The ordinals follow the select list above. Changing its column order means changing
            ' these indexes too.
            mID = SqlReader.GetInt32(0)
            mDaysTakingGroupID = IsNull(SqlReader(1), 0)
            Order.Follow(mDaysTakingGroup, mDaysTakingGroupID)
            mEmployeeID = IsNull(SqlReader(2), 0)
            Order.Follow(mEmployee, mEmployeeID)
            ' A null date gives the Date default rather than an exception.
            mDateTime = IsNull(SqlReader(3), Nothing)
            mPostingDate = IsNull(SqlReader(4), Nothing)
            mCashSpecificationNo = IsNull(SqlReader(5), 0)
            mAccountingJournalNo = IsNull(SqlReader(6), 0)
            mBalance = IsNull(SqlReader(7), 0D)
            mCountedCash = IsNull(SqlReader(8), 0D)
            mSumLineAmounts = IsNull(SqlReader(9), 0D)
            mSumCurrencies = IsNull(SqlReader(10), 0D)
            mExtraAmount = IsNull(SqlReader(11), 0D)
            mExtraAmountCash = IsNull(SqlReader(12), 0D)
            mUseCalculatedValues = IsNull(SqlReader(13), False)
            mComment = IsNull(SqlReader(14), String.Empty)
            ' Cleared after loading so the lists query with the fetched ID.
            mOrders = Nothing
            mDeposits = Nothing
            mCashWithDrawals = Nothing
            SetObjectState(IObjectBase.ObjectStateEnum.Unchanged)
            SetIsChanged(False)
            ' OnIdChanged fires only when the loaded row has a different ID from before.
            If oldID <> mID Then OnIdChanged()
            ' An empty property name reports that every property may have changed.
            OnPropertyChange(String.Empty)
        End If
        ' The reader stays open for the caller only when closeReader is false and a row was found.
        If closeReader OrElse Not found Then SqlReader.Close()
        Return found
    End Function

    Protected Overrides Sub SaveMe()
        ' Cached objects win over the stored IDs, so a group or employee saved after being
        ' attached still gets its ID written.
        If mDaysTakingGroup IsNot Nothing Then mDaysTakingGroupID = mDaysTakingGroup.ID
        If mEmployee IsNot Nothing Then mEmployeeID = mEmployee.ID
        ResetSqlConnection()
        Using cmd As SqlCommand = SqlCon.CreateCommand
            ' Both statements end by selecting the ID, so ExecuteScalar returns the new identity
            ' on insert and the same ID on update.
            If mID = 0 Then
                cmd.CommandText = "insert into DaysTakings (DaysTakingGroupID, EmployeeID, DateTime, PostingDate, CashSpecificationNo, AccountingJournalNo, Balance, CountedCash, SumLineAmounts, SumCurrencies, ExtraAmount, ExtraAmountCash, UseCalculatedValues, Comment, Difference) " &
                                  "values (@DaysTakingGroupID, @EmployeeID, @DateTime, @PostingDate, @CashSpecificationNo, @AccountingJournalNo, @Balance, @CountedCash, @SumLineAmounts, @SumCurrencies, @ExtraAmount, @ExtraAmountCash, @UseCalculatedValues, @Comment, @Difference); select cast(scope_identity() as int)"
            Else
                cmd.CommandText = "update DaysTakings set DaysTakingGroupID=@DaysTakingGroupID, EmployeeID=@EmployeeID, DateTime=@DateTime, PostingDate=@PostingDate, CashSpecificationNo=@CashSpecificationNo, AccountingJournalNo=@AccountingJournalNo, Balance=@Balance, CountedCash=@CountedCash, " &
                                  "SumLineAmounts=@SumLineAmounts, SumCurrencies=@SumCurrencies, ExtraAmount=@ExtraAmount, ExtraAmountCash=@ExtraAmountCash, UseCalculatedValues=@UseCalculatedValues, Comment=@Comment, Difference=@Difference where DaysTakingID=@DaysTakingID; select @DaysTakingID"
            End If
            cmd.Parameters.AddWithValue("DaysTakingID", mID)
            ' IDs are passed through Order.IdOrNull rather than sent raw.
            cmd.Parameters.AddWithValue("DaysTakingGroupID", Order.IdOrNull(mDaysTakingGroupID))
            cmd.Parameters.AddWithValue("EmployeeID", Order.IdOrNull(mEmployeeID))
            cmd.Parameters.AddWithValue("DateTime", mDateTime)
            cmd.Parameters.AddWithValue("PostingDate", mPostingDate)
            cmd.Parameters.AddWithValue("CashSpecificationNo", mCashSpecificationNo)
            cmd.Parameters.AddWithValue("AccountingJournalNo", mAccountingJournalNo)
            cmd.Parameters.AddWithValue("Balance", mBalance)
            cmd.Parameters.AddWithValue("CountedCash", mCountedCash)
            cmd.Parameters.AddWithValue("SumLineAmounts", mSumLineAmounts)
            cmd.Parameters.AddWithValue("SumCurrencies", mSumCurrencies)
            cmd.Parameters.AddWithValue("ExtraAmount", mExtraAmount)
            cmd.Parameters.AddWithValue("ExtraAmountCash", mExtraAmountCash)
            cmd.Parameters.AddWithValue("UseCalculatedValues", mUseCalculatedValues)
            ' A Nothing comment is sent as an empty string.
            cmd.Parameters.AddWithValue("Comment", If(mComment, String.Empty))
            ' Evaluating Difference loads the orders, deposits and withdrawals if they are not
            ' loaded yet.
            cmd.Parameters.AddWithValue("Difference", Difference)
            SqlCon.Open()
            Try
                Dim oldID = mID
                ' mID takes the identity after an insert. OnIdChanged fires only then.
                mID = CInt(cmd.ExecuteScalar)
                If oldID <> mID Then OnIdChanged()
            Finally
                SqlCon.Close()
            End Try
        End Using
    End Sub
#End Region

    Public Overrides Function ToString() As String
        ' Shows the settlement number, which is 0 for one that is not closed.
        Return mCashSpecificationNo.ToString
    End Function
End Class
