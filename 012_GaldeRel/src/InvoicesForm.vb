Imports PELLANOR
Imports PCKBO

''' <summary>
''' Fakturalisten (kredittordre med fakturanummer), for én kunde når Customer er satt:
''' forhåndsvisning, kopi og e-post av fakturaene.
''' </summary>
Public Class InvoicesForm
    ''' <summary>
    ''' Orders shown in the grid. Selected maps grid row indexes straight to positions in this list.
    ''' </summary>
    Private mOrders As New SmartList(Of Order)

    ''' <summary>
    ''' Set before showing to limit the list to one customer. Nothing, or an ID of 0, lists every
    ''' customer.
    ''' </summary>
    Public Property Customer As Customer

    Private Sub InvoicesForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If Customer IsNot Nothing AndAlso Customer.ID > 0 Then Text &= " - " & Customer.Name
        ' The list is filled before it is bound, so the columns are generated against loaded data.
        FillList()
        DataGridView1.AutoGenerateColumns = False
        DataGridView1.DataSource = mOrders
        GARSATOR.DataGridViewMaker.GenerateColumns("InvoiceNo,InvoiceDate,DueDate,ID,Customer.CustomerNo,Customer.Name,Amount", DataGridView1)
    End Sub

    Private Sub FillList()
        Dim filter = "OrderType=" & CInt(OrderType.OrderTemplate) & " and InvoiceNo>0"
        ' Matches invoices where the customer is either the order's customer or the invoiced
        ' customer.
        If Customer IsNot Nothing AndAlso Customer.ID > 0 Then filter &= " and (CustomerID=" & Customer.ID & " or InvoicedCustomerID=" & Customer.ID & ")"
        Dim no As Integer
        ' A whole number searches by invoice number; "1042" adds InvoiceNo=1042. Any other text
        ' matches customer names containing it, with each single quote doubled.
        If Integer.TryParse(TextBox1.Text.Trim, no) Then
            filter &= " and InvoiceNo=" & no
        ElseIf TextBox1.Text.Trim <> String.Empty Then
            filter &= " and CustomerID in (select CustomerID from Customers where Name like '%" & TextBox1.Text.Trim.Replace("'", "''") & "%')"
        End If
        ' Newest invoice first, and within one invoice number by order ID.
        mOrders.Fill(filter & " order by InvoiceNo desc, OrderID")
    End Sub

    Private Function Selected() As SmartList(Of Order)
        Dim l As New SmartList(Of Order)
        For Each r As DataGridViewRow In DataGridView1.SelectedRows
            ' Each selected row's index picks the order at the same position in mOrders.
            l.Add(mOrders(r.Index))
        Next
        Return l
    End Function

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' Selected builds a new list on every call.
        If Selected.Count = 0 Then MsgBox("Du må velge en faktura") : Return
        Dim p As New PrintInvoice
        p.PreviewInvoice(Selected, 0)
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        If Selected.Count = 0 Then MsgBox("Du må velge en faktura") : Return
        Dim p As New PrintInvoice
        p.PrintCopy(Selected)
        ' Problems reported in Errors are shown together after the whole run.
        If p.Errors <> String.Empty Then MessageBox.Show(p.Errors, "Feilmeldinger!", MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        If Selected.Count = 0 Then MsgBox("Du må velge en faktura") : Return
        Dim p As New PrintInvoice
        p.MailInvoice(Selected)
        If p.Errors <> String.Empty Then MessageBox.Show(p.Errors, "Feilmeldinger!", MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Sub

    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        FillList()
    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        Close()
    End Sub
End Class
