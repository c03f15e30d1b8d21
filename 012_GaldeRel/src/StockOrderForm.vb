Imports PELLANOR
Imports GARSATOR
Imports PCKBO

''' <summary>
''' En varetelling: skriv varenr og telt antall, lagre, og før tellingen så saldoen på lageret blir
''' det som er telt. Åpnes fra Admin (ny telling, eller Enter i tellingsnr henter en) og fra
''' lagerlisten med en telling som ikke kunne lagres.
''' </summary>
Public Class StockOrderForm

    Private WithEvents mStockOrder As StockOrder
    Private mLocations As New SmartList(Of Location)(True)
    Private mEmployees As New SmartList(Of Employee)("Active=1 order by Name")

    Public Sub New()
        Me.New(New StockOrder)
    End Sub

    Public Sub New(ByVal so As StockOrder)
        InitializeComponent()
        mStockOrder = so
    End Sub

    Private Sub StockOrderForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        mLocations.Insert(0, New Location("(Standard)"))
        mEmployees.Insert(0, New Employee("(Velg)"))
        ComboBox1.DisplayMember = "Name" : ComboBox1.ValueMember = "ID" : ComboBox1.DataSource = mLocations
        ComboBox2.DisplayMember = "Name" : ComboBox2.ValueMember = "ID" : ComboBox2.DataSource = mEmployees
        DataGridView1.AutoGenerateColumns = False
        DataGridViewMaker.GenerateColumns("ArticleNo,Description,Count", DataGridView1)
        ShowOrder()
    End Sub

    Private Sub ShowOrder()
        TextBox1.Text = If(mStockOrder.ID = 0, String.Empty, mStockOrder.ID.ToString)
        ComboBox1.SelectedValue = mStockOrder.LocationID
        ComboBox2.SelectedValue = mStockOrder.Employee.ID
        TextBox2.Text = mStockOrder.Reference
        CheckBox1.Checked = mStockOrder.AllRecieved
        DataGridView1.DataSource = mStockOrder.OrderLines
    End Sub

    Private Sub TextBox1_KeyDown(sender As Object, e As KeyEventArgs) Handles TextBox1.KeyDown
        If e.KeyCode = Keys.Enter AndAlso IsNumeric(TextBox1.Text) Then
            e.SuppressKeyPress = True
            mStockOrder.ID = CInt(TextBox1.Text)
            ShowOrder()
        End If
    End Sub

    Private Sub ComboBox1_SelectionChangeCommitted(sender As Object, e As EventArgs) Handles ComboBox1.SelectionChangeCommitted
        mStockOrder.LocationID = CInt(ComboBox1.SelectedValue)
    End Sub

    Private Sub ComboBox2_SelectionChangeCommitted(sender As Object, e As EventArgs) Handles ComboBox2.SelectionChangeCommitted
        mStockOrder.Employee.ID = CInt(ComboBox2.SelectedValue)
    End Sub

    Private Sub TextBox2_TextChanged(sender As Object, e As EventArgs) Handles TextBox2.TextChanged
        mStockOrder.Reference = TextBox2.Text
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        mStockOrder.Clear()
        ShowOrder()
    End Sub

    Private Function SaveOrder() As Boolean
        DataGridView1.EndEdit()
        If mStockOrder.Employee.ID = 0 Then
            MessageBox.Show("Du må velge medarbeider", "Kan ikke lagre", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If
        If mStockOrder.ID = 0 OrElse mStockOrder.IsChanged OrElse mStockOrder.OrderLines.IsChanged Then mStockOrder.Save()
        TextBox1.Text = mStockOrder.ID.ToString
        Return True
    End Function

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        SaveOrder()
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        If Not SaveOrder() Then Exit Sub
        Try
            mStockOrder.Post()
        Catch ex As Exception
            MessageBox.Show("Kunne ikke føre tellingen." & vbNewLine & "(" & ex.Message & ")", "Feil...", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        CheckBox1.Checked = mStockOrder.AllRecieved
    End Sub

    Private Sub mStockOrder_ChooseSizeColor(sender As Object, e As ChooseSizeColorEventArgs) Handles mStockOrder.ChooseSizeColor
        Using search As New SmartSearch(Of SizeColor)
            search.Text = "Velg farge/størrelse for " & e.Article.Name
            search.ItemList = e.Article.SizeColors
            If search.ShowDialog = DialogResult.OK Then e.SizeColorID = search.SelectedItem.ID
        End Using
    End Sub
End Class
