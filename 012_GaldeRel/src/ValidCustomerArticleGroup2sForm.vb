' Lets the user edit which article groups are valid for one customer in a grid and save them. Load
' creates the customer and the row list, binds two text boxes to the customer, and assigns the
' customer's ID. When the customer raises IdChanged, the list is filled with that customer's rows.
' New rows get the current customer ID. The buttons save and close, save only, or close.
Imports PCKBO
Imports PELLANOR

Public Class ValidCustomerArticleGroup2sForm

	Private WithEvents mCustomer As Customer
	Private mCustomerID As Integer
	Private WithEvents mValidCustomerArticleGroup2s As SmartList(Of ValidCustomerArticleGroup2)

	''' <summary>
	''' Set this before the form loads, because Load copies it into the customer's ID.
	''' </summary>
	Public Property CustomerID() As Integer
		Get
			Return mCustomerID
		End Get
		Set(ByVal value As Integer)
			mCustomerID = value
		End Set
	End Property

	Private Sub ValidCustomerArticleGroup2sForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
		mCustomer = New Customer()
		' The list is created before the customer's ID is assigned below, because the IdChanged
		' handler fills this list.
		mValidCustomerArticleGroup2s = New SmartList(Of ValidCustomerArticleGroup2)

		TextBox1.DataBindings.Add("Text", mCustomer, "CustomerNo")
		TextBox2.DataBindings.Add("Text", mCustomer, "Name")

		mCustomer.ID = mCustomerID

		Dim lArticleGroup2s As SmartList(Of ArticleGroup2) = New SmartList(Of ArticleGroup2)(True)
		' Adds a placeholder entry, shown as "Ingen", at the top of the drop-down.
		lArticleGroup2s.Insert(0, New ArticleGroup2())
		lArticleGroup2s(0).Name = "Ingen"

		' Only the combo column added below appears; it maps each row's ArticleGroup2ID to a group
		' ID and shows that group's Name.
		DataGridView1.AutoGenerateColumns = False
		DataGridView1.DataSource = mValidCustomerArticleGroup2s

		Dim lCombo As DataGridViewComboBoxColumn

		lCombo = New DataGridViewComboBoxColumn
		lCombo.DataPropertyName = "ArticleGroup2ID"
		lCombo.DataSource = lArticleGroup2s
		lCombo.DisplayMember = "Name"
		lCombo.ValueMember = "ID"
		DataGridView1.Columns.Add(lCombo)

	End Sub

	Private Sub mCustomer_IdChanged(ByVal sender As Object, ByVal e As PELLANOR.IdChangedEventArgs) Handles mCustomer.IdChanged
		mCustomerID = mCustomer.ID
		' The filter is built from the ID, so ID 42 gives "CustomerID=42".
		mValidCustomerArticleGroup2s.Fill("CustomerID=" & CStr(mCustomer.ID))
	End Sub

	Private Sub mValidCustomerArticleGroup2s_NewAdded(ByVal sender As Object, ByVal e As Object) Handles mValidCustomerArticleGroup2s.NewAdded
		' Each new row gets the current customer's ID, so it is saved under that customer.
		CType(e, ValidCustomerArticleGroup2).CustomerID = mCustomerID
	End Sub

	Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
		' Changes are accepted only when every line is valid; otherwise the form stays open with a
		' message.
		If mValidCustomerArticleGroup2s.IsValid Then
			mValidCustomerArticleGroup2s.AcceptChanges()
			Me.Close()
		Else
			MsgBox("Noe er galt med noen av linjene")
		End If
	End Sub

	Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
		If mValidCustomerArticleGroup2s.IsValid Then
			mValidCustomerArticleGroup2s.AcceptChanges()
		Else
			MsgBox("Noe er galt med noen av linjene")
		End If
	End Sub

	Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
		Me.Close()
	End Sub

End Class
