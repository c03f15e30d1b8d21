Imports PELLANOR

''' <summary>
''' Registerskjermbildene (varegrupper, enheter, produsenter, lagre, størrelser, farger, ...): brukeren
''' legger til, endrer og sletter rader i rutenettet og lagrer med OK; åpnes skjermbildet igjen, står
''' radene der. Skjermbildene bak lisensen åpnes direkte.
''' </summary>
Public Class RegisterTests

    Private Shared mLastError As Exception

    Private Shared Sub NewDatabase()
        Dim s = Environment.GetEnvironmentVariable("GALDEREL_TEST_SERVER")
        Dim cs = If(String.IsNullOrEmpty(s), "Server=127.0.0.1;User=sa;Password=Galderel1!", s) & ";Database=R" & Guid.NewGuid.ToString("N").Substring(0, 12)
        Database.CurrentDatabase = Database.CreateDataBase(Database.ServerName(cs), Database.DataBaseName(cs), Database.UserName(cs), Database.Password(cs))
        PCKBO.Setup.ResetShared()
        PCKBO.Convert.CheckDatabase()
    End Sub

    Private Shared Sub Pump()
        For i = 1 To 5
            Application.DoEvents()
        Next
    End Sub

    Private Shared Function Control(Of T As Control)(ByVal f As Form, ByVal name As String) As T
        Return CType(f.Controls.Find(name, True).Single, T)
    End Function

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
        GetType(DataGridView).GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(grid, {New KeyEventArgs(Keys.Delete)})
        grid.CurrentCell = grid.Rows(0).Cells(0)
    End Sub

    ''' <summary>
    ''' Åpner skjermbildet, gjør work på rutenettet, trykker OK (som lagrer og lukker) og gir
    ''' tilbake verdiene i kolonnen slik de står når skjermbildet åpnes igjen.
    ''' </summary>
    Private Shared Function Edit(Of TForm As {Form, New})(ByVal grid As String, ByVal ok As String, ByVal column As String, ByVal work As Action(Of DataGridView)) As String()
        Using f As New TForm
            f.Show()
            Pump()
            work(Control(Of DataGridView)(f, grid))
            Control(Of Button)(f, ok).PerformClick()
            Pump()
            Assert.True(f.IsDisposed OrElse Not f.Visible, "OK lukker ikke skjermbildet")
        End Using
        Using f As New TForm
            f.Show()
            Pump()
            Dim g = Control(Of DataGridView)(f, grid)
            Return g.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).Select(Function(r) CStr(r.Cells(column).FormattedValue)).ToArray
        End Using
    End Function

    ''' <summary>
    ''' Det brukeren gjør i hvert register: to nye rader lagres; så endres den første og den andre
    ''' slettes.
    ''' </summary>
    Private Shared Sub AddEditDelete(Of TForm As {Form, New})(ByVal grid As String, ByVal ok As String, ByVal column As String)
        NewDatabase()
        mLastError = Nothing
        AddHandler Application.ThreadException, AddressOf KeepError
        Try
            Assert.Equal({"Alfa", "Beta"}, Edit(Of TForm)(grid, ok, column, Sub(g)
                                                                                   Type(g, g.NewRowIndex, column, "Alfa")
                                                                                   Type(g, g.NewRowIndex, column, "Beta")
                                                                               End Sub))
            Assert.Equal({"Alfa 2"}, Edit(Of TForm)(grid, ok, column, Sub(g)
                                                                             Type(g, 0, column, "Alfa 2")
                                                                             Delete(g, 1)
                                                                         End Sub))
            Assert.Null(mLastError)
        Finally
            RemoveHandler Application.ThreadException, AddressOf KeepError
        End Try
    End Sub

    Private Shared Sub KeepError(ByVal sender As Object, ByVal e As Threading.ThreadExceptionEventArgs)
        mLastError = e.Exception
    End Sub

    <Fact>
    Public Sub MainGroups_are_kept()
        AddEditDelete(Of GaldeRel.MainGroupForm)("DataGridView1", "Button1", "Name")
    End Sub

    <Fact>
    Public Sub ArticleGroup2s_are_kept()
        AddEditDelete(Of GaldeRel.ArticleGroup2Form)("DataGridView1", "Button1", "Name")
    End Sub

    <Fact>
    Public Sub ArticleGroup3s_are_kept()
        AddEditDelete(Of GaldeRel.ArticleGroup3Form)("DataGridView1", "Button1", "Name")
    End Sub

    <Fact>
    Public Sub Units_are_kept()
        AddEditDelete(Of GaldeRel.UnitsForm)("DataGridView1", "Button1", "Name")
    End Sub

    <Fact>
    Public Sub Manufacturers_are_kept()
        AddEditDelete(Of GaldeRel.ManufacturersForm)("DataGridView1", "Button1", "Name")
    End Sub

    <Fact>
    Public Sub ProductLines_are_kept()
        AddEditDelete(Of GaldeRel.ProductLinesForm)("DataGridView1", "Button1", "Name")
    End Sub

    <Fact>
    Public Sub ArticleCategories_are_kept()
        AddEditDelete(Of GaldeRel.ArticleCategoriesForm)("DataGridViewRemap13", "Button1", "Name")
    End Sub

    <Fact>
    Public Sub Sizes_are_kept()
        AddEditDelete(Of GaldeRel.SizeForm)("DataGridView1", "Button1", "Name")
    End Sub

    <Fact>
    Public Sub Colors_are_kept()
        AddEditDelete(Of GaldeRel.ColorForm)("DataGridView1", "Button1", "Name")
    End Sub

    <Fact>
    Public Sub Locations_are_kept()
        AddEditDelete(Of GaldeRel.LocationForm)("DataGridView1", "Button1", "Name")
    End Sub

End Class
