' Sets up an integration from the form's inputs in three places. After checking that four text
' fields are filled, it base64-encodes the client id, password and department into one header
' string. It then saves a notification program record with a fixed URL, filter and email. Next it
' adds a favourites page with a title row and three buttons whose commands embed that string.
' Finally it puts a matching entry first in the bonus-program special button.
Imports System.Data.SqlClient
Imports System.Text
Public Class SetupDillerForm
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' Checks run in order; the first blank field shows its message and returns before anything
        ' is written.
        If String.IsNullOrWhiteSpace(ClientId.Text) Then
            MessageBox.Show("Du må fylle ut Klient id")
            Return
        End If
        If String.IsNullOrWhiteSpace(ClientSecret.Text) Then
            MessageBox.Show("Du må fylle ut Passord")
            Return
        End If
        If String.IsNullOrWhiteSpace(DepartmentID.Text) Then
            MessageBox.Show("Du må fylle ut Avdeling")
            Return
        End If
        If String.IsNullOrWhiteSpace(WarningEmail.Text) Then
            MessageBox.Show("Du må fylle ut Varsel e-post")
            Return
        End If
        ' Built once and reused by the program record, all three favourites and the special
        ' button, so they all carry the same encoded values.
        Dim headers = Convert.ToBase64String(System.Text.Encoding.UTF8.GetBytes($"ClientId: {ClientId.Text}{vbNewLine}ClientSecret: {ClientSecret.Text}{vbNewLine}DepartmentID: {DepartmentID.Text}"))
        Dim program As New PCKBO.OrderNotificationProgram
        program.Fetch("Name='Diller'")
        ' Assigned after Fetch, so these values overwrite whatever Fetch loaded.
        program.Name = "Diller"
        program.Url = "https://pckv2.diller.app/api/pck/addtransaction"
        program.Headers = headers
        program.Email = WarningEmail.Text
        program.Filter = "Order.OrderType=1 AndAlso Not String.IsNullOrWhiteSpace(Order.ExternalLoyalty)"
        program.LogRetentionDays = 3
        program.Save()
        ' Despite its name, this is an integer flag sum: both boxes checked gives 24, and the
        ' buttons below add 4 or 32 to it.
        Dim commandText = 0
        If CreateCustomers.Checked Then commandText += 8
        If UpdateCustomers.Checked Then commandText += 16
        Using c As New SqlConnection(PELLANOR.Database.CurrentDatabase)
            c.Open()
            Using cmd = c.CreateCommand
                ' The new page is one above the highest group-0 page under 100, so pages 2, 5 and
                ' 120 give 6; with no matching rows, isnull gives 1.
                cmd.CommandText = "Insert into Favourites (GroupID, Page, Line, Position, Text) output inserted.page select 0, isnull(max(Page),0)+1, 0, 0, 'Diller' from Favourites where (GroupID=0 or GroupId is null) and page<100"
                Dim page As Integer = cmd.ExecuteScalar
                cmd.CommandText = "Insert into Favourites (GroupID, Page, Line, Position, Text, Command, Color) values (0, @Page , 1, 1, 'Kundeklubb', @Command , 0)"
                ' Parameters stay on the command, so the later inserts only change the value of
                ' @Command.
                cmd.Parameters.AddWithValue("@Page", page)
                cmd.Parameters.AddWithValue("@Command", $"%%%§§https://pckv2.diller.app/api/pck/|{headers}|{commandText}")
                cmd.ExecuteNonQuery()
                cmd.CommandText = "Insert into Favourites (GroupID, Page, Line, Position, Text, Command, Color) values (0, @Page , 1, 2, 'Angi kunde på nytt', @Command , 0)"
                cmd.Parameters("@Command").Value = $"%%%§§https://pckv2.diller.app/api/pck/|{headers}|{commandText + 4}"
                cmd.ExecuteNonQuery()
                cmd.CommandText = "Insert into Favourites (GroupID, Page, Line, Position, Text, Command, Color) values (0, @Page , 1, 3, 'Vis kundedetaljer', @Command , 0)"
                cmd.Parameters("@Command").Value = $"%%%§§https://pckv2.diller.app/api/pck/|{headers}|{commandText + 32}"
                cmd.ExecuteNonQuery()
            End Using
        End Using
        Dim s As List(Of String) = New List(Of String) From {$"%%%§https://pckv2.diller.app/api/pck/|{headers}|{commandText}"}
        Dim t = Touch.ShortCuts.GetSpecialButton(Touch.ShortCuts.ButtonType.BonusProgram)
        If Not String.IsNullOrWhiteSpace(t) Then
            ' Existing entries that start with this prefix are dropped, so running setup again
            ' replaces the old entry instead of adding another.
            For Each v In Split(t, ";;")
                If Not v.StartsWith("%%%§") Then s.Add(v)
            Next
        End If
        Touch.ShortCuts.SetSpecialButton(Touch.ShortCuts.ButtonType.BonusProgram, String.Join(";;", s))

        MessageBox.Show("Diller er satt opp!")

    End Sub

End Class
