' Shows one customer's order lines, newest order first, in a grid, with the customer's number and
' name bound to two text boxes. Load copies the CustomerID property into a Customer object, and
' the search dialog can later replace that ID. When the Customer raises IdChanged, the handler
' refills the list with the lines of that customer's orders. The grid can be printed through a
' print dialog.
Imports PELLANOR
Imports GARSATOR
Imports PCKBO
Public Class CustomerStatisticsForm

    Private WithEvents mCustomer As Customer
    Private mOrderLines As SmartList(Of OrderLine)
    Private mCustomerID As Integer

    Private Sub CustomerStatistics_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        mOrderLines = New SmartList(Of OrderLine)
        ' The descending sort on the nested Order.OrderDate property is set on the empty list
        ' before the list is bound and filled.
        mOrderLines.ApplySort(mOrderLines.GetItemProperties(Nothing).Find("Order.OrderDate", True), ComponentModel.ListSortDirection.Descending)


        mCustomer = New Customer
        mCustomer.SetDenyCreate(True)
        ' Reads the value given through CustomerID, so that property must be set before Load; its
        ' setter only stores the field.
        mCustomer.ID = mCustomerID

        TextBox1.DataBindings.Add("Text", mCustomer, "CustomerNo")
        TextBox2.DataBindings.Add("Text", mCustomer, "Name")

        ' Columns come only from the field list passed to GenerateColumns.
        DataGridView1.AutoGenerateColumns = False
        DataGridView1.DataSource = mOrderLines

        Call DataGridViewMaker.GenerateColumns("Order.OrderDate,Order.ID,ArticleNo,Description,Count,Price,Discount,Amount", DataGridView1)

        TextBox1.Select()

    End Sub

    Private Sub mCustomer_IdChanged(sender As Object, e As IdChangedEventArgs) Handles mCustomer.IdChanged
        ' Selects lines whose OrderID belongs to one of the current customer's orders; for ID 42
        ' the condition ends "where CustomerID=42)".
        mOrderLines.Fill("OrderID in (Select OrderID from orders where CustomerID=" & mCustomer.ID & ")")
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub TextBox1_KeyDown(sender As Object, e As KeyEventArgs) Handles TextBox1.KeyDown
        If e.KeyCode = Keys.F12 Then
            SearchCustomer()
        ElseIf e.KeyCode = Keys.Enter Then
            ' Pushes the typed customer number into the bound Customer at once instead of waiting
            ' for focus to leave.
            TextBox1.DataBindings("Text").WriteValue()
        End If
    End Sub

    Private Sub SearchCustomer()
        Using search As SmartSearch(Of Customer) = New SmartSearch(Of Customer)
            search.Controls("DataGridView1").Tag = Me.Name
            search.ShowDialog()
            ' Cancelling leaves the current customer and its lines unchanged.
            If search.DialogResult = DialogResult.OK Then
                mCustomer.ID = search.SelectedItem.ID
            End If
        End Using
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        SearchCustomer()
    End Sub

    Public Property CustomerID() As Integer
        Get
            Return mCustomerID
        End Get
        Set(value As Integer)
            mCustomerID = value
        End Set
    End Property

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Dim print As PrintDataGridView = New PrintDataGridView
        Using printdialog As PrintDialog = New PrintDialog
            printdialog.UseEXDialog = True
            printdialog.Document = print.PrintDocument

            If printdialog.ShowDialog() = DialogResult.OK Then
                ' The document name is set only after the dialog is confirmed and uses the name of
                ' the loaded customer.
                print.PrintDocument.DocumentName = "Kundestatistikk - " & mCustomer.Name
                print.DataGridView = Me.DataGridView1
                Try
                    print.Print()
                Catch ex As Exception
                    MessageBox.Show(ex.Message, "Kunne ikke skrive ut", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try
            End If
        End Using

    End Sub

End Class
