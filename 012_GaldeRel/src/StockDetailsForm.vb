' Shows where an article's stock is held: two labels give the article number, name and total
' available stock, and a grid lists the article's stock detail entries by size/color, location and
' available stock. The caller must set Article before the form loads, because Load reads it
' without a check. Before binding, locations with ID 0 are given a localized default name.
Imports GARSATOR
Imports System.Windows.Forms
Imports PCKBO

Public Class StockDetailsForm

    Private mArticle As PCKBO.Article

    Property Article() As Article
        Get
            Return Me.mArticle
        End Get
        Set(ByVal value As Article)
            mArticle = value
        End Set
    End Property

    Private Sub StockDetailsForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Label1.Text = mArticle.ArticleNo & " " & mArticle.Name
        Label2.Text = "Totalt disponibelt: " & mArticle.AvailableStock

        ' With automatic columns off, only the three columns added below appear, and each one
        ' reads the StockDetail property named in its DataPropertyName.
        DataGridView1.AutoGenerateColumns = False

        With DataGridView1.Columns
            Dim aColumn As DataGridViewColumn
            aColumn = .Item(.Add("SizeColor", "Str"))
            aColumn.DataPropertyName = "SizeColor"
            aColumn = .Item(.Add("Location", "Lager"))
            aColumn.DataPropertyName = "Location"
            aColumn = .Item(.Add("AvailableStock", "Disponibelt"))
            aColumn.DataPropertyName = "AvailableStock"
        End With

        Dim ds As PELLANOR.SmartList(Of PCKBO.StockDetail) = mArticle.StockDetail

        ' The default name is written onto the Location object reached through the article, so it
        ' stays changed after this form closes.
        For Each aStockDetail As StockDetail In ds
            If aStockDetail.Location.ID = 0 Then
                aStockDetail.Location.Name = My.Resources.LocalizedStrings.Combobox_Default
            End If
        Next

        DataGridView1.DataSource = ds

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub


End Class
