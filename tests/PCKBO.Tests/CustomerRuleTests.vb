Imports System.Data.SqlClient
Imports PELLANOR
Imports PCKBO

''' <summary>
''' Reglene for å slå sammen kunder (JoinCustomers) og for sletting/anonymisering (en kunde med
''' ordrer kan ikke slettes).
''' </summary>
Public Class CustomerRuleTests

    ''' <summary>
    ''' AcceptChanges stores the customer, so its ID is set for the SQL checks below.
    ''' </summary>
    Private Shared Function NewCustomer(no As Integer, name As String) As Customer
        Dim c As New Customer
        c.CustomerNo = no
        c.Name = name
        c.AcceptChanges()
        Return c
    End Function

    Private Shared Function Scalar(sql As String, id As Integer) As Integer
        Using dbc As New SqlConnection(Database.CurrentDatabase)
            Using cmd As New SqlCommand(sql, dbc)
                cmd.Parameters.AddWithValue("ID", id)
                dbc.Open()
                Return CInt(cmd.ExecuteScalar)
            End Using
        End Using
    End Function

    <Fact>
    Public Sub Joining_moves_the_orders_to_the_kept_customer_and_deletes_the_other()
        TestDatabase.CreateCurrentDatabase()
        PCKBO.Convert.CheckDatabase()
        Dim keep = NewCustomer(101, "Kari Nordmann")
        Dim dup = NewCustomer(102, "Kari Nordman")
        ' The order points at the duplicate both as customer and as invoiced customer, so the join
        ' must move both columns.
        Scalar("insert into Orders (CustomerID, InvoicedCustomerID, OrderType) values (@ID, @ID, 1); select 1", dup.ID)

        Dim j As New JoinCustomers
        j.CustomersToJoin.AddNew().Customer.CustomerNo = 101
        ' One customer cannot be joined, and with two, no index to keep still blocks the join.
        Assert.False(j.CanJoin)
        j.CustomersToJoin.AddNew().Customer.CustomerNo = 102
        Assert.False(j.CanJoin)
        ' Index 0 keeps the first row added, customer 101; 102 is the one removed.
        j.IndexToKeep = 0
        Assert.True(j.CanJoin)
        Assert.True(j.DoJoin)

        Assert.Equal(1, Scalar("select count(*) from Orders where CustomerID=@ID and InvoicedCustomerID=@ID", keep.ID))
        Assert.Equal(0, Scalar("select count(*) from Customers where CustomerID=@ID", dup.ID))
    End Sub

    <Fact>
    Public Sub A_customer_with_orders_cannot_be_deleted_only_anonymised()
        TestDatabase.CreateCurrentDatabase()
        PCKBO.Convert.CheckDatabase()
        Dim old = NewCustomer(201, "Ola Hansen")
        Dim none = NewCustomer(202, "Uten ordre")
        Scalar("insert into Orders (CustomerID, OrderType) values (@ID, 1); select 1", old.ID)

        ' Delete throws for a customer with an order and the row remains; for a customer without
        ' orders the row is removed.
        Assert.ThrowsAny(Of Exception)(Sub() old.Delete())
        Assert.Equal(1, Scalar("select count(*) from Customers where CustomerID=@ID", old.ID))
        none.Delete()
        Assert.Equal(0, Scalar("select count(*) from Customers where CustomerID=@ID", none.ID))
    End Sub
End Class
