Imports PELLANOR
Imports PCKBO

''' <summary>
''' Registrering av serienumrene på en linje: de skannes eller skrives inn ett om gangen (Enter
''' fyller neste tomme plass, ellers legges det til), skrives i listen, eller lages som en serie
''' med SnSeriesForm (Generer). Label2 viser varen.
''' </summary>
Public Class RegisterSerialNumbers

    Private mSerialNumbers As SmartList(Of SerialNumber)

    ''' <summary>
    ''' Listen serienumrene står i (tomme plasser fylles først).
    ''' </summary>
    Public Property SerialNumbers As SmartList(Of SerialNumber)
        Get
            Return mSerialNumbers
        End Get
        Set(value As SmartList(Of SerialNumber))
            mSerialNumbers = value
            DataGridView1.AutoGenerateColumns = False
            DataGridView1.DataSource = value
            DataGridView1.Columns.Clear()
            DataGridView1.Columns.Add(New DataGridViewTextBoxColumn With {.Name = "SerialNumber", .DataPropertyName = "SerialNumber", .HeaderText = "Serienummer", .AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill})
        End Set
    End Property

    Private Sub TextBox1_KeyDown(sender As Object, e As KeyEventArgs) Handles TextBox1.KeyDown
        If e.KeyCode <> Keys.Enter Then Exit Sub
        e.Handled = True
        e.SuppressKeyPress = True
        Dim sn = TextBox1.Text.Trim
        If sn = String.Empty OrElse mSerialNumbers Is Nothing Then Exit Sub
        If mSerialNumbers.Any(Function(s) String.Equals(s.SerialNumber, sn, StringComparison.OrdinalIgnoreCase)) Then
            MessageBox.Show("Serienummeret " & sn & " er allerede registrert", "Serienummer", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Else
            AddSerialNumbers({sn})
        End If
        TextBox1.Clear()
    End Sub

    ''' <summary>
    ''' Fyller de tomme plassene, og legger resten til.
    ''' </summary>
    Private Sub AddSerialNumbers(ByVal Numbers As IEnumerable(Of String))
        For Each sn In Numbers
            Dim free = mSerialNumbers.FirstOrDefault(Function(s) s.SerialNumber = String.Empty)
            If free Is Nothing Then
                free = mSerialNumbers.AddNew()
                mSerialNumbers.EndNew(mSerialNumbers.IndexOf(free))
            End If
            free.SerialNumber = sn
        Next
        DataGridView1.Refresh()
    End Sub

    ' Generer: en serie for de tomme plassene (eller én når ingen er tomme).
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        If mSerialNumbers Is Nothing Then Exit Sub
        Using f As New SnSeriesForm
            If f.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
            Dim count = Math.Max(mSerialNumbers.Where(Function(s) s.SerialNumber = String.Empty).Count, 1)
            Try
                AddSerialNumbers(MakeSeries(f.ComboBox1.SelectedIndex, f.TextBox1.Text, count))
            Catch ex As FormatException
                MessageBox.Show(ex.Message, "Serienummer", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Count serienumre: 0 løpende fra startnummeret i Value (med like mange siffer), 1 tilfeldige
    ''' tall med Value siffer, 2 tilfeldige bokstaver og tall og 3 tilfeldige store bokstaver og
    ''' tall med Value tegn. Tilfeldige numre er forskjellige.
    ''' </summary>
    Friend Shared Function MakeSeries(ByVal Kind As Integer, ByVal Value As String, ByVal Count As Integer) As List(Of String)
        Dim result As New List(Of String)
        Dim n As Long
        If Not Long.TryParse(Value, n) OrElse n < 0 OrElse (Kind > 0 AndAlso (n < 1 OrElse n > 50)) Then Throw New FormatException(If(Kind = 0, "Startnummeret må være et tall", "Antallet må være et tall fra 1 til 50"))
        If Kind = 0 Then
            For i = 0 To Count - 1
                result.Add((n + i).ToString.PadLeft(Value.Trim.Length, "0"c))
            Next
            Return result
        End If
        Dim chars = Choose(Kind, "0123456789", "abcdefghijklmnopqrstuvwxyzABCDEFGHIJKLMNOPQRSTUVWXYZ0123456789", "ABCDEFGHIJKLMNOPQRSTUVWXYZ0123456789").ToString
        Dim rnd As New Random
        Do While result.Count < Count
            Dim sn As New String(Enumerable.Range(0, CInt(n)).Select(Function(i) chars(rnd.Next(chars.Length))).ToArray)
            If Not result.Contains(sn) Then result.Add(sn)
        Loop
        Return result
    End Function
End Class
