' Shows delivered orders of type 3 dated on or after the chosen date in one grid, and the current
' order's lines in a second grid bound to the same list. Load sets the default date, builds and
' sorts the list, and creates columns for both grids. The first button reloads the list, and it is
' also reloaded after the return dialog closes. Other buttons open the webshop order page, list
' shipments for pro forma printing, or close the form, and double-clicking a line opens its
' article.
Imports PELLANOR
Imports GARSATOR
Imports PCKBO

Public Class WebshopDeliveredOrdersForm
    ''' <summary>
    ''' Created in Load. Handlers treat the grid's row index as the index into this list, so grid
    ''' rows must follow the list's own order.
    ''' </summary>
    Private mOrders As SmartList(Of Order)

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        RefreshOrders()
    End Sub

    Private Sub RefreshOrders()
        ' This filter repeats the one in Load, so change both together. The "s" format gives a
        ' sortable yyyy-MM-ddTHH:mm:ss value that does not depend on the local culture.
        mOrders.Fill(String.Format("Ordertype=3 and AllDelivered=1 and orderdate>='{0}'", DateTimePicker1.Value.ToString("s")))
    End Sub

    Private Sub WebshopOrdersForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Now.Date drops the time of day, so the default start is midnight one month back.
        DateTimePicker1.Value = Now.Date.AddMonths(-1)
        mOrders = New SmartList(Of Order)(String.Format("Ordertype=3 and AllDelivered=1 and orderdate>='{0}'", DateTimePicker1.Value.ToString("s")))
        ' Find with True matches the OrderDate property name without regard to case. The list is
        ' sorted newest first.
        mOrders.ApplySort(mOrders.GetItemProperties(Nothing).Find("OrderDate", True), ComponentModel.ListSortDirection.Descending)
        DataGridViewRemap1.AutoGenerateColumns = False
        DataGridViewRemap1.DataSource = mOrders
        DataGridViewMaker.GenerateColumns("ExternalRef,ID,Orderdate,DeliveryName,DeliveryCity,NetAmount,Amount,PLInfo,ShippingMethod.Name", DataGridViewRemap1)

        DataGridViewRemap2.AutoGenerateColumns = False
        ' Sharing the data source and naming the OrderLines member makes this grid follow the
        ' first grid's current order.
        DataGridViewRemap2.DataSource = DataGridViewRemap1.DataSource
        DataGridViewRemap2.DataMember = "OrderLines"
        DataGridViewMaker.GenerateColumns("ArticleNo,Description,Count,NetPrice,Discount,NetAmount,Amount,Delivered", DataGridViewRemap2)
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Close()
    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        ' Vis skjema for returnering av webshop ordre
        Using frm As New WebshopReturnOrdersForm
            If DataGridViewRemap1.CurrentRow IsNot Nothing Then
                ' With no row selected, InitialOrderId is left unset and the dialog opens anyway.
                frm.InitialOrderId = mOrders(DataGridViewRemap1.CurrentRow.Index).ID
            End If
            frm.ShowDialog()
        End Using
        RefreshOrders()
    End Sub

    Private Sub Button8_Click(sender As Object, e As EventArgs) Handles Button8.Click
        If DataGridViewRemap1.CurrentRow IsNot Nothing Then
            If WebShop.IsActivated Then
                Dim webshopOrderNo As Integer
                ' ExternalRef must parse as a whole number, so a value such as "1234" works, while
                ' an empty or non-numeric value shows the message below.
                If Integer.TryParse(mOrders(DataGridViewRemap1.CurrentRow.Index).ExternalRef, webshopOrderNo) Then
                    Dim url As String = WebShop.GetOrderInfoUrl(webshopOrderNo)
                    If String.IsNullOrWhiteSpace(url) Then
                        MessageBox.Show("Webshop returnerte ingen URL for visning av ordreinfo.", "Kunne ikke vise", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Else
                        Process.Start(url)
                    End If
                Else
                    MessageBox.Show("Ordren hadde ikke noe webshop ordrenummer lagret (ExternalRef).", "Kunne ikke vise", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If
            Else
                MessageBox.Show("Webshop integrasjon er ikke aktivert", "Kunne ikke vise", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        Else
            MessageBox.Show("Du må velge en ordre du ønsker å vise på nettet", "Ingen rad valgt", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Dim OrderId As Integer
        If DataGridViewRemap1.CurrentRow IsNot Nothing Then
            OrderId = mOrders(DataGridViewRemap1.CurrentRow.Index).ID
            Dim shipments As New SmartList(Of OrderShipment)("OrderId=" & OrderId)
            Using s As New GenericDataGridForm
                s.Items = shipments
                s.CommandButtonText = "Skriv proforma"
                ' The handler is attached to the dialog and receives the item whose command button
                ' was pressed.
                AddHandler s.CommandButtonPressed, AddressOf ProFormaPrint
                s.ShowDialog()
            End Using
        Else
            MessageBox.Show("Du må velge en ordre du ønsker å vise leveringer for", "Ingen rad valgt", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If
    End Sub

    Private Sub ProFormaPrint(Item As Object)
        Dim osh = TryCast(Item, OrderShipment)
        ' Items that are not OrderShipment objects are ignored without any message.
        If osh IsNot Nothing Then WebProforma.Print(osh, Setup.SharedPrinter)
    End Sub

    Private Sub DataGridViewRemap2_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridViewRemap2.CellDoubleClick
        ' Header cells report negative indexes, so this check skips them.
        If e.ColumnIndex >= 0 AndAlso e.RowIndex >= 0 And e.RowIndex < DataGridViewRemap2.RowCount Then
            Dim o As OrderLine = TryCast(DataGridViewRemap2.Rows(e.RowIndex).DataBoundItem, OrderLine)
            If o IsNot Nothing Then
                Using frm As New ArticleForm2
                    frm.EditArticle.ID = o.Article.ID
                    frm.ShowDialog()
                End Using
            End If
        End If
    End Sub
End Class
