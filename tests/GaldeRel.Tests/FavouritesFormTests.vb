Imports PELLANOR
Imports PCKBO

''' <summary>
''' Favorittknappene (FavouritesForm over tabellen Favourites), i en ny database på SQL Server-stand-in.
''' </summary>
Public Class FavouritesFormTests

    ''' <summary>Knappene på første side, i rekkefølge linje for linje.</summary>
    Private Shared Function Cells(ByVal f As Form) As List(Of Button)
        Dim tabs = CType(f.Controls("Favourites1").Controls(0), TabControl)
        Return tabs.TabPages(0).Controls.OfType(Of Button).ToList
    End Function

    <Fact>
    Public Sub A_favourite_made_from_a_customer_is_placed_saved_and_there_when_reopened()
        NewDatabase()
        Using f As New GaldeRel.FavouritesForm("Kari Nordmann", "%K10001", New System.Drawing.Bitmap(40, 40))
            f.Show()
            Pump()
            ' Første ledige knapp brukeren trykker på, får favoritten.
            Cells(f)(3).PerformClick()
            Pump()
            Assert.Equal("Kari Nordmann", f.Controls("TextBox2").Text)
            Assert.Equal("%K10001", f.Controls("TextBox3").Text)
            CType(f.Controls("Button6"), Button).PerformClick()
        End Using

        Using f As New GaldeRel.FavouritesForm
            f.Show()
            Pump()
            Dim btn = CType(Cells(f)(3).Tag, Touch.FavouriteButton)
            Assert.Equal("Kari Nordmann", btn.Text)
            Assert.Equal("%K10001", btn.Command)
            Assert.NotNull(btn.Picture)
            ' De andre knappene er fortsatt ledige.
            Assert.Equal(1, Cells(f).Where(Function(b) CType(b.Tag, Touch.FavouriteButton).Command <> String.Empty).Count)
        End Using
    End Sub

    ''' <summary>
    ''' En kommando hentes fra hjelpen (knappen ved kommandofeltet): filteret finner raden på ordene i
    ''' beskrivelsen, "Legg til" gir favoritten kommandoen, og den lagres med knappen.
    ''' </summary>
    <Fact>
    Public Sub A_command_picked_in_the_help_goes_into_the_favourite()
        NewDatabase()
        Using f As New GaldeRel.FavouritesForm
            f.Show()
            Pump()
            Cells(f)(0).PerformClick()
            Pump()
            f.Controls("TextBox2").Text = "Kunde"
            Using help = WhenShown(Of GaldeRel.FavouritesHelpForm)(Sub(h)
                                                                        Dim grid = Find(Of DataGridView)(h, "DataGridViewRemap1")
                                                                        Find(Of TextBox)(h, "TextBox1").Text = "setter KUNDEN"
                                                                        Dim row = grid.Rows.Cast(Of DataGridViewRow).Single(Function(r) r.Visible)
                                                                        GetType(DataGridView).GetMethod("OnCellContentClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(grid, {New DataGridViewCellEventArgs(2, row.Index)})
                                                                    End Sub)
                CType(f.Controls("Button3"), Button).PerformClick()
            End Using
            Assert.Equal("%K", f.Controls("TextBox3").Text)
            CType(f.Controls("Button6"), Button).PerformClick()
        End Using
        Assert.Equal("%K", CStr(Scalar("select Command from Favourites where Text='Kunde'")))
    End Sub
End Class
