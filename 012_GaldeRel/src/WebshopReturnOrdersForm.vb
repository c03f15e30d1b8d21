Imports PELLANOR
Imports PCKBO

''' <summary>
''' Tar en retur av en levert nettbutikkordre: antallene som kommer tilbake føres på en returordre
''' (negative antall, samme nettbutikkordrenummer) og meldes til nettbutikken.
''' </summary>
Public Class WebshopReturnOrdersForm
    Inherits Form

    Public Property InitialOrderId As Integer

    Friend WithEvents Label1 As New Label With {.Name = "Label1", .Left = 12, .Top = 12, .Width = 460}
    Friend WithEvents DataGridView1 As New DataGridView With {.Name = "DataGridView1", .Left = 12, .Top = 40, .Width = 460, .Height = 200, .AllowUserToAddRows = False, .AllowUserToDeleteRows = False}
    Friend WithEvents Button1 As New Button With {.Name = "Button1", .Text = "Returner", .Left = 316, .Top = 250}
    Friend WithEvents Button2 As New Button With {.Name = "Button2", .Text = "Avbryt", .Left = 397, .Top = 250, .DialogResult = DialogResult.Cancel}

    Private mOrder As New Order
    ''' <summary>
    ''' Has one row per delivered order line. Only the Retur column is editable, and it starts at 0.
    ''' </summary>
    Private ReadOnly mLines As New DataTable

    Public Sub New()
        Text = "Retur av nettbutikkordre"
        ClientSize = New Drawing.Size(485, 285)
        Controls.AddRange({Label1, DataGridView1, Button1, Button2})
        CancelButton = Button2
        mLines.Columns.Add("Varenr.", GetType(String)).ReadOnly = True
        mLines.Columns.Add("Beskrivelse", GetType(String)).ReadOnly = True
        mLines.Columns.Add("Levert", GetType(Decimal)).ReadOnly = True
        mLines.Columns.Add("Retur", GetType(Decimal))
        mLines.Columns.Add("Pris", GetType(Decimal)).ReadOnly = True
    End Sub

    Private Sub WebshopReturnOrdersForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If InitialOrderId > 0 Then mOrder.ID = InitialOrderId
        Label1.Text = If(mOrder.ID = 0, "Ingen ordre valgt", "Ordre " & mOrder.ExternalRef & " (" & mOrder.ID & "): " & mOrder.DeliveryName)
        For Each l As OrderLine In mOrder.OrderLines
            ' Lines with nothing delivered are left out, because there is nothing to return on
            ' them.
            If l.Delivered > 0 Then mLines.Rows.Add(l.ArticleNo, l.Description, l.Delivered, 0D, l.NetPrice)
        Next
        DataGridView1.DataSource = mLines
        ' Returner stays disabled when the order has no delivered lines.
        Button1.Enabled = mLines.Rows.Count > 0
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' EndEdit commits a quantity still being typed in a Retur cell before the rows are read.
        DataGridView1.EndEdit()
        Dim returned As New Dictionary(Of String, Decimal)
        For Each r As DataRow In mLines.Rows
            ' The return quantity is capped at what was delivered. For example, Retur 5 with
            ' Levert 3 gives 3, and zero or negative values are ignored below.
            Dim count = Math.Min(CDec(r("Retur")), CDec(r("Levert")))
            ' Quantities are summed per article number. Two lines for the same article with
            ' returns of 2 and 1 give one entry of 3 for the webshop.
            If count > 0 Then returned(CStr(r("Varenr."))) = If(returned.ContainsKey(CStr(r("Varenr."))), returned(CStr(r("Varenr."))), 0D) + count
        Next
        If returned.Count = 0 Then
            MessageBox.Show("Angi antall som returneres.", "Ingen retur", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return
        End If
        Dim w As New WebShop
        Dim ret As New Order
        ' The return order takes over the customer, external reference and delivery name from the
        ' original. Using the same ExternalRef links it to the same webshop order.
        ret.SetOrderType(OrderType.Webshop)
        ret.Customer.ID = mOrder.Customer.ID
        ret.Employee.ID = w.Employee.ID
        ret.ExternalRef = mOrder.ExternalRef
        ret.DeliveryName = mOrder.DeliveryName
        For Each r As DataRow In mLines.Rows
            Dim count = Math.Min(CDec(r("Retur")), CDec(r("Levert")))
            ' Each line is added as a negative quantity at the original net price. Unlike the
            ' dictionary, lines are kept separate here.
            If count > 0 Then ret.AddOrderLine(CStr(r("Varenr.")), -count, w.Employee.ID, CDec(r("Pris")))
        Next
        ' The return order is saved before the webshop is told. If the webshop call fails, the
        ' return is still recorded and the message shows its order number.
        ret.Save()
        ' The webshop gets the original order and the per-article totals, not the new return
        ' order.
        Dim result = WebShop.ReturnOrder(mOrder, returned)
        If result <> String.Empty Then MessageBox.Show("Returen er ført (ordre " & ret.ID & "), men nettbutikken ble ikke oppdatert:" & vbCrLf & result, "Melding fra webshop", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        DialogResult = DialogResult.OK
    End Sub
End Class
