Imports System.Data.SqlClient

''' <summary>
''' Omsetningen (kontantsalg, ink. mva) per dag denne perioden sammenlignet med samme dager året
''' før. Perioden velges med datoene øverst.
''' </summary>
Public Class StatisticsCompareForm
    Inherits System.Windows.Forms.Form

    Friend WithEvents DateTimePicker1 As New DateTimePicker With {.Location = New Point(12, 12), .Format = DateTimePickerFormat.Short, .Width = 110}
    Friend WithEvents DateTimePicker2 As New DateTimePicker With {.Location = New Point(130, 12), .Format = DateTimePickerFormat.Short, .Width = 110}
    Friend WithEvents DataGridView1 As New DataGridView With {.Location = New Point(12, 44), .Size = New System.Drawing.Size(560, 360), .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right, .ReadOnly = True, .AllowUserToAddRows = False, .RowHeadersVisible = False, .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill}
    Friend WithEvents Button1 As New Button With {.Text = "Lukk", .Location = New Point(492, 412), .Size = New System.Drawing.Size(80, 30), .Anchor = AnchorStyles.Bottom Or AnchorStyles.Right, .DialogResult = DialogResult.Cancel}

    Public Sub New()
        Text = "Omsetningsgraf"
        StartPosition = FormStartPosition.CenterScreen
        ClientSize = New System.Drawing.Size(584, 454)
        Controls.AddRange(New Control() {DateTimePicker1, DateTimePicker2, DataGridView1, Button1})
        CancelButton = Button1
        DateTimePicker2.Value = Date.Today
        ' The default range is the last seven days, counting today.
        DateTimePicker1.Value = Date.Today.AddDays(-6)
        DataGridView1.Columns.Add("Date", "Dato")
        DataGridView1.Columns.Add("Amount", "Omsetning")
        DataGridView1.Columns.Add("Compare", "Året før")
        DataGridView1.Columns.Add("Change", "Endring %")
        ' Columns 1 to 3 hold numbers, so they are right-aligned. Column 0 is the date.
        For i = 1 To 3
            DataGridView1.Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        Next
    End Sub

    Private Sub StatisticsCompareForm_Load(sender As Object, e As EventArgs) Handles Me.Load
        Calculate()
    End Sub

    Private Sub DateTimePicker_ValueChanged(sender As Object, e As EventArgs) Handles DateTimePicker1.ValueChanged, DateTimePicker2.ValueChanged
        ' The constructor sets both dates before the handle exists, which fires this handler
        ' early. The guard stops any query until Load has run Calculate.
        If IsHandleCreated Then Calculate()
    End Sub

    ''' <summary>
    ''' Salget per dag fra og med From til og med Till.
    ''' </summary>
    Public Shared Function TurnoverPerDay(ByVal From As Date, ByVal Till As Date) As Dictionary(Of Date, Decimal)
        ' Days with no sales get no key at all, and callers treat a missing day as 0.
        Dim result As New Dictionary(Of Date, Decimal)
        Using con As New SqlConnection(PELLANOR.Database.CurrentDatabase)
            con.Open()
            Dim cmd = con.CreateCommand
            ' Only OrderType 1 is counted. The upper bound is exclusive and set to midnight after
            ' Till, so all of Till's day is included: Till 10.03 becomes < 11.03 00:00.
            cmd.CommandText = "select o.OrderDate, l.GrossAmount from Orders o join OrderLines l on l.OrderID=o.OrderID where o.OrderType=1 and o.OrderDate>=@From and o.OrderDate<@Till"
            cmd.Parameters.AddWithValue("@From", From.Date)
            cmd.Parameters.AddWithValue("@Till", Till.Date.AddDays(1))
            Using r = cmd.ExecuteReader
                While r.Read
                    Dim d = r.GetDateTime(0).Date
                    ' Line amounts are summed per calendar day, ignoring the time of day, and a
                    ' NULL amount counts as 0.
                    result(d) = If(result.ContainsKey(d), result(d), 0D) + If(r.IsDBNull(1), 0D, r.GetDecimal(1))
                End While
            End Using
        End Using
        Return result
    End Function

    Private Sub Calculate()
        DataGridView1.Rows.Clear()
        Dim now = TurnoverPerDay(DateTimePicker1.Value, DateTimePicker2.Value)
        ' The earlier period is the same range shifted back one year. AddYears maps 29 February to
        ' 28 February.
        Dim before = TurnoverPerDay(DateTimePicker1.Value.AddYears(-1), DateTimePicker2.Value.AddYears(-1))
        Dim d = DateTimePicker1.Value.Date
        ' If the start date is after the end date, the loop runs zero times and the grid stays
        ' empty.
        While d <= DateTimePicker2.Value.Date
            Dim a = If(now.ContainsKey(d), now(d), 0D)
            Dim b = If(before.ContainsKey(d.AddYears(-1)), before(d.AddYears(-1)), 0D)
            ' The change is the difference from last year in percent: a = 150 and b = 100 give
            ' "50.0". The cell is left empty when last year's amount is 0, which avoids dividing
            ' by zero.
            DataGridView1.Rows.Add(d.ToString("ddd dd.MM.yyyy"), a.ToString("n"), b.ToString("n"), If(b <> 0, ((a - b) / b * 100).ToString("0.0"), String.Empty))
            d = d.AddDays(1)
        End While
    End Sub
End Class
