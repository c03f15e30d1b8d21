Imports PELLANOR
Imports PCKBO

''' <summary>
''' Det en ny bruker fant i registrene: ressurser navngitt i ny-raden, en tom favorittvare,
''' F12 i kundesammenslåingen.
''' </summary>
Partial Public Class RegisterTests

    ''' <summary>
    ''' Brukeren skriver to ressurser i ny-radens Navn-celle og trykker Enter etter hvert navn; tastaturet
    ''' blir i tabellen, OK lagrer, og ressursene står der når skjermbildet åpnes igjen.
    ''' </summary>
    <Fact>
    Public Sub Resources_named_in_the_new_row_are_saved_and_shown_on_reopening()
        NewDatabase()
        ' En linje med feil gir en melding ved OK.
        Dim shown As New List(Of String)
        AnswerMessageBox(shown)
        mLastError = Nothing
        AddHandler Application.ThreadException, AddressOf KeepError
        Try
            Assert.Equal({"Rom 1", "Rom 2"}, Edit(Of GaldeRel.ResourcesForm)("DataGridView1", "Button1", "Name", Sub(g)
                                                                                                                For Each name In {"Rom 1", "Rom 2"}
                                                                                                                    g.CurrentCell = g.Rows(g.NewRowIndex).Cells("Name")
                                                                                                                    Assert.True(g.BeginEdit(True))
                                                                                                                    g.EditingControl.Text = name
                                                                                                                    ' Enter i redigeringsfeltet.
                                                                                                                    GetType(Control).GetMethod("ProcessDialogKey", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(g.EditingControl, {Keys.Enter})
                                                                                                                    Pump()
                                                                                                                    Assert.True(g.ContainsFocus, "Enter tok tastaturet ut av tabellen")
                                                                                                                Next
                                                                                                            End Sub))
            Assert.Empty(shown)
            Assert.Null(mLastError)
        Finally
            RemoveHandler Application.ThreadException, AddressOf KeepError
        End Try
    End Sub

    ''' <summary>
    ''' Brukeren går inn i ny-raden, skriver et varenummer og visker det ut igjen, og trykker OK: ingen
    ''' favoritt uten vare lagres, skjermbildet sier fra.
    ''' </summary>
    <Fact>
    Public Sub OK_on_a_favourite_without_an_article_saves_nothing()
        NewDatabase()
        Dim shown As New List(Of String)
        AnswerMessageBox(shown)
        Using f As New GaldeRel.FavouriteArticlesForm
            f.Show()
            Pump()
            Dim g = Find(Of DataGridView)(f, "DataGridViewRemap1")
            g.Focus()
            Type(g, g.NewRowIndex, "Article.ArticleNo", "")
            Find(Of Button)(f, "Button1").PerformClick()
            PumpUntil(Function() shown.Count > 0)
        End Using
        Assert.Equal({"Kan ikke lagre"}, shown)
        Assert.Equal(0, CInt(Scalar("select count(*) from FavouriteArticles")))
    End Sub

    ''' <summary>
    ''' F12 i kundenummercellen (i redigering) søker fram kunden som skal slås sammen.
    ''' </summary>
    <Fact>
    Public Sub F12_in_JoinCustomersForm_finds_a_customer()
        NewDatabase()
        Dim c As New Customer With {.Name = "Kari Kunde", .AutoNewNo = True}
        c.Save()
        Call New Customer With {.Name = "Ola Kunde", .AutoNewNo = True}.Save()
        ' En verdi rutenettet ikke kan ta, gir en melding.
        Dim shown As New List(Of String)
        AnswerMessageBox(shown)
        Using f As New GaldeRel.JoinCustomersForm
            f.Show()
            Pump()
            Dim g = Find(Of DataGridView)(f, "DataGridViewRemap1")
            g.Focus()
            g.CurrentCell = g.Rows(g.NewRowIndex).Cells("Customer.CustomerNo")
            Dim searched = False
            WhenShown(Of GARSATOR.SmartSearch(Of Customer))(Sub(s)
                                                                 Dim sg = Find(Of DataGridView)(s, "DataGridView1")
                                                                 sg.CurrentCell = sg.Rows.Cast(Of DataGridViewRow).First(Function(r) CType(r.DataBoundItem, Customer).Name = "Kari Kunde").Cells(0)
                                                                 Find(Of Button)(s, "OK_Button").PerformClick()
                                                                 searched = True
                                                             End Sub)
            Assert.True(g.BeginEdit(True))
            GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(g.EditingControl, {New KeyEventArgs(Keys.F12)})
            PumpUntil(Function() searched)
            Pump()
            Assert.Equal(CStr(c.CustomerNo), g.Rows(0).Cells("Customer.CustomerNo").FormattedValue)
            Assert.Equal("Kari Kunde", g.Rows(0).Cells("Customer.Name").FormattedValue)
        End Using
        Assert.Empty(shown)
    End Sub
End Class
