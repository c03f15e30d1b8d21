Imports PELLANOR

''' <summary>
''' Skjermbildene for regionale innstillinger (valører) og egne ledetekster: brukeren legger til,
''' endrer og sletter i rutenettet og lagrer; åpnes skjermbildet igjen, står radene der.
''' </summary>
Public Class SetupRegisterTests

    Private Shared mLastError As Exception

    ''' <summary>Skriver i en celle slik brukeren gjør: begynn redigering, skriv, avslutt.</summary>
    Private Shared Sub Type(ByVal grid As DataGridView, ByVal row As Integer, ByVal column As String, ByVal text As String)
        grid.CurrentCell = grid.Rows(row).Cells(column)
        Assert.True(grid.BeginEdit(True))
        grid.EditingControl.Text = text
        grid.NotifyCurrentCellDirty(True)
        Assert.True(grid.EndEdit())
    End Sub

    ''' <summary>Merker raden og trykker Delete.</summary>
    Private Shared Sub Delete(ByVal grid As DataGridView, ByVal row As Integer)
        grid.CurrentCell = grid.Rows(row).Cells(0)
        grid.ClearSelection()
        grid.Rows(row).Selected = True
        GetType(DataGridView).GetMethod("ProcessDeleteKey", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(grid, New Object() {Keys.Delete})
    End Sub

    ''' <summary>
    ''' Åpner skjermbildet, lar brukeren gjøre edit i rutenettet og trykke OK, og gir tilbake radene
    ''' (kolonnene etter hverandre, skilt med /) slik de står når skjermbildet åpnes igjen.
    ''' </summary>
    Private Shared Function Edit(Of TForm As {Form, New})(ByVal grid As String, ByVal ok As String, ByVal columns As String(), ByVal userEdit As Action(Of DataGridView)) As String()
        mLastError = Nothing
        AddHandler Application.ThreadException, AddressOf KeepError
        Try
            Using f As New TForm
                f.Show()
                Pump()
                userEdit(Find(Of DataGridView)(f, grid))
                Find(Of Button)(f, ok).PerformClick()
                Pump()
                Assert.True(f.IsDisposed OrElse Not f.Visible, "OK lukker ikke skjermbildet")
            End Using
            Using f As New TForm
                f.Show()
                Pump()
                Dim g = Find(Of DataGridView)(f, grid)
                Assert.Null(mLastError)
                Return g.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).Select(Function(r) String.Join("/", columns.Select(Function(c) CStr(r.Cells(c).FormattedValue)))).ToArray
            End Using
        Finally
            RemoveHandler Application.ThreadException, AddressOf KeepError
        End Try
    End Function

    Private Shared Sub KeepError(ByVal sender As Object, ByVal e As Threading.ThreadExceptionEventArgs)
        mLastError = e.Exception
    End Sub

    <Fact>
    Public Sub Denominations_are_kept()
        NewDatabase()
        Dim cols = {"Value", "Name"}
        ' En ny database har de norske valørene; 500-lappen endres, 200-lappen slettes og 2-kroningen legges til.
        Dim rows = Edit(Of GaldeRel.RegionalInfoForm)("DataGridViewRemap1", "Button1", cols,
                                                       Sub(g)
                                                           Assert.Equal(9, g.Rows.Cast(Of DataGridViewRow).Count(Function(r) Not r.IsNewRow))
                                                           Type(g, 1, "Name", "Femhundrelapp")
                                                           Delete(g, 2)
                                                           Type(g, g.NewRowIndex, "Value", "2")
                                                           Type(g, g.Rows.Count - 2, "Name", "2-kroning")
                                                       End Sub)
        Assert.Equal(9, rows.Length)
        Assert.Contains("500/Femhundrelapp", rows)
        Assert.Contains("2/2-kroning", rows)
        Assert.DoesNotContain(rows, Function(r) r.StartsWith("200/"))

        ' Valørene står i databasen.
        Assert.Equal(9, CInt(Database.ExecuteScalar("select count(*) from Denominations")))
        Assert.Equal("Femhundrelapp", CStr(Database.ExecuteScalar("select Name from Denominations where Value=500")))
    End Sub

    <Fact>
    Public Sub Own_captions_are_kept()
        NewDatabase()
        CustomMessages.Refresh()
        Dim price As New PCKAttribute(PropertyType.Native, "", 70, "Pris", 900, "Vare")
        Dim count As New PCKAttribute(PropertyType.Native, "", 70, "Antall", 901, "Vare")
        Assert.Equal("Pris", price.Name)
        Assert.Equal("Antall", count.Name)
        Dim cols = {"Default", "Message"}

        ' Egen tekst på prisen.
        Assert.Equal({"Pris/Utpris", "Antall/Antall"}, Edit(Of GaldeRel.CustomMessagesForm)("DataGridView1", "Button1", cols, Sub(g) Type(g, 0, "Message", "Utpris")))
        Assert.Equal("Utpris", price.Name)

        ' Teksten endres, og antallets egen tekst tømmes (slettes): da gjelder standardteksten.
        Dim rows = Edit(Of GaldeRel.CustomMessagesForm)("DataGridView1", "Button1", cols, Sub(g)
                                                                                               Type(g, 0, "Message", "Salgspris")
                                                                                               Type(g, 1, "Message", "")
                                                                                           End Sub)
        Assert.Equal({"Pris/Salgspris"}, rows)
        Assert.Equal("Salgspris", price.Name)
        Assert.Equal("Antall", count.Name)
        Assert.Equal(1, CInt(Database.ExecuteScalar("select count(*) from CustomMessages")))
    End Sub
End Class
