' Shows the days-taking groups in a grid bound to a SmartList made on load, and saves them with
' AcceptChanges only when the list reports itself valid. Button1 saves and closes, Button2 saves
' and stays open, and Button3 closes without accepting changes. Rows whose MachineId matches
' DaysTakingGroup.MachineDtg are painted red.
Imports PELLANOR
Imports PCKBO
Imports GARSATOR

Public Class DaysTakingGroupsForm

    Private mDaysTakingGroups As SmartList(Of DaysTakingGroup)

    Private Sub DaysTakingGroupsForm_Load(sender As Object, e As EventArgs) Handles Me.Load

        mDaysTakingGroups = New SmartList(Of DaysTakingGroup)(True)
        DataGridView1.AutoGenerateColumns = False
        DataGridView1.DataSource = mDaysTakingGroups
        ' Automatic column generation is off, so the columns come from this call instead.
        DataGridViewMaker.GenerateColumns("", DataGridView1)
        ' Label1's designer text is a format string whose placeholder receives the current
        ' machine's id.
        Label1.Text = String.Format(Label1.Text, DaysTakingGroup.MachineDtg.MachineId)


    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        If (mDaysTakingGroups.IsValid) Then
            mDaysTakingGroups.AcceptChanges()
            Me.Close()
        Else
            MsgBox("En av dagsoppgjørsgruppene har en feil")
        End If

    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        If (mDaysTakingGroups.IsValid) Then
            mDaysTakingGroups.AcceptChanges()
        Else
            MsgBox("En av dagsoppgjørsgruppene har en feil")
        End If
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Me.Close()
    End Sub

    Private Sub DataGridView1_RowPostPaint(sender As Object, e As DataGridViewRowPostPaintEventArgs) Handles DataGridView1.RowPostPaint
        ' Indexes the list by grid row index, so grid rows must stay in list order.
        If mDaysTakingGroups(e.RowIndex).MachineId = DaysTakingGroup.MachineDtg.MachineId Then
            DataGridView1.Rows(e.RowIndex).DefaultCellStyle.ForeColor = Color.Red
        End If
    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        Using frm As New MachineGroupsForm
            frm.ShowDialog()
            ' Runs after the dialog closes, so the combobox columns are refreshed once machine
            ' groups may have changed.
            DataGridViewMaker.RefreshComboboxColumns(DataGridView1)
        End Using
    End Sub
End Class
