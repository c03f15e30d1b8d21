' Deletes rows from database tables picked through checkboxes on the form, after a yes/no
' confirmation. The Tag of each checked checkbox lists its tables. One connection and one command
' are reused for every delete, and a status display is updated for each table. A SQL error is
' reported for that table and the loop continues. When the form is shown, it displays a message
' and closes itself.
Imports PELLANOR
Imports System.Data.SqlClient

Public Class ResetDataForm
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim sqlConnection As SqlConnection
        Dim sqlCmd As SqlCommand
        Dim lblStatus As GARSATOR.Status
        Dim tables As String()
        ' Any answer other than Yes returns before a connection is opened.
        If MsgBox("Er du sikkert på du vil slette valgte registre?", MsgBoxStyle.YesNo) <> MsgBoxResult.Yes Then Return
        sqlConnection = New SqlConnection(Database.CurrentDatabase)
        sqlConnection.Open()
        sqlCmd = sqlConnection.CreateCommand()
        ' A 600-second timeout gives large deletes time to finish.
        sqlCmd.CommandTimeout = 600
        ' Midnight at the start of the day after the picked date; any time on 10 March gives 11
        ' March 00:00. Every statement this command runs can use it.
        sqlCmd.Parameters.AddWithValue("@date", DateTimePicker1.Value.Date.AddDays(1))

        lblStatus = New GARSATOR.Status("Starter sletting...")

        For Each ctrl As Control In Me.Controls
            ' Each Tag is comma-separated, and each entry is either a table name or
            ' "table;condition".
            If TypeOf ctrl Is CheckBox AndAlso CType(ctrl, CheckBox).Checked AndAlso ctrl.Tag <> String.Empty Then
                tables = Split(ctrl.Tag, ",")
                For Each table In tables
                    If InStr(table, ";") Then
                        Dim ta As String()
                        ta = Split(table, ";")
                        lblStatus.DisplayText("Sletter " & ctrl.Text & " - " & ta(0))
                        ' The condition is used only when the picked value is before now;
                        ' otherwise every row of the table is deleted.
                        If DateTimePicker1.Value < Now Then
                            sqlCmd.CommandText = "Delete from " & ta(0) & " where " & ta(1)
                        Else
                            sqlCmd.CommandText = "Delete from " & ta(0)
                        End If
                    Else
                        lblStatus.DisplayText("Sletter " & ctrl.Text & " - " & table)
                        sqlCmd.CommandText = "Delete from " & table
                    End If
                    Try

                        sqlCmd.ExecuteNonQuery()
                    Catch ex As SqlException
                        ' Error 547 is a SQL Server constraint conflict. The sixth quote-delimited
                        ' piece of the message is shown as the table that blocks the delete.
                        If ex.Number = 547 Then
                            Dim tbl As String()
                            Dim msg As String
                            msg = Replace(ex.Message, """", "'")
                            tbl = Split(msg, "'")
                            MsgBox("Kunne ikke slette noen eller alle " & ctrl.Text & vbNewLine & vbNewLine &
                               "Det er føringer koblet til dem i tabellen " & tbl(5), MsgBoxStyle.Exclamation)
                        Else
                            MsgBox("Kunne ikke slette noen ellar alle " & ctrl.Text & vbNewLine & vbNewLine &
                                   "Det var en feilmelding fra sql" & vbNewLine &
                                   "(" & ex.Message & ")", MsgBoxStyle.Exclamation)
                        End If
                    End Try
                Next
            End If
        Next
        ' This is reached only if no non-SQL exception escapes the loop.
        sqlConnection.Close()
        lblStatus.Unload()
    End Sub

    ''' <summary>
    ''' The message appears once the form is visible, and then the form closes.
    ''' </summary>
    Private Sub ResetDataForm_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        MessageBox.Show("Denne funksjonen er ikke lenger mulig å benytte")
        Me.Close()
    End Sub
End Class
