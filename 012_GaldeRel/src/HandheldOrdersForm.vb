' Shows handheld orders in two grids. One is bound to a list filtered on status 1 and the other to
' a list filtered on status 2. Each button calls SetStatus on the selected orders, then re-runs
' Fill with the same filter so the grids show the new split. The lists load when the form is
' created, and Load binds them.
Imports PELLANOR
Imports GARSATOR
Imports PCKBO

Public Class HandheldOrdersForm
    ''' <summary>
    ''' These filter strings must match the ones passed to Fill in the button handlers, or a refresh
    ''' would show a different set.
    ''' </summary>
    Private mReadyOrders As New SmartList(Of HandheldOrder)("status=1")
    Private mFinishedOrders As New SmartList(Of HandheldOrder)("status=2")

    Private Sub HandheldOrdersForm_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Automatic columns are turned off so only the columns built by DataGridViewMaker appear.
        DataGridViewRemap1.AutoGenerateColumns = False
        DataGridViewRemap1.DataSource = mReadyOrders
        DataGridViewMaker.GenerateColumns(Nothing, DataGridViewRemap1)
        DataGridViewRemap2.AutoGenerateColumns = False
        DataGridViewRemap2.DataSource = mFinishedOrders
        DataGridViewMaker.GenerateColumns(Nothing, DataGridViewRemap2)
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        If DataGridViewRemap2.SelectedRows Is Nothing Then Return
        For Each lRow As DataGridViewRow In DataGridViewRemap2.SelectedRows
            ' The row index picks the matching order, because the grid is bound directly to this
            ' list.
            mFinishedOrders(lRow.Index).SetStatus(HandHeldStockOrderStatusEnum.ACTIVE)
        Next
        mReadyOrders.Fill("status=1")
        mFinishedOrders.Fill("status=2")
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        If DataGridViewRemap1.SelectedRows Is Nothing Then Return
        For Each lRow As DataGridViewRow In DataGridViewRemap1.SelectedRows
            mReadyOrders(lRow.Index).SetStatus(HandHeldStockOrderStatusEnum.FINISHED)
        Next
        mReadyOrders.Fill("status=1")
        mFinishedOrders.Fill("status=2")
    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        If MessageBox.Show("Dette vil slette håndterminalordrene" & vbNewLine _
                           & "Du vil da ikke kunne hente de inn igjen" & vbNewLine _
                           & vbNewLine _
                           & "Er du sikker?",
                           "Bekreft",
                           MessageBoxButtons.YesNo,
                           MessageBoxIcon.Exclamation) <> DialogResult.Yes Then Return
        If DataGridViewRemap2.SelectedRows Is Nothing Then Return
        For Each lRow As DataGridViewRow In DataGridViewRemap2.SelectedRows
            mFinishedOrders(lRow.Index).SetStatus(HandHeldStockOrderStatusEnum.DELETED)
        Next
        ' Only the finished list is refilled, since a deleted order leaves status 2 and the ready
        ' list is unchanged.
        mFinishedOrders.Fill("status=2")
    End Sub
End Class
