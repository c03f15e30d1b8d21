Imports System.Data.SqlClient
Imports PELLANOR

''' <summary>
''' En betaling på en innbetaling (tabellen DepositPayments). DepositPaymentType 0 og høyere er
''' kortutsteder fra bankterminalen; -1 kontant, -2 tilgodelapp, -3 gavekort, -4 annet, -9 avrunding,
''' -10 sentralt gavekort, -11 sentral tilgodelapp. IntRef er tilgodelappens ordre eller bruken i
''' gavekorttjenesten, StringRef gavekortets eller tilgodelappens nummer.
''' </summary>
Public Class DepositPayment
    Inherits ObjectBase
    Implements IChild

    Private mDeposit As Deposit
    Private mDepositID As Integer
    Private mDepositPaymentType As Integer
    Private mAmount As Decimal
    Private mIntRef As Integer
    Private mStringRef As String

    Public Sub New()
        Init()
        ' ClearMe runs before any parent is known, so mDepositID starts at 0 here; the
        ' constructors below set mDeposit afterwards, and SaveMe takes the ID from it.
        ClearMe()
    End Sub

    Public Sub New(ByVal Deposit As Deposit)
        Me.New()
        mDeposit = Deposit
    End Sub

    Public Sub New(ByVal DepositPaymentType As Integer, ByVal Amount As Decimal, ByVal Deposit As Deposit)
        Me.New()
        mDeposit = Deposit
        ' The fields are set directly after ClearMe, so the given type and amount replace the
        ' defaults (cash, 0) without going through ChangeProperty.
        mDepositPaymentType = DepositPaymentType
        mAmount = Amount
    End Sub

    Public Sub New(ByVal DepositPaymentType As Integer, ByVal Amount As Decimal, ByVal Deposit As Deposit, ByVal IntRef As Integer, ByVal StringRef As String)
        ' Builds on the three-argument constructor and then adds both references, for example type
        ' -3 with the gift card's number in StringRef.
        Me.New(DepositPaymentType, Amount, Deposit)
        mIntRef = IntRef
        mStringRef = StringRef
    End Sub

