Imports System.Data.SqlClient

''' <summary>
''' Tavlen som står i kassen i stedet for logoen når oppsettet har en tavlekode (DashboardCode).
''' En kode som begynner med "local" viser dagens salg fra denne databasen, for avdelingen når
''' DepartmentId er satt; tallene oppdateres hvert minutt.
''' </summary>
Public Class Dashboard
    Inherits UserControl

    Private WithEvents mTimer As New Timer With {.Interval = 60000}
    Private mLabel As New Label With {.Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleCenter}

    Public Property Code As String
    Public Property DepartmentId As Integer
    Public Property LicenceNo As Integer

    Public Sub New()
        mLabel.Font = New Font(Font.FontFamily, 14, FontStyle.Bold)
        Controls.Add(mLabel)
    End Sub

    Protected Overrides Sub OnHandleCreated(e As EventArgs)
        MyBase.OnHandleCreated(e)
        RefreshFigures()
        mTimer.Enabled = True
    End Sub

    Private Sub mTimer_Tick(sender As Object, e As EventArgs) Handles mTimer.Tick
        RefreshFigures()
    End Sub

    ''' <summary>
    ''' Dagens kontantsalg (OrderType 1): antall ordre og beløp.
    ''' </summary>
    Public Sub RefreshFigures()
        If String.IsNullOrEmpty(Code) OrElse Not Code.ToLower.StartsWith("local") Then
            mLabel.Text = Code
            Return
        End If
        Try
            Using con As New SqlConnection(PELLANOR.Database.CurrentDatabase)
                con.Open()
                Dim cmd = con.CreateCommand
                cmd.CommandText = "select count(distinct o.OrderID), isnull(sum(l.GrossAmount),0) from Orders o join OrderLines l on l.OrderID=o.OrderID where o.OrderType=1 and o.OrderDate>=@Today" &
                    If(DepartmentId > 0, " and l.DepartmentID=@DepartmentID", String.Empty)
                cmd.Parameters.AddWithValue("@Today", Date.Today)
                cmd.Parameters.AddWithValue("@DepartmentID", DepartmentId)
                Using r = cmd.ExecuteReader
                    r.Read()
                    mLabel.Text = String.Format("Salg i dag: {0} ordre" & vbCrLf & "{1:n}", r.GetInt32(0), r.GetDecimal(1))
                End Using
            End Using
        Catch ex As Exception
            mLabel.Text = ex.Message
        End Try
    End Sub

    Protected Overrides Sub Dispose(disposing As Boolean)
        If disposing Then mTimer.Dispose()
        MyBase.Dispose(disposing)
    End Sub
End Class
