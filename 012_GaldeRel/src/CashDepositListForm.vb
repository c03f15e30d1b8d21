' Shows cash deposits newest first in a grid and prints slips for the selected rows. Load sorts
' and binds the list before columns are generated, and printing maps each selected grid row back
' into that same list.
Option Explicit On
Option Strict On

Public Class CashDepositListForm
    Private mCashDeposits As PELLANOR.SmartList(Of PCKBO.CashDeposit)

    Private Sub CashDepositListForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        'Viser alle innskudd

        mCashDeposits = New PELLANOR.SmartList(Of PCKBO.CashDeposit)(True)
        mCashDeposits.ApplySort(System.ComponentModel.TypeDescriptor.GetProperties(GetType(PCKBO.CashDeposit)).Find("CashDepositDate", True), System.ComponentModel.ListSortDirection.Descending)
        ' Turned off so the grid shows only the columns generated below, not one per property.
        DataGridView1.AutoGenerateColumns = False
        DataGridView1.DataSource = mCashDeposits
        GARSATOR.DataGridViewMaker.GenerateColumns("", DataGridView1)
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        'Lukker

        Me.Close()
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        'Skriver ut valgte innskuddbonger

        If DataGridView1.SelectedRows.Count > 0 Then
            ' One print object is reused, with its deposit swapped before each print.
            Dim PCB As New PCKBO.PrintCashDeposit
            For I As Integer = 0 To DataGridView1.SelectedRows.Count - 1
                ' The row's Index is used directly as the list position, so the grid must stay
                ' bound to the same list.
                PCB.CashDeposit = mCashDeposits(DataGridView1.SelectedRows(I).Index)
                PCB.PrintBong()
            Next
        Else
            MsgBox("Du har ikke valgt noen innskudd")
            Exit Sub
        End If
    End Sub



End Class
