Imports System.Data.SqlClient

''' <summary>
''' Viser loggen (tabellen Logs), nyeste først.
''' </summary>
Public Class LogViewForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' A read-only grid that fills the form; rows can be neither added nor deleted.
    ''' </summary>
    Friend ReadOnly DataGridView1 As New DataGridView With {.Name = "DataGridView1", .Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False, .AllowUserToDeleteRows = False}

    Public Sub New()
        Me.Text = "Logg"
        Me.ClientSize = New Drawing.Size(900, 500)
        Me.StartPosition = FormStartPosition.CenterParent
        Me.Controls.Add(DataGridView1)
    End Sub

    Private Sub LogViewForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim Table As New DataTable
        Using dbc As New SqlConnection(PELLANOR.Database.CurrentDatabase)
            ' Reads only the 1000 highest LogIDs, with all columns of Logs as they come.
            Using da As New SqlDataAdapter("select top 1000 * from Logs order by LogID desc", dbc)
                da.Fill(Table)
            End Using
        End Using
        ' Bound after the connection is closed; the DataTable already holds the rows in memory.
        DataGridView1.DataSource = Table
    End Sub
End Class
