Imports System.Data.SqlClient

Public Class QueryForm
    ''' <summary>
    ''' Runs the text box contents as SQL and shows the result in the grid; the transaction is never
    ''' committed.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' The text is lowercased and searched for substrings, so any text containing one of the
        ' four words is refused, even a column named updated.
        If TextBox1.Text.ToLower.Contains("delete") OrElse TextBox1.Text.ToLower.Contains("update") OrElse TextBox1.Text.ToLower.Contains("insert") OrElse TextBox1.Text.ToLower.Contains("commit") Then
            MessageBox.Show("Nye skatteloven tillater ikke at det endres i basen", "kan ikke kjøre update, delete eller insert",
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        Using conn As New SqlConnection(PELLANOR.Database.CurrentDatabase)
            conn.Open()
            Dim myDataTable As New DataTable
            Using tran As SqlTransaction = conn.BeginTransaction()
                Dim myCommand As New SqlCommand(TextBox1.Text, conn, tran)
                Dim oReader As SqlDataReader
                Try
                    ' On a SQL error, Exit Sub leaves both Using blocks, which disposes the
                    ' transaction and the connection, and the grid keeps its earlier data.
                    oReader = myCommand.ExecuteReader()
                Catch ex As Exception
                    MessageBox.Show(ex.Message, "Feilmelding fra SQL", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End Try

                ' RecordsAffected stays -1 for a plain SELECT, so only statements that change rows
                ' get the count prefix.
                If oReader.RecordsAffected > -1 Then
                    Label1.Text = oReader.RecordsAffected & " rader berørt, "
                Else
                    Label1.Text = String.Empty
                End If
                If oReader.HasRows Then
                    myDataTable.Load(oReader)
                    Label1.Text &= myDataTable.Rows.Count & " rader hentet"
                Else
                    Label1.Text &= " ingen rader hentet"
                End If
                oReader.Close()
                ' The reader is closed first because the connection is still busy with it while it
                ' is open.
                tran.Rollback()
            End Using
            conn.Close()
            ' The loaded table is disconnected, so binding it after Close works; with no rows the
            ' grid shows an empty table.
            DataGridView1.DataSource = myDataTable
        End Using

    End Sub

    Private Sub DataGridView1_DataError(sender As Object, e As DataGridViewDataErrorEventArgs) Handles DataGridView1.DataError
        e.ThrowException = False
        e.Cancel = True
    End Sub

    Private Sub TextBox1_KeyDown(sender As Object, e As KeyEventArgs) Handles TextBox1.KeyDown
        ' Ctrl+A selects all the text; SuppressKeyPress keeps the keystroke from reaching the text
        ' box.
        If e.KeyData = (Keys.A Or Keys.Control) Then
            CType(sender, TextBox).SelectAll()
            e.Handled = True
            e.SuppressKeyPress = True
        End If
    End Sub
End Class
