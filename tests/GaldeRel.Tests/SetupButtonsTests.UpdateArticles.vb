Imports PELLANOR
Imports PCKBO

''' <summary>
''' Import-fanens "Eksterne baser" (Button57) og "Varer fra base" (Button60): en ekstern varebase er en
''' annen database på SQL Server-stand-in med de samme varenumrene og andre navn og priser.
''' </summary>
Partial Public Class SetupButtonsTests

    <Fact>
    Public Sub Varer_fra_base_gives_the_articles_found_in_the_external_database_the_ticked_fields()
        NewDatabase()
        ' The first database's name is kept before NewDatabase replaces the current database, so
        ' the second database can point at the first as its external base.
        Dim central = Database.DataBaseName(Database.CurrentDatabase)
        ' In the external base, article 1200 has the name, price 80, purchase price 40 and
        ' description Ull.
        Call New Article With {.ArticleNo = "1200", .Name = "Genser fra sentralen", .NetPrice = 80D, .PurchasePrice = 40D, .Description = "Ull"}.Save()
        NewDatabase()
        ' The local 1200 matches the external 1200 by article number, while 1300 exists only
        ' locally.
        Call New ExternalDatabase With {.SortOrder = 1, .Name = "Sentral", .Server = "127.0.0.1", .Database = central, .SyncByArticleNo = True}.Save()
        Dim found As New Article With {.ArticleNo = "1200", .Name = "Genser", .NetPrice = 50D, .PurchasePrice = 30D}
        found.Save()
        Dim other As New Article With {.ArticleNo = "1300", .Name = "Bare her", .NetPrice = 20D}
        other.Save()
        Dim shown As New List(Of String), fields As String() = Nothing
        Using closer = CloseMessageBoxes(shown), f = OpenSetupForm()
            WhenShown(Of GaldeRel.UpdateArticlesForm)(Sub(u)
                                                          ' The field names are read from the window's check
                                                          ' boxes, in control order, for the assert further
                                                          ' down.
                                                          Dim boxes = u.Controls.OfType(Of CheckBox).ToList
                                                          fields = boxes.Select(Function(b) b.Text).ToArray
                                                          ' Name, sales price and description are ticked, and
                                                          ' purchase price is left unticked.
                                                          For Each b In boxes.Where(Function(x) {"Navn", "Salgspris", "Beskrivelse"}.Contains(x.Text))
                                                              b.Checked = True
                                                          Next
                                                          Find(Of Button)(u, "Button1").PerformClick()
                                                      End Sub)
            OnTab(Of Button)(f, "Button60").PerformClick()
        End Using
        ' No message box appears during the update.
        Assert.Empty(shown)
        Assert.Equal({"Ingen", "Navn", "Salgspris", "Innpris", "Lev. varenr", "Beskrivelse"}, fields)
        ' Article 1200 takes the name, price 80 and description Ull from the external base but
        ' keeps its purchase price of 30, because Innpris was not ticked. Article 1300 stays as it
        ' was, with an empty description and a purchase price of 0.
        For Each a In {(found.ID, "Genser fra sentralen", 80D.ToString("n2"), "Ull", 30D), (other.ID, "Bare her", 20D.ToString("n2"), "", 0D)}
            Using card As New GaldeRel.ArticleForm2
                card.EditArticle.ID = a.Item1
                card.Show()
                Pump()
                ' TextBox2, TextBox11 and TextBox58 are compared with the name, price and
                ' description, in that order.
                Assert.Equal({a.Item2, a.Item3, a.Item4}, {"TextBox2", "TextBox11", "TextBox58"}.Select(Function(n) Find(Of TextBox)(card, n).Text))
                Assert.Equal(a.Item5, card.EditArticle.PurchasePrice)
            End Using
        Next
    End Sub

    <Fact>
    Public Sub Eksterne_baser_refuses_a_row_without_a_name()
        NewDatabase()
        Dim shown As New List(Of String)
        Using closer = CloseMessageBoxes(shown), f = OpenSetupForm()
            WhenShown(Of GaldeRel.ExternalDatabaseForm)(Sub(x)
                                                            Dim g = Find(Of DataGridView)(x, "DataGridViewRemap1")
                                                            ' Editing the first cell of the new row creates a
                                                            ' row that holds only that value and no name.
                                                            g.CurrentCell = g.Rows(g.NewRowIndex).Cells(0)
                                                            g.BeginEdit(True)
                                                            g.EditingControl.Text = "1"
                                                            ' NotifyCurrentCellDirty marks the typed text as
                                                            ' changed so that EndEdit commits it to the row.
                                                            g.NotifyCurrentCellDirty(True)
                                                            g.EndEdit()
                                                            Find(Of Button)(x, "Button3").PerformClick()
                                                            ' The test waits for the refusal message before
                                                            ' closing the window, so that Close does not
                                                            ' overtake the message.
                                                            PumpUntil(Function() shown.Count > 0)
                                                            x.Close()
                                                        End Sub)
            OnTab(Of Button)(f, "Button57").PerformClick()
        End Using
        Assert.Equal({"Kan ikke lagre: Noe er galt"}, shown)
        ' Nothing reached the table.
        Assert.Equal(0, CInt(Scalar("select count(*) from ExternalDatabases")))
    End Sub
End Class
