Public Class ManufacturersForm
    Private mManufacturers As PELLANOR.SmartList(Of PCKBO.Manufacturer)

    Private Sub DepartmentForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        mManufacturers = New PELLANOR.SmartList(Of PCKBO.Manufacturer)(True)
        ' Turned off before binding so the grid shows only the four columns named below, not one
        ' per public property.
        DataGridView1.AutoGenerateColumns = False
        DataGridView1.DataSource = mManufacturers
        GARSATOR.DataGridViewMaker.GenerateColumns("ManufacturerNo,Name,Commission,Country", DataGridView1)
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        If mManufacturers.IsValid Then
            mManufacturers.AcceptChanges()
            Me.Close()
        Else
            MsgBox("En av produsentene har en feil")
        End If

    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        ' Unlike Button1, a valid save keeps the dialog open for further edits.
        If mManufacturers.IsValid Then
            mManufacturers.AcceptChanges()
        Else
            MsgBox("En av produsentene har en feil")
        End If
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Me.Close()
    End Sub
End Class
