Imports PELLANOR
Imports GARSATOR
Imports PCKBO

''' <summary>
''' Ansattregisteret: navn, kortkode, passord, aktiv og rettigheter. Lenken i Admin spør etter
''' administratorpassordet før vinduet åpnes.
''' </summary>
Public Class EmployeeForm

    ''' <summary>
    ''' The grid edits this list directly. Nothing is written until AcceptChanges is called by
    ''' Button2 or Button3.
    ''' </summary>
    Private WithEvents Employees As New SmartList(Of Employee)(True)

    Private Sub EmployeeForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        DataGridView1.AutoGenerateColumns = False
        DataGridView1.DataSource = Employees
        ' Only the listed properties get columns, in the order given.
        DataGridViewMaker.GenerateColumns("Name,ID,LoginCode,Password,Active,EmploymentStatus,DenyDelete,DenyOpen", DataGridView1)
        ' Ansattnummeret vises, men settes av databasen.
        If DataGridView1.Columns.Contains("ID") Then DataGridView1.Columns("ID").ReadOnly = True
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        ' Saves and closes only when every employee passes IsValid. Otherwise the form stays open
        ' with the edits kept.
        If Employees.IsValid Then
            Employees.AcceptChanges()
            Me.Close()
        Else
            MessageBox.Show("En av de ansatte mangler navn", "Kan ikke lagre", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        ' Makes the same check and save as Button2, but leaves the form open.
        If Employees.IsValid Then
            Employees.AcceptChanges()
        Else
            MessageBox.Show("En av de ansatte mangler navn", "Kan ikke lagre", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub

    ''' <summary>
    ''' Closes without calling AcceptChanges.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Me.Close()
    End Sub
End Class
