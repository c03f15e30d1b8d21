Imports System.Data.SqlClient
Imports PELLANOR

''' <summary>
''' Ekstrabeløpene (tips) som er betalt på kontantsalg i en periode (fakturadato på ordren), totalt
''' og fordelt på kasse (dagsoppgjørsgruppe) og på ansatt (ordrens selger). Hentes med
''' CashPayment.GetExtra.
''' </summary>
Public Class ExtraAmount

    ''' <summary>
    ''' En linje i fordelingen på kasse.
    ''' </summary>
    Public Class DaysTakingGroupAmount
        Public Property DaystakingGroup As String
        Public Property Amount As Decimal
    End Class

    ''' <summary>
    ''' En linje i fordelingen på ansatt.
    ''' </summary>
    Public Class EmployeeAmount
        Public Property Employee As String
        Public Property Amount As Decimal
    End Class

    ''' <summary>
    ''' The total is added up from the per-group rows only, so Amount always equals the sum of the
    ''' DaysTakingGroups amounts; the employee rows do not add to it.
    ''' </summary>
    Private mAmount As Decimal
    Private mDaysTakingGroups As New List(Of DaysTakingGroupAmount)
    Private mEmployees As New List(Of EmployeeAmount)

    ''' <summary>
    ''' Both queries keep only orders whose InvoiceDate lies from FromDate through ToDate, both ends
    ''' included, and skip payments whose tip is 0. The constructor runs the queries at once, so the
    ''' object is a snapshot taken when it is created.
    ''' </summary>
    Public Sub New(ByVal FromDate As Date, ByVal ToDate As Date)
        Using SqlCon As New SqlConnection(Database.CurrentDatabase)
            SqlCon.Open()
            ' The left join with isnull puts orders without a group under the name ''. Grouping is
            ' by name, so two groups with the same name are merged into one row. In SQL Server the
            ' empty-group row (NULL name) sorts first. For example, 20 with no group and 100 on
            ' "Kasse 1" give ("", 20) and then ("Kasse 1", 100), and a total of 120.
            Using cmd As New SqlCommand("select isnull(DaysTakingGroups.Name,''), sum(CashPayments.Tip) from CashPayments inner join Orders on Orders.OrderID=CashPayments.OrderID left join DaysTakingGroups on DaysTakingGroups.DaysTakingGroupID=Orders.DaysTakingGroupID " &
                                        "where Orders.InvoiceDate>=@FromDate and Orders.InvoiceDate<=@ToDate and CashPayments.Tip<>0 group by DaysTakingGroups.Name order by DaysTakingGroups.Name", SqlCon)
                cmd.Parameters.AddWithValue("FromDate", FromDate)
                cmd.Parameters.AddWithValue("ToDate", ToDate)
                Using r = cmd.ExecuteReader()
                    While r.Read()
                        mDaysTakingGroups.Add(New DaysTakingGroupAmount With {.DaystakingGroup = r.GetString(0), .Amount = r.GetDecimal(1)})
                        mAmount += r.GetDecimal(1)
                    End While
                End Using
                ' The same command and its two date parameters are reused with new text. This only
                ' works because the first reader's Using block has already closed it, since a
                ' connection cannot run a second reader while one is open.
                cmd.CommandText = "select isnull(Employees.Name,''), sum(CashPayments.Tip) from CashPayments inner join Orders on Orders.OrderID=CashPayments.OrderID left join Employees on Employees.EmployeeID=Orders.EmployeeID " &
                                  "where Orders.InvoiceDate>=@FromDate and Orders.InvoiceDate<=@ToDate and CashPayments.Tip<>0 group by Employees.Name order by Employees.Name"
                Using r = cmd.ExecuteReader()
                    While r.Read()
                        ' Orders with no seller are summed under the name ''. These rows split the
                        ' same tips a second time and do not change Amount.
                        mEmployees.Add(New EmployeeAmount With {.Employee = r.GetString(0), .Amount = r.GetDecimal(1)})
                    End While
                End Using
            End Using
        End Using
    End Sub

    Public ReadOnly Property Amount As Decimal
        Get
            Return mAmount
        End Get
    End Property

    Public ReadOnly Property DaysTakingGroups As List(Of DaysTakingGroupAmount)
        Get
            Return mDaysTakingGroups
        End Get
    End Property

    Public ReadOnly Property Employees As List(Of EmployeeAmount)
        Get
            Return mEmployees
        End Get
    End Property
End Class
