''' <summary>
''' Edits the server address and port of a settings object bound to two text boxes; the object is
''' fetched on load. The first button saves, after each binding in GroupBox1 writes its value back,
''' and the second closes without saving.
''' </summary>
Public Class IntegratedUnitsForm
    Private mVensafe As New PCKBO.Vensafe

    Private Sub IntegratedUnitsForm_Load(sender As Object, e As EventArgs) Handles Me.Load
        mVensafe.Fetch()
        TextBox1.DataBindings.Add("Text", mVensafe, "ServerAddress")
        TextBox2.DataBindings.Add("Text", mVensafe, "Port")
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Me.Validate()
        For Each c As Control In GroupBox1.Controls
            For Each b As Binding In c.DataBindings
                b.WriteValue()
            Next
        Next
        mVensafe.Save()
        Me.Close()
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Me.Close()
    End Sub
End Class
