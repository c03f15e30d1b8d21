''' <summary>
''' Opptelling av kontanter: antall av hver valør (RegionalInfo.Denominations). For mynter opp til
''' største mynt kan beløpet skrives i stedet for antallet (f.eks. en myntrull). Etter OK leser
''' kalleren Counts (antall per valør) og Value (summen).
''' </summary>
Public Class CashCountingForm
    Private ReadOnly mDenominations As Dictionary(Of Decimal, String)
    Private ReadOnly mLargestCoin As Decimal

    Public Property Counts As Dictionary(Of Decimal, Integer)

    Public Sub New(ByVal Denominations As Dictionary(Of Decimal, String), ByVal Counts As Dictionary(Of Decimal, Integer), ByVal LargestCoin As Decimal)
        InitializeComponent()
        mDenominations = Denominations
        mLargestCoin = LargestCoin
        Me.Counts = New Dictionary(Of Decimal, Integer)(If(Counts, New Dictionary(Of Decimal, Integer)))
    End Sub

    Public ReadOnly Property Value As Decimal
        Get
            Return Counts.Sum(Function(c) c.Key * c.Value)
        End Get
    End Property

    Private Sub CashCountingForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        For Each d In mDenominations.OrderByDescending(Function(x) x.Key)
            Dim n As Integer
            Counts.TryGetValue(d.Key, n)
            Dim i = DataGridView1.Rows.Add(d.Value, n, (d.Key * n).ToString("n2"))
            DataGridView1.Rows(i).Tag = d.Key
        Next
        ShowTotal()
    End Sub

    Private Sub DataGridView1_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellEndEdit
        Dim row = DataGridView1.Rows(e.RowIndex)
        Dim d = CDec(row.Tag)
        Dim n As Integer
        If e.ColumnIndex = AmountColumn.Index Then
            ' Beløp for mynter: 100 kr i 5-kroninger blir 20 stk.
            Dim a As Decimal
            If d <= mLargestCoin AndAlso Decimal.TryParse(CStr(row.Cells(AmountColumn.Index).Value), a) Then n = CInt(Math.Floor(a / d))
        Else
            Integer.TryParse(CStr(row.Cells(CountColumn.Index).Value), n)
        End If
        Counts(d) = Math.Max(n, 0)
        row.Cells(CountColumn.Index).Value = Counts(d)
        row.Cells(AmountColumn.Index).Value = (d * Counts(d)).ToString("n2")
        ShowTotal()
    End Sub

    Private Sub ShowTotal()
        Label1.Text = "Sum: " & Value.ToString("n2")
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        DataGridView1.EndEdit()
        DialogResult = DialogResult.OK
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        DialogResult = DialogResult.Cancel
    End Sub
End Class
