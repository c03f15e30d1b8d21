Imports System.Data.SqlClient
Imports PELLANOR

''' <summary>
''' Fargevalget og slettingen av gamle strekkoder, åpnet direkte.
''' </summary>
Public Class ArticleDialogTests

    <Fact>
    Public Sub Counts_for_several_sizes_and_colours_are_chosen_in_the_list()
        NewDatabase()
        Dim sizeColors As New SmartList(Of PCKBO.SizeColor)
        For Each c In {"Rød", "Blå", "Grønn"}
            Dim sc As New PCKBO.SizeColor
            sc.Color.Name = c
            sc.Size.Name = "M"
            sizeColors.Add(sc)
        Next
        Using frm As New GaldeRel.SelectSizeColorForm(sizeColors, True)
            frm.ShowListButton = True
            frm.Show()
            Application.DoEvents()
            ' Each button in Panel1 stacks colour, size and current count on three lines, so the
            ' first one reads Rød, M and a starting count of (0).
            Assert.Equal("Rød" & vbCrLf & "M" & vbCrLf & "(0)", Find(Of Button)(Find(Of Panel)(frm, "Panel1")).First.Text)

            ' After the "(Liste)" button is clicked, the only grid on the form is bound to a
            ' SmartList of SizeColorCount, one entry per SizeColor in the order they were passed
            ' in.
            Find(Of Button)(frm).Single(Function(b) b.Text = "(Liste)").PerformClick()
            Dim counts = CType(Find(Of DataGridView)(frm).Single.DataSource, SmartList(Of PCKBO.SizeColorCount))
            ' Row 0 gets 2 and row 2 gets 1, while row 1 stays at zero. The asserts below expect
            ' the first chosen entry to become SizeColor and Count, and only row 2 to land in
            ' SizeColorCounts.
            counts(0).Count = 2
            counts(2).Count = 1
            Find(Of Button)(frm).Single(Function(b) b.Text = "OK").PerformClick()

            ' Assert.Same checks that the form hands back the very SizeColor objects it was given.
            Assert.Same(sizeColors(0), frm.SizeColor)
            Assert.Equal(2D, frm.Count)
            Assert.Same(sizeColors(2), frm.SizeColorCounts.Single.SizeColor)
        End Using
    End Sub

    <Fact>
    Public Sub Articles_received_long_ago_are_listed_for_barcode_deletion()
        NewDatabase()
        Dim old As New PCKBO.Article
        old.ArticleNo = "GML"
        old.Name = "Gammel vare"
        old.Save()
        Dim recent As New PCKBO.Article
        recent.ArticleNo = "NY"
        recent.Name = "Ny vare"
        recent.Save()
        Using dbc As New SqlConnection(Database.CurrentDatabase)
            ' Both lines use LineType 2 and a count of 1. Only PurchaseDate differs, three years
            ' back for GML and now for NY.
            Using cmd As New SqlCommand("insert into PurchaseOrderLines (ArticleID, LineType, [Count], PurchaseDate) values (@Old, 2, 1, @OldDate), (@Recent, 2, 1, @Now)", dbc)
                cmd.Parameters.AddWithValue("Old", old.ID)
                cmd.Parameters.AddWithValue("Recent", recent.ID)
                cmd.Parameters.AddWithValue("OldDate", Now.AddYears(-3))
                cmd.Parameters.AddWithValue("Now", Now)
                dbc.Open()
                cmd.ExecuteNonQuery()
            End Using
        End Using

        Using frm As New GaldeRel.DeleteEanForm
            frm.Show()
            ' The value typed here is the age limit. The test expects only the article whose last
            ' purchase line is three years old to pass it.
            Find(Of TextBox)(frm, "TextBox1").Text = "24"
            Find(Of Button)(frm, "Button1").PerformClick()
            ' DoEvents lets the search run and fill the grid before the rows are read.
            Application.DoEvents()
            Dim grid = Find(Of DataGridView)(frm, "DataGridViewRemap1")
            Assert.Equal(1, grid.Rows.Count)
            Dim row = grid.Rows(0)
            Assert.Equal("GML", row.Cells("ArticleNo").Value)
            ' Only the dates are compared, because Now is read again here at a later moment than
            ' when the row was inserted.
            Assert.Equal(Now.AddYears(-3).Date, CDate(row.Cells("LastPurchaseOrderLine.PurchaseDate").Value).Date)
        End Using
    End Sub
End Class
