Imports PELLANOR
Imports GARSATOR
Imports PCKBO

''' <summary>
''' En bestilling til en leverandør: velg leverandør og medarbeider, skriv varenr og antall i
''' linjene, lagre, skriv ut og send etter leverandørens EDI-oppsett. Enter i bestillingsnr henter
''' en lagret bestilling.
''' </summary>
Public Class PurchaseOrderForm

    ''' <summary>
    ''' WithEvents lets the ChooseArticle and ChooseSizeColor requests the order raises while lines
    ''' are entered be answered by the dialogs at the end of this class.
    ''' </summary>
    Protected WithEvents mPurchaseOrder As PurchaseOrder
    Protected mEmployees As New SmartList(Of Employee)("Active=1 order by Name")

    Public Sub New()
        ' Starts with a new, empty order. The protected overload lets derived forms pass in their
        ' own PurchaseOrder.
        Me.New(New PurchaseOrder)
    End Sub

    Protected Sub New(ByVal po As PurchaseOrder)
        InitializeComponent()
        mPurchaseOrder = po
    End Sub

    Protected Overridable Sub PurchaseOrderForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim suppliers As New SmartList(Of Supplier)("status=0 order by Name")
        ' The placeholders go first, so the combo boxes can show that nothing is chosen yet.
        suppliers.Insert(0, New Supplier("(Velg)"))
        mEmployees.Insert(0, New Employee("(Velg)"))
        ComboBox1.DisplayMember = "Name" : ComboBox1.ValueMember = "ID" : ComboBox1.DataSource = suppliers
        ComboBox2.DisplayMember = "Name" : ComboBox2.ValueMember = "ID" : ComboBox2.DataSource = mEmployees
        DataGridView1.AutoGenerateColumns = False
        ' ShowOrder sets the grid's DataSource to the order lines before GenerateColumns builds
        ' the five columns.
        ShowOrder()
        DataGridViewMaker.GenerateColumns("ArticleNo,Description,Count,Price,ToRecieveCount", DataGridView1)
    End Sub

    Protected Overridable Sub ShowOrder()
        ' An ID of 0 means an unsaved order, shown as an empty box rather than "0".
        TextBox1.Text = If(mPurchaseOrder.ID = 0, String.Empty, mPurchaseOrder.ID.ToString)
        ComboBox1.SelectedValue = mPurchaseOrder.Supplier.ID
        ComboBox2.SelectedValue = mPurchaseOrder.Employee.ID
        TextBox2.Text = mPurchaseOrder.Reference
        CheckBox1.Checked = mPurchaseOrder.SentToSupplier
        ' The grid is bound to OrderLines itself, so edits change the order's lines, and SaveOrder
        ' sees them through OrderLines.IsChanged.
        DataGridView1.DataSource = mPurchaseOrder.OrderLines
    End Sub

    Private Sub TextBox1_KeyDown(sender As Object, e As KeyEventArgs) Handles TextBox1.KeyDown
        ' Only numeric text loads an order. SuppressKeyPress keeps the Enter from reaching the
        ' text box.
        If e.KeyCode = Keys.Enter AndAlso IsNumeric(TextBox1.Text) Then
            e.SuppressKeyPress = True
            ' If ID reads 0 after the assignment, including when 0 was typed, the order is
            ' reported as not found. ShowOrder runs in both cases.
            mPurchaseOrder.ID = CInt(TextBox1.Text)
            If mPurchaseOrder.ID = 0 Then MessageBox.Show("Fant ikke " & Text.ToLower & " nr " & TextBox1.Text, "Ikke funnet")
            ShowOrder()
        End If
    End Sub

    Protected Overridable Sub ComboBox1_SelectionChangeCommitted(sender As Object, e As EventArgs) Handles ComboBox1.SelectionChangeCommitted
        ' SelectionChangeCommitted fires only on the user's own choice, not when ShowOrder sets
        ' SelectedValue, so loading an order does not write back into it.
        mPurchaseOrder.Supplier.ID = CInt(ComboBox1.SelectedValue)
    End Sub

    Private Sub ComboBox2_SelectionChangeCommitted(sender As Object, e As EventArgs) Handles ComboBox2.SelectionChangeCommitted
        mPurchaseOrder.Employee.ID = CInt(ComboBox2.SelectedValue)
    End Sub

    Private Sub TextBox2_TextChanged(sender As Object, e As EventArgs) Handles TextBox2.TextChanged
        ' Also fires when ShowOrder sets the text, which writes the same reference back.
        mPurchaseOrder.Reference = TextBox2.Text
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' Clear empties the same order object, which keeps its event handlers. ShowOrder then
        ' rebinds the controls.
        mPurchaseOrder.Clear()
        ShowOrder()
    End Sub

    ''' <summary>
    ''' Lagrer; en bestilling må ha leverandør og medarbeider.
    ''' </summary>
    Protected Overridable Function SaveOrder() As Boolean
        ' Commits a cell that is still being edited, so its value counts in the change check and
        ' the save.
        DataGridView1.EndEdit()
        ' A missing supplier or employee refuses the save, and printing and sending stop with it.
        If mPurchaseOrder.Supplier.ID = 0 OrElse mPurchaseOrder.Employee.ID = 0 Then
            MessageBox.Show("Du må velge leverandør og medarbeider", "Kan ikke lagre", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If
        ' Saves only a new order or one whose header or lines changed. An unchanged saved order is
        ' not saved again, but True is still returned.
        If mPurchaseOrder.ID = 0 OrElse mPurchaseOrder.IsChanged OrElse mPurchaseOrder.OrderLines.IsChanged Then mPurchaseOrder.Save()
        ' Shows the order's ID after the save, so Enter can reload this order later.
        TextBox1.Text = mPurchaseOrder.ID.ToString
        Return True
    End Function

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        SaveOrder()
    End Sub

    Protected Overridable Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        ' Printing saves first and stops when the save check fails.
        If Not SaveOrder() Then Exit Sub
        Try
            With New PrintPurchaseOrder
                .PurchaseOrder = mPurchaseOrder
                .PrintPurchaseOrder(Setup.SharedPrinter, False)
            End With
        Catch ex As Exception
            MessageBox.Show("Kunne ikke skrive ut." & vbNewLine & "(" & ex.Message & ")", "Feil...", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        If Not SaveOrder() Then Exit Sub
        Dim edi As New SupplierEdi
        Try
            ' Loads the EDI setup for the order's supplier. A failure there or in sending shows
            ' the error and leaves CheckBox1 as it was.
            edi.Fetch("SupplierID=" & mPurchaseOrder.Supplier.ID)
            edi.SendPurchaseOrder(mPurchaseOrder)
            ' Ticked only after SendPurchaseOrder returns without an exception.
            CheckBox1.Checked = True
            MessageBox.Show("Bestilling nr " & mPurchaseOrder.ID & " er sendt til " & mPurchaseOrder.Supplier.Name, "Sendt", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
            MessageBox.Show("Kunne ikke sende bestillingen." & vbNewLine & "(" & ex.Message & ")", "Feil...", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub mPurchaseOrder_ChooseArticle(sender As Object, e As ChooseArticleEventArgs) Handles mPurchaseOrder.ChooseArticle
        Using search As New SmartSearch(Of Article)
            search.Text = e.Message
            search.ItemList = e.Articles
            search.StandardColumns = "ArticleNo,Name,SupplierArticleNo,Stock"
            ' On cancel, e.Article keeps whatever value it had.
            If search.ShowDialog = DialogResult.OK Then e.Article = search.SelectedItem
        End Using
    End Sub

    Private Sub mPurchaseOrder_ChooseSizeColor(sender As Object, e As ChooseSizeColorEventArgs) Handles mPurchaseOrder.ChooseSizeColor
        Using search As New SmartSearch(Of SizeColor)
            search.Text = "Velg farge/størrelse for " & e.Article.Name
            search.ItemList = e.Article.SizeColors
            ' Only the ID of the chosen size/color goes back to the order.
            If search.ShowDialog = DialogResult.OK Then e.SizeColorID = search.SelectedItem.ID
        End Using
    End Sub
End Class
