' Lets the user edit locations in a grid bound to a list of Location created on load. Both saving
' buttons call AcceptChanges only when the list reports IsValid, otherwise showing a message.
' Button1 then closes the form, Button2 keeps it open, and Button3 closes without saving.
Imports PELLANOR
Imports GARSATOR
Imports PCKBO
Public Class LocationForm
    Private mLocations As SmartList(Of Location)

    Private Sub DepartmentForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        mLocations = New SmartList(Of Location)(True)
        ' Columns come only from GenerateColumns below, not from the bound type's properties.
        DataGridView1.AutoGenerateColumns = False
        DataGridView1.DataSource = mLocations
        DataGridViewMaker.GenerateColumns("", DataGridView1)
    End Sub
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        If mLocations.IsValid = True Then
            mLocations.AcceptChanges()
            Me.Close()
        Else
            MsgBox("En av lagerene har en feil")
        End If
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        If mLocations.IsValid = True Then
            mLocations.AcceptChanges()
        Else
            MsgBox("En av lagerene har en feil")
        End If
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Me.Close()
    End Sub
End Class
