' Shows ITUCard records in a grid whose columns are defined by hand at load time and then bound to
' a SmartList of ITUCard created in the same handler. All the buttons act on that one list.
' Button2 calls AcceptChanges and keeps the form open, Button1 calls AcceptChanges and then
' closes, and Button3 closes without calling it. Button4 calls ITU.MakeBBSCards and then Fill on
' the list. The list is only assigned in Load, so the button handlers depend on Load having run
' first.
Option Strict On
Option Explicit On
Imports System.Windows.Forms
Imports PCKBO
Imports PELLANOR
Imports GARSATOR

Public Class ITUCardsForm
    Dim mITUCards As SmartList(Of ITUCard)


    Private Sub ITUCardsForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Every column is defined by hand below, so auto-generation is switched off before the
        ' data source is assigned.
        DataGridView1.AutoGenerateColumns = False
        With DataGridView1.Columns
            ' Add returns the new column's index, and Item uses it to set the bound property.
            ' Later lines find the same column by the name that was passed to Add.
            .Item(.Add("BBSID", "BBSID")).DataPropertyName = "BBSID"
            .Item("BBSID").Width = 50
            .Item("BBSID").DefaultCellStyle.DataSourceNullValue = Nothing

            .Item(.Add("Name", "Navn")).DataPropertyName = "Name"
            .Item("Name").Width = 100
            .Item("Name").DefaultCellStyle.DataSourceNullValue = String.Empty

            .Item(.Add("Description", "Beskrivelse")).DataPropertyName = "Description"
            .Item("Description").Width = 100
            .Item("Description").DefaultCellStyle.DataSourceNullValue = String.Empty

            .Item(.Add("Account", "Konto")).DataPropertyName = "Account"
            .Item("Account").Width = 60
            .Item("Account").DefaultCellStyle.DataSourceNullValue = Nothing

            Dim chkColumn As New DataGridViewCheckBoxColumn
            chkColumn.Name = "ShowOnCashSpesification"
            chkColumn.HeaderText = "Vis på dagsoppgjør"
            chkColumn.DataPropertyName = "ShowOnCashSpesification"
            chkColumn.Width = 120
            .Add(chkColumn)

            chkColumn = New DataGridViewCheckBoxColumn
            chkColumn.Name = "SpecifyNameOnCashJournal"
            chkColumn.HeaderText = "Spesifiser på journal"
            chkColumn.DataPropertyName = "SpecifyNameOnCashJournal"
            chkColumn.Width = 120
            .Add(chkColumn)
        End With
        ' The list is bound only after every column exists, so each column maps to its
        ' DataPropertyName.
        mITUCards = New SmartList(Of ITUCard)(True)
        DataGridView1.DataSource = mITUCards
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Me.Close()
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        mITUCards.AcceptChanges()
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        mITUCards.AcceptChanges()
        Me.Close()
    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        ITU.MakeBBSCards()
        mITUCards.Fill()
    End Sub
End Class
