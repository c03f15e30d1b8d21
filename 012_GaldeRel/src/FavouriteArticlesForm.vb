' Shows one employee's favourite articles in an editable grid and saves the changes. Load builds a
' SmartList filtered on the employee ID and binds it to the grid, AddingNew ties each new row to
' that employee, and the button saves only when the list is valid.
Imports GARSATOR
Imports PCKBO

Public Class FavouriteArticlesForm
	Private mEmployeeId As Integer

	Public Sub New()
		InitializeComponent()
	End Sub

	''' <summary>Hent favorittene for en spesiell ansatt</summary>
	Public Sub New(employeeId As Integer)
		' The ID is set after the base constructor, before Load reads it. The parameterless path
		' leaves it at 0.
		Me.New
		mEmployeeId = employeeId
    End Sub

    Private WithEvents mFavouriteArticles As PELLANOR.SmartList(Of FavouriteArticle)
    Private Sub FavouriteArticlesForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        mFavouriteArticles = New PELLANOR.SmartList(Of FavouriteArticle)("EmployeeID=" & mEmployeeId)
		' Turned off before binding so the grid shows only the columns generated below.
		DataGridViewRemap1.AutoGenerateColumns = False
		DataGridViewRemap1.DataSource = mFavouriteArticles
		DataGridViewMaker.GenerateColumns("Article.ArticleNo,Article.Name", DataGridViewRemap1)
		If mEmployeeId > 0 Then
			Label2.Text = New Employee(mEmployeeId).Name
		Else
			Label2.Text = "* Alle *"
		End If
    End Sub

    Private Sub mFavouriteArticles_AddingNew(sender As Object, e As ComponentModel.AddingNewEventArgs) Handles mFavouriteArticles.AddingNew
		Dim fa As New FavouriteArticle
		fa.Employee.ID = mEmployeeId
        e.NewObject = fa
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        If mFavouriteArticles.IsValid Then
            mFavouriteArticles.AcceptChanges()
        Else
            MessageBox.Show("Noe er galt med lista", "Kan ikke lagre", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' Resetting DialogResult keeps a dialog open so the user can correct the list.
            Me.DialogResult = DialogResult.None
        End If
    End Sub
End Class
