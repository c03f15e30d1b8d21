Imports PELLANOR
Imports GARSATOR
Imports PCKBO

''' <summary>
''' En varetelling: skriv varenr og telt antall, lagre, og før tellingen så saldoen på lageret blir
''' det som er telt. Åpnes fra Admin (ny telling, eller Enter i tellingsnr henter en) og fra
''' lagerlisten med en telling som ikke kunne lagres. Skjermbildet er bestillingens, med lager i
''' stedet for leverandør og uten utskrift og sending.
''' </summary>
Public Class StockOrderForm
    Inherits PurchaseOrderForm

    Private mLocations As New SmartList(Of Location)(True)

    Public Sub New()
        Me.New(New StockOrder)
    End Sub

    Public Sub New(ByVal so As StockOrder)
        MyBase.New(so)
        Name = "StockOrderForm"
        Text = "Varetelling"
        Label1.Text = "Tellingsnr"
        Label2.Text = "Lager"
        CheckBox1.Text = "Ført"
        Button3.Text = "Før telling"
        Button4.Visible = False
    End Sub

    Protected Overrides Sub PurchaseOrderForm_Load(sender As Object, e As EventArgs)
        mLocations.Insert(0, New Location("(Standard)"))
        mEmployees.Insert(0, New Employee("(Velg)"))
        ComboBox1.DisplayMember = "Name" : ComboBox1.ValueMember = "ID" : ComboBox1.DataSource = mLocations
        ComboBox2.DisplayMember = "Name" : ComboBox2.ValueMember = "ID" : ComboBox2.DataSource = mEmployees
        DataGridView1.AutoGenerateColumns = False
        ShowOrder()
        DataGridViewMaker.GenerateColumns("ArticleNo,Description,Count", DataGridView1)
    End Sub

    Protected Overrides Sub ShowOrder()
        MyBase.ShowOrder()
        ComboBox1.SelectedValue = mPurchaseOrder.LocationID
        CheckBox1.Checked = mPurchaseOrder.AllRecieved
    End Sub

    Protected Overrides Sub ComboBox1_SelectionChangeCommitted(sender As Object, e As EventArgs)
        mPurchaseOrder.LocationID = CInt(ComboBox1.SelectedValue)
    End Sub

    Protected Overrides Function SaveOrder() As Boolean
        DataGridView1.EndEdit()
        If mPurchaseOrder.Employee.ID = 0 Then
            MessageBox.Show("Du må velge medarbeider", "Kan ikke lagre", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If
        If mPurchaseOrder.ID = 0 OrElse mPurchaseOrder.IsChanged OrElse mPurchaseOrder.OrderLines.IsChanged Then mPurchaseOrder.Save()
        TextBox1.Text = mPurchaseOrder.ID.ToString
        Return True
    End Function

    Protected Overrides Sub Button3_Click(sender As Object, e As EventArgs)
        If Not SaveOrder() Then Exit Sub
        Try
            CType(mPurchaseOrder, StockOrder).Post()
        Catch ex As Exception
            MessageBox.Show("Kunne ikke føre tellingen." & vbNewLine & "(" & ex.Message & ")", "Feil...", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        CheckBox1.Checked = mPurchaseOrder.AllRecieved
    End Sub
End Class
