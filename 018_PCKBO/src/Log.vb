Imports System.Data.SqlClient
Imports PELLANOR

''' <summary>
''' En linje i hendelsesloggen (tabellen Logs): slettede ordre og linjer, kasseuttak,
''' fakturautsendelser, endret beholdning og lignende.
''' </summary>
Public Class Log

    ''' <summary>
    ''' Holds one read-only entry for the Logs table. The constructor fills every field and stamps
    ''' DateTime from the local clock. The WriteLog overloads build an entry and, when Save is set,
    ''' pass it to SaveMe. SaveMe inserts the row and keeps the generated key in ID. It runs either
    ''' on its own connection or inside a caller's SqlTransaction. The shorter overload always uses
    ''' group 0 and no transaction.
    ''' </summary>
    Public Sub New(ByVal LogType As LogTypeEnum, ByVal MachineName As String, ByVal UserName As String, ByVal ObjectID As Integer, ByVal EmployeeID As Integer, ByVal EmployeeName As String, ByVal CustomerID As Integer, ByVal CustomerNo As Integer, ByVal Text As String, ByVal Amount As Decimal, ByVal DaysTakingGroupID As Integer)
        Me.LogType = LogType
        Me.MachineName = MachineName
        Me.UserName = UserName
        Me.ObjectID = ObjectID
        Me.EmployeeID = EmployeeID
        Me.EmployeeName = EmployeeName
        Me.CustomerID = CustomerID
        Me.CustomerNo = CustomerNo
        Me.Text = Text
        Me.Amount = Amount
        Me.DaysTakingGroupID = DaysTakingGroupID
        ' The time is taken when the object is built, not when it is saved, so a later save stores
        ' the creation time.
        DateTime = Now
    End Sub

    ''' <summary>
    ''' ID stays 0 until SaveMe stores the identity, so an entry created with Save False keeps 0.
    ''' </summary>
    Public ReadOnly Property ID As Integer
    Public ReadOnly Property LogType As LogTypeEnum
    Public ReadOnly Property DateTime As Date
    Public ReadOnly Property MachineName As String
    Public ReadOnly Property UserName As String
    ''' <summary>
    ''' Ordren, linjen, uttaket e.l. linjen gjelder (0 for ingen).
    ''' </summary>
    Public ReadOnly Property ObjectID As Integer
    Public ReadOnly Property EmployeeID As Integer
    Public ReadOnly Property EmployeeName As String
    Public ReadOnly Property CustomerID As Integer
    Public ReadOnly Property CustomerNo As Integer
    Public ReadOnly Property Text As String
    Public ReadOnly Property Amount As Decimal
    Public ReadOnly Property DaysTakingGroupID As Integer

    ''' <summary>
    ''' Lager en logglinje uten dagsoppgjørsgruppe.
    ''' </summary>
    Public Shared Function WriteLog(ByVal LogType As LogTypeEnum, ByVal MachineName As String, ByVal UserName As String, ByVal ObjectID As Integer, ByVal EmployeeID As Integer, ByVal EmployeeName As String, ByVal CustomerID As Integer, ByVal CustomerNo As Integer, ByVal Text As String, ByVal Amount As Decimal, ByVal Save As Boolean) As Log
        ' Passing 0 and Nothing saves on a separate connection outside any transaction.
        Return WriteLog(LogType, MachineName, UserName, ObjectID, EmployeeID, EmployeeName, CustomerID, CustomerNo, Text, Amount, 0, Save, Nothing)
    End Function

    ''' <summary>
    ''' Lager en logglinje. Med Save lagres den i Logs, i Transaction når den er gitt.
    ''' </summary>
    Public Shared Function WriteLog(ByVal LogType As LogTypeEnum, ByVal MachineName As String, ByVal UserName As String, ByVal ObjectID As Integer, ByVal EmployeeID As Integer, ByVal EmployeeName As String, ByVal CustomerID As Integer, ByVal CustomerNo As Integer, ByVal Text As String, ByVal Amount As Decimal, ByVal DaysTakingGroupID As Integer, ByVal Save As Boolean, ByVal Transaction As SqlTransaction) As Log
        Dim l As New Log(LogType, MachineName, UserName, ObjectID, EmployeeID, EmployeeName, CustomerID, CustomerNo, Text, Amount, DaysTakingGroupID)
        ' With Save False the entry is returned without touching the database.
        If Save Then l.SaveMe(Transaction)
        Return l
    End Function

    Private Sub SaveMe(ByVal Transaction As SqlTransaction)
        ' With a transaction, its connection is used and must already be open. Without one, a new
        ' connection is made here and disposed in the Finally below.
        Dim dbc As SqlConnection = If(Transaction Is Nothing, New SqlConnection(Database.CurrentDatabase), Transaction.Connection)
        Try
            ' Passing Transaction, even when it is Nothing, enlists the insert in the caller's
            ' transaction. A rollback there also removes this log row.
            Using cmd As New SqlCommand("insert into Logs (LogType, DateTime, MachineName, UserName, ObjectID, EmployeeID, EmployeeName, CustomerID, CustomerNo, Text, Amount, DaysTakingGroupID) values (@LogType, @DateTime, @MachineName, @UserName, @ObjectID, @EmployeeID, @EmployeeName, @CustomerID, @CustomerNo, @Text, @Amount, @DaysTakingGroupID); select cast(scope_identity() as int)", dbc, Transaction)
                ' The enum is stored as its number. Aliases with the same value, such as
                ' CashOrderChanged and LogTypeCash (both 2), cannot be told apart when read back.
                cmd.Parameters.AddWithValue("LogType", CInt(LogType))
                cmd.Parameters.AddWithValue("DateTime", DateTime)
                ' Null strings are written as empty strings, here and for the other text fields.
                cmd.Parameters.AddWithValue("MachineName", If(MachineName, String.Empty))
                cmd.Parameters.AddWithValue("UserName", If(UserName, String.Empty))
                cmd.Parameters.AddWithValue("ObjectID", ObjectID)
                cmd.Parameters.AddWithValue("EmployeeID", EmployeeID)
                cmd.Parameters.AddWithValue("EmployeeName", If(EmployeeName, String.Empty))
                cmd.Parameters.AddWithValue("CustomerID", CustomerID)
                cmd.Parameters.AddWithValue("CustomerNo", CustomerNo)
                cmd.Parameters.AddWithValue("Text", If(Text, String.Empty))
                cmd.Parameters.AddWithValue("Amount", Amount)
                cmd.Parameters.AddWithValue("DaysTakingGroupID", DaysTakingGroupID)
                ' Only a connection created here is opened; the caller's connection is left as it
                ' is.
                If Transaction Is Nothing Then dbc.Open()
                ' This writes the backing field of the read-only ID property. The value is the
                ' identity returned by scope_identity in the same batch.
                _ID = CInt(cmd.ExecuteScalar)
            End Using
        Finally
            ' Only the connection created here is disposed, so a caller's transaction can go on
            ' using its connection.
            If Transaction Is Nothing Then dbc.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Lists LogID plus the twelve columns written by the insert in SaveMe.
    ''' </summary>
    Friend Shared ReadOnly Property Columns As ColumnDef()
        Get
            Return New ColumnDef() {
                New ColumnDef("LogID", "int", True, False, String.Empty),
                New ColumnDef("LogType", "int", False, False, "0"),
                New ColumnDef("DateTime", "datetime", False),
                New ColumnDef("MachineName", "nvarchar(100)", False),
                New ColumnDef("UserName", "nvarchar(100)", False),
                New ColumnDef("ObjectID", "int", False, False, "0"),
                New ColumnDef("EmployeeID", "int", False, False, "0"),
                New ColumnDef("EmployeeName", "nvarchar(100)", False),
                New ColumnDef("CustomerID", "int", False, False, "0"),
                New ColumnDef("CustomerNo", "int", False, False, "0"),
                New ColumnDef("Text", "nvarchar(max)", False),
                New ColumnDef("Amount", "decimal(18,2)", False, False, "0"),
                New ColumnDef("DaysTakingGroupID", "int", False, False, "0")}
        End Get
    End Property
End Class
