''' <summary>
''' Binds a grid to the join object's customer list, treats the current row as the customer to keep,
''' and runs the merge from a button that is enabled only while CanJoin is true.
''' </summary>
Public Class JoinCustomersForm
    Dim Join As New PCKBO.JoinCustomers

    Private Sub JoinCustomersForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        DataGridViewRemap1.AutoGenerateColumns = False
        DataGridViewRemap1.DataSource = Join.CustomersToJoin
        ' Auto-generation is off, so the grid gets only the columns named by these property paths.
        GARSATOR.DataGridViewMaker.GenerateColumns(DataGridViewRemap1, "Customer.CustomerNo,Customer.Name,Info,CannotRemove")
        ' Shares the grid's data source, so it shows the current row's Description.
        TextBox1.DataBindings.Add("Text", Join.CustomersToJoin, "Description")
        Button1.DataBindings.Add("Enabled", Join, "CanJoin")
        Label1.DataBindings.Add("Text", Join, "Status")
    End Sub

    Private Sub DataGridViewRemap1_CurrentCellChanged(sender As Object, e As EventArgs) Handles DataGridViewRemap1.CurrentCellChanged
        ' -1 stands for no selected row.
        Join.IndexToKeep = If(DataGridViewRemap1.CurrentRow Is Nothing, -1, DataGridViewRemap1.CurrentRow.Index)
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        If Join.DoJoin Then
            MessageBox.Show("Kunder er slått sammen")
            ' Only after a successful join is the list emptied; after a failure it is left as it
            ' was.
            Join.CustomersToJoin.Clear()
        Else
            MessageBox.Show("Noe gikk galt")
        End If

    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Me.Close()
    End Sub
End Class