#Region "Propertys"
    Public ReadOnly Property Deposit As Deposit
        Get
            ' The deposit is loaded lazily from mDepositID when no parent object is held, for
            ' example after FetchMe has dropped a parent whose ID did not match.
            If mDeposit Is Nothing Then mDeposit = New Deposit(mDepositID)
            Return mDeposit
        End Get
    End Property

    <PCKAttribute(PropertyType.Native, "", 60, "Type")>
    Public Property DepositPaymentType As Integer
        Get
            Return mDepositPaymentType
        End Get
        Set(value As Integer)
            If ChangeProperty(mDepositPaymentType, value) Then OnPropertyChange("DepositPaymentType")
        End Set
    End Property

    ''' <summary>
    ''' Betalingsmåten i klartekst.
    ''' </summary>
    <PCKAttribute(PropertyType.Text, "", 120, "Betaling", True)>
    Public ReadOnly Property Name As String
        Get
            ' Several codes share one name: -2 and -11 both show "Tilgodelapp". Any code not
            ' listed, which covers 0 and up but also an unlisted negative such as -5, shows
            ' "Bankkort".
            Select Case mDepositPaymentType
                Case -1 : Return "Kontant"
                Case -2, -11 : Return "Tilgodelapp"
                Case -3, -10 : Return "Gavekort"
                Case -4 : Return "Annet"
                Case -9 : Return "Avrunding"
                Case Else : Return "Bankkort"
            End Select
        End Get
    End Property

    <PCKAttribute(PropertyType.Native, "n2", 80, "Beløp")>
    Public Property Amount As Decimal
        Get
            Return mAmount
        End Get
        Set(value As Decimal)
            If ChangeProperty(mAmount, value) Then OnPropertyChange("Amount")
        End Set
    End Property

    Public Property IntRef As Integer
        Get
            Return mIntRef
        End Get
        Set(value As Integer)
            If ChangeProperty(mIntRef, value) Then OnPropertyChange("IntRef")
        End Set
    End Property

    Public Property StringRef As String
        Get
            Return mStringRef
        End Get
        Set(value As String)
            If ChangeProperty(mStringRef, value) Then OnPropertyChange("StringRef")
        End Set
    End Property
#End Region

#Region "Database"
    Friend Shared ReadOnly Property Columns As ColumnDef()
        Get
            ' DepositID names Deposits.DepositID, which is why Deposit.DeleteMe removes these rows
            ' first.
            Return New ColumnDef() {
                New ColumnDef("DepositPaymentID", "int", True, False, String.Empty),
                New ColumnDef("DepositID", "int", False, "Deposits", "DepositID"),
                New ColumnDef("DepositPaymentType", "int", False, False, "0"),
                New ColumnDef("Amount", "decimal(18,2)", False, False, "0"),
                New ColumnDef("IntRef", "int", False, False, "0"),
                New ColumnDef("StringRef", "nvarchar(100)", False)}
        End Get
    End Property

    Protected Overrides Sub InitMe()
        mSqlId = "DepositPaymentID"
    End Sub

    Protected Overrides Sub ClearMe()
        ' The parent's ID is taken only when a parent is already held; the type default of -1
        ' makes a fresh payment cash with amount 0.
        mDepositID = If(mDeposit Is Nothing, 0, mDeposit.ID)
        mDepositPaymentType = -1
        mAmount = 0
        mIntRef = 0
        mStringRef = String.Empty
    End Sub

    Protected Overrides Sub DeleteMe()
        ResetSqlConnection()
        ' Deletes this one payment only; Deposit.DeleteMe removes every payment of a deposit with
        ' a single statement.
        Using cmd As New SqlCommand("delete from DepositPayments where DepositPaymentID=@DepositPaymentID", SqlCon)
            cmd.Parameters.AddWithValue("DepositPaymentID", mID)
            SqlCon.Open()
            Try
                cmd.ExecuteNonQuery()
            Finally
                SqlCon.Close()
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' FillChild and FetchMe share this text, so both read the columns in the order FetchMe indexes
    ''' them, from 0 for DepositPaymentID to 5 for StringRef.
    ''' </summary>
    Private Const SelectColumns As String = "select DepositPaymentID, DepositID, DepositPaymentType, Amount, IntRef, StringRef from DepositPayments"

    ''' <summary>
    ''' Henter betalingene til en innbetaling.
    ''' </summary>
    Private Function FillChild(ByRef SqlReader As SqlDataReader, ByVal Parent As IObjectBase) As Boolean Implements IChild.fill
        ' The parent is set before reading, so FetchMe's match check keeps it when the row's
        ' DepositID equals the parent's ID.
        mDeposit = DirectCast(Parent, Deposit)
        If SqlReader Is Nothing Then
            ResetSqlConnection()
            SqlCon.Open()
            ' The rows come back in ascending DepositPaymentID order.
            Dim cmd As New SqlCommand(SelectColumns & " where DepositID=@DepositID order by DepositPaymentID", SqlCon)
            cmd.Parameters.AddWithValue("DepositID", Parent.ID)
            SqlReader = cmd.ExecuteReader(CommandBehavior.CloseConnection)
        End If
        ' closeReader is False, so the reader stays open between calls. With two payments, the
        ' first and second calls each return True with one row, and the third finds no row, closes
        ' the reader (and with it the connection) and returns False.
        Return FetchMe(SqlReader, String.Empty, False)
    End Function

    Protected Overrides Function FetchMe(ByRef SqlReader As SqlDataReader, ByVal filter As String, ByVal closeReader As Boolean) As Boolean
        If SqlReader Is Nothing Then
            ResetSqlConnection()
            SqlCon.Open()
            Dim cmd As New SqlCommand(Global.PCKBO.Order.SelectSql(SelectColumns, filter, "DepositPaymentID"), SqlCon)
            SqlReader = cmd.ExecuteReader(CommandBehavior.CloseConnection)
        End If
        Dim found = SqlReader.Read()
        If found Then
            Dim oldID = mID
            mID = SqlReader.GetInt32(0)
            mDepositID = IsNull(SqlReader(1), 0)
            ' A held parent with a different ID is dropped, so the Deposit property loads the
            ' matching one from mDepositID on its next access.
            If mDeposit IsNot Nothing AndAlso mDeposit.ID <> mDepositID Then mDeposit = Nothing
            ' A null type reads as 0, which Name shows as "Bankkort", not as the cash default of
            ' -1 that ClearMe uses.
            mDepositPaymentType = IsNull(SqlReader(2), 0)
            mAmount = IsNull(SqlReader(3), 0D)
            mIntRef = IsNull(SqlReader(4), 0)
            mStringRef = IsNull(SqlReader(5), String.Empty)
            SetObjectState(IObjectBase.ObjectStateEnum.Unchanged)
            SetIsChanged(False)
            If oldID <> mID Then OnIdChanged()
            OnPropertyChange(String.Empty)
        End If
        If closeReader OrElse Not found Then SqlReader.Close()
        Return found
    End Function

    Protected Overrides Sub SaveMe()
        ' The parent's ID is copied in at save time, so a payment created before its deposit was
        ' inserted is stored under that deposit's ID once the deposit has one.
        If mDeposit IsNot Nothing Then mDepositID = mDeposit.ID
        ResetSqlConnection()
        Using cmd As SqlCommand = SqlCon.CreateCommand
            If mID = 0 Then
                cmd.CommandText = "insert into DepositPayments (DepositID, DepositPaymentType, Amount, IntRef, StringRef) values (@DepositID, @DepositPaymentType, @Amount, @IntRef, @StringRef); select cast(scope_identity() as int)"
            Else
                cmd.CommandText = "update DepositPayments set DepositID=@DepositID, DepositPaymentType=@DepositPaymentType, Amount=@Amount, IntRef=@IntRef, StringRef=@StringRef where DepositPaymentID=@DepositPaymentID; select @DepositPaymentID"
            End If
            With cmd.Parameters
                .AddWithValue("DepositPaymentID", mID)
                ' Only DepositID goes through IdOrNull; the type, amount and IntRef are written as
                ' they are, and StringRef falls back to an empty string.
                .AddWithValue("DepositID", Global.PCKBO.Order.IdOrNull(mDepositID))
                .AddWithValue("DepositPaymentType", mDepositPaymentType)
                .AddWithValue("Amount", mAmount)
                .AddWithValue("IntRef", mIntRef)
                .AddWithValue("StringRef", If(mStringRef, String.Empty))
            End With
            SqlCon.Open()
            Try
                Dim oldID = mID
                ' An insert returns the new identity and an update returns the same ID, so
                ' OnIdChanged is raised only on the first save.
                mID = CInt(cmd.ExecuteScalar)
                If oldID <> mID Then OnIdChanged()
            Finally
                SqlCon.Close()
            End Try
        End Using
    End Sub
#End Region
End Class
