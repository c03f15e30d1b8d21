''' <summary>
''' Lists the orders with OrderType 0 in a grid, lets the user remove selected rows and commits
''' those removals. Both save buttons check that the list is valid, call Log and then AcceptChanges,
''' in that order, so removed orders are logged before the changes are committed. Button2 closes the
''' form after saving and Button3 keeps it open. Button1 closes without saving.
''' </summary>
Public Class StoredCashOrders

    Dim orders As PELLANOR.SmartList(Of PCKBO.Order)

    Private Sub StoredCashOrders_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        orders = New PELLANOR.SmartList(Of PCKBO.Order)("OrderType=0")
        DataGridView1.AutoGenerateColumns = False
        DataGridView1.DataSource = orders
        GARSATOR.DataGridViewMaker.GenerateColumns("ID,OrderDate,Customer.Name,Employee.Name,Amount,Reference", DataGridView1)
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        If orders.IsValid Then
            Log()
            orders.AcceptChanges()
            Me.Close()
        Else
            MsgBox("Noe er galt med listen")
        End If

    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        If orders.IsValid Then
            Log()
            orders.AcceptChanges()
        Else
            MsgBox("Noe er galt med listen")
        End If
    End Sub

    Private Sub Log()
        For Each ord As PCKBO.Order In orders.DeletedItems
            ' Each removed order becomes one text block: a header with the order and customer, the
            ' employee, the optional references and info, then a tab-separated table with one row
            ' per order line.
            Dim logtext As String = "Parkert ordre " & ord.ID & " (" & ord.Customer.CustomerNo & " - " & ord.Customer.Name & ")"
            logtext = logtext & vbCrLf & "Medarbeider: " & ord.Employee.Name
            If Not String.IsNullOrEmpty(ord.YourRef) Then logtext = logtext & vbTab & "Deres ref: " & ord.YourRef
            If Not String.IsNullOrEmpty(ord.Reference) Then logtext = logtext & vbTab & "Merket: " & ord.Reference
            If Not String.IsNullOrEmpty(ord.Info) Then logtext = logtext & vbCrLf & "Ordreinfo: " & ord.Info
            logtext = logtext & vbCrLf & "Ant" & vbTab & "Varenr" & vbTab & "Beskrivelse" & vbTab & "pris eks" & vbTab & "Rabatt" & vbTab & "Beløp eks"
            For Each ordl As PCKBO.OrderLine In ord.OrderLines
                ' The discount is negated before formatting, so a discount of 10 prints "-10%", -5
                ' prints "+5%", and 0 falls into the third format section and prints nothing.
                logtext = logtext & vbCrLf & ordl.Count & vbTab & ordl.ArticleNo & vbTab & ordl.Description & vbTab & ordl.NetPrice.ToString("n") & vbTab & Decimal.Negate(ordl.Discount).ToString("+0.##'%';-0.##'%';''") & vbTab & ordl.NetAmount.ToString("n")
                If Not String.IsNullOrEmpty(ordl.Info) Then logtext = logtext & vbCrLf + "Linjeinfo: " & ordl.Info
                If Not String.IsNullOrEmpty(ordl.PLInfo) Then logtext = logtext & vbCrLf + vbTab & "Plukklisteinfo: " & ordl.PLInfo
            Next
            ' Each removed order gets its own log entry, which carries the order amount and the
            ' customer ID and number.
            Dim lg As PCKBO.Log = PCKBO.Log.WriteLog(PCKBO.LogTypeEnum.DeleteOrder, My.Computer.Name, My.User.Name, ord.ID, 0, "Admin", ord.Customer.ID, ord.Customer.CustomerNo, logtext, ord.Amount, PCKBO.DaysTakingGroup.MachineDtg.ID, True, Nothing)
        Next

    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        ' Rows count as selected only when the user clicks the row header, which is what the
        ' message tells them to do.
        If DataGridView1.SelectedRows Is Nothing OrElse DataGridView1.SelectedRows.Count = 0 Then
            MessageBox.Show("Du må markere raden eller radene du ønsker å slette." & vbCrLf & "Du gjør det ved å klikke på radnummeret.", "Ingenting å slette", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        For Each dc As DataGridViewRow In DataGridView1.SelectedRows
            ' This only removes rows from the grid; nothing is logged or committed until a save
            ' button runs.
            DataGridView1.Rows.Remove(dc)
        Next

    End Sub

End Class
