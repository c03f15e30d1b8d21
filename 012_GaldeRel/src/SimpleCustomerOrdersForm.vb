' Shows the orders of one customer, newest first, and lets the user page through them, print one
' or open it in an edit dialog. Load fills the single shared list mOrders and binds it to the
' order grid, the order-lines grid and the info text box. Each handler then finds the selected
' order by using the order grid's current row index as an index into mOrders.
Imports PCKBO
Imports GARSATOR

Public Class SimpleCustomerOrdersForm
    Private mOrders As PELLANOR.SmartList(Of PCKBO.Order)
    Private mCustomerID As Integer
    Private mSetup As Setup
    ''' <summary>
    ''' Only the customer ID is stored here; the orders are loaded later, in the Load handler.
    ''' </summary>
    Public Sub New(ByVal CustomerID As Integer)

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()
        mCustomerID = CustomerID
        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.

    End Sub

    Public ReadOnly Property CurrentOrder As PCKBO.Order
        Get
            If DataGridView1.CurrentRow IsNot Nothing Then
                ' The row index maps straight onto mOrders because the grid is bound to that list,
                ' so the grid shows it in the list's own sorted order.
                Return mOrders(DataGridView1.CurrentRow.Index)
            Else
                Return Nothing
            End If
        End Get
    End Property

    Private Sub CustomerStatistics_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If mSetup Is Nothing Then
            mSetup = New Setup
        End If

        ' Button4 is only made visible when the setup allows editing order info.
        If mSetup.CanEditOrderInfo Then
            Button4.Visible = True
        End If
        ' The filter text is built from the customer ID, so for ID 42 it reads "CustomerID=42".
        mOrders = New PELLANOR.SmartList(Of PCKBO.Order)("CustomerID=" & mCustomerID)
        ' The OrderDate property is sorted descending, so the newest order comes first in the list
        ' and in the grid.
        mOrders.ApplySort(System.ComponentModel.TypeDescriptor.GetProperties(GetType(PCKBO.Order)).Find("OrderDate", True), System.ComponentModel.ListSortDirection.Descending)
        DataGridView1.AutoGenerateColumns = False
        DataGridView1.DataSource = mOrders
        GARSATOR.DataGridViewMaker.GenerateColumns("OrderDate,Employee.Name", DataGridView1)

        DataGridViewRemap1.AutoGenerateColumns = False
        ' The same list is bound with DataMember OrderLines, so this grid shows the lines of the
        ' order selected in DataGridView1.
        DataGridViewRemap1.DataSource = mOrders
        DataGridViewRemap1.DataMember = "OrderLines"
        GARSATOR.DataGridViewMaker.GenerateColumns("ArticleNo,Description,Count,Price,Discount,Amount", DataGridViewRemap1)
        TextBox1.DataBindings.Add("Text", mOrders, "Info")

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        If DataGridView1.CurrentRow IsNot Nothing Then
            If mSetup Is Nothing Then
                mSetup = New Setup
            End If
            PrintOrderInfo.Print(mOrders(DataGridView1.CurrentRow.Index), mSetup.CashPrinter)
        End If
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        If DataGridView1.CurrentRow IsNot Nothing Then
            Using dlg As New SimpleOrderInfoForm(mOrders(DataGridView1.CurrentRow.Index), True)
                dlg.ShowDialog()
            End Using
        End If


    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Me.Close()
    End Sub

    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        If DataGridView1.RowCount > 0 Then
            ' Pages down by one screen. With 25 rows and 10 visible, 0 goes to 10, then to 20. At
            ' 20, 20+10 is not below 25, so it goes to row 24.
            If DataGridView1.FirstDisplayedScrollingRowIndex + DataGridView1.DisplayedRowCount(False) < DataGridView1.RowCount Then
                DataGridView1.FirstDisplayedScrollingRowIndex += DataGridView1.DisplayedRowCount(False)
            Else
                DataGridView1.FirstDisplayedScrollingRowIndex = DataGridView1.RowCount - 1
            End If
        End If
    End Sub

    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        If DataGridView1.RowCount > 0 Then
            ' Pages up. From 15 with 10 visible it goes to 5. From 8, 8-10 is not above 0, so it
            ' goes to 0.
            If DataGridView1.FirstDisplayedScrollingRowIndex - DataGridView1.DisplayedRowCount(False) > 0 Then
                DataGridView1.FirstDisplayedScrollingRowIndex -= DataGridView1.DisplayedRowCount(False)
            Else
                DataGridView1.FirstDisplayedScrollingRowIndex = 0
            End If
        End If
    End Sub
End Class
