Imports PELLANOR
Imports PCKBO

''' <summary>
''' Grunnregistrene (avdelinger, objekter, prosjekter, land, leveringsmåter, postnummer,
''' betalingsbetingelser), hvert i en ny database på SQL Server-stand-in: rader som legges til,
''' endres og slettes i skjermbildet, er slik når det åpnes igjen.
''' </summary>
Public Class BasicRegisterTests

    ''' <summary>Skriver i en celle (eller krysser av) slik brukeren gjør.</summary>
    Private Shared Sub Type(ByVal dgv As DataGridView, ByVal row As Integer, ByVal column As String, ByVal text As String)
        dgv.CurrentCell = dgv.Rows(row).Cells(column)
        ' Markøren må stå der brukeren satte den, ellers havner teksten i en annen kolonne.
        Assert.Equal(column, dgv.CurrentCell.OwningColumn.Name)
        ' BeginEdit(True) selects the cell's content so the new text replaces it; it returns False
        ' for a cell that cannot be edited.
        Assert.True(dgv.BeginEdit(True))
        ' Text cells host an editing control, check box cells have none, so their value is set
        ' through IDataGridViewEditingCell with "True" or "False" turned into a Boolean by CBool.
        If dgv.EditingControl IsNot Nothing Then
            dgv.EditingControl.Text = text
        Else
            CType(dgv.CurrentCell, IDataGridViewEditingCell).EditingCellFormattedValue = CBool(text)
        End If
        ' Marking the cell dirty makes the grid treat the edit as a change, so EndEdit commits it;
        ' False from EndEdit means the value was refused.
        dgv.NotifyCurrentCellDirty(True)
        Assert.True(dgv.EndEdit())
    End Sub

    ''' <summary>
    ''' Åpner registeret, skriver radene inn i ny-raden og lagrer med knappen save; åpner igjen og
    ''' ser at radene står der, endrer første rad (kolonne edit), sletter siste rad og lagrer; åpner
    ''' igjen og ser resultatet. Første kolonne er nøkkelen radene kjennes igjen på.
    ''' </summary>
    Private Shared Sub AddEditDelete(Of TForm As {Form, New})(ByVal save As String, ByVal columns As String(), ByVal rows As String()(), ByVal edit As String, ByVal newText As String)
        NewDatabase()
        ' Rows are keyed by the formatted text of the first column, and the new-row placeholder is
        ' left out; two rows with the same key would make ToDictionary throw.
        Dim shown = Function(f As TForm) As Dictionary(Of String, String())
                        f.Show()
                        Pump()
                        Dim dgv = CType(f.Controls("DataGridView1"), DataGridView)
                        Return dgv.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).ToDictionary(
                            Function(r) CStr(r.Cells(columns(0)).FormattedValue),
                            Function(r) columns.Select(Function(c) CStr(r.Cells(c).FormattedValue)).ToArray)
                    End Function

        Using f As New TForm
            ' A fresh database gives an empty register.
            Assert.Empty(shown(f))
            Dim dgv = CType(f.Controls("DataGridView1"), DataGridView)
            For Each values In rows
                ' The new row's index is taken once, so every column of the values goes into the
                ' same row even after the grid adds the next empty row below it.
                Dim row = dgv.NewRowIndex
                For i = 0 To columns.Length - 1
                    Type(dgv, row, columns(i), values(i))
                Next
            Next
            ' Moving back to the first row leaves the last typed row, so it is committed before
            ' the save button runs.
            dgv.CurrentCell = dgv.Rows(0).Cells(columns(0))
            CType(f.Controls(save), Button).PerformClick()
        End Using

        Using f As New TForm
            Dim saved = shown(f)
            Assert.Equal(rows.Length, saved.Count)
            For Each values In rows
                ' Each saved row is looked up by key and compared column by column with what was
                ' typed.
                Assert.Equal(values, saved(values(0)))
            Next
            Dim dgv = CType(f.Controls("DataGridView1"), DataGridView)
            ' The row is found by key, since the register may load rows in another order than they
            ' were typed.
            Dim first = dgv.Rows.Cast(Of DataGridViewRow).First(Function(r) CStr(r.Cells(columns(0)).FormattedValue) = rows(0)(0)).Index
            Type(dgv, first, edit, newText)
            ' Slett: merk raden og trykk Delete.
            Dim last = dgv.Rows.Cast(Of DataGridViewRow).First(Function(r) CStr(r.Cells(columns(0)).FormattedValue) = rows.Last()(0))
            dgv.CurrentCell = last.Cells(columns(0))
            dgv.ClearSelection()
            last.Selected = True
            ' The protected OnKeyDown of the grid is called by reflection with Delete, which
            ' removes the selected row as the key would.
            GetType(DataGridView).GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(dgv, {New KeyEventArgs(Keys.Delete)})
            dgv.CurrentCell = dgv.Rows(0).Cells(columns(0))
            CType(f.Controls(save), Button).PerformClick()
        End Using

        Using f As New TForm
            Dim saved = shown(f)
            Assert.Equal(rows.Length - 1, saved.Count)
            Assert.False(saved.ContainsKey(rows.Last()(0)))
            ' When the edited column is the key, the row is looked up by its new text, otherwise
            ' by the first row's key; e.g. for countries the row "Norge" at AskGB (position 4)
            ' must read "True".
            Assert.Equal(newText, saved(If(edit = columns(0), newText, rows(0)(0)))(Array.IndexOf(columns, edit)))
        End Using
    End Sub

    <Fact>
    Public Sub DepartmentForm_adds_edits_and_deletes_departments()
        AddEditDelete(Of GaldeRel.DepartmentForm)("Button2", {"DepartmentNo", "Name"}, {({"10", "Butikk"}), ({"20", "Verksted"})}, "Name", "Butikken")
    End Sub

    <Fact>
    Public Sub AcObjectsForm_adds_edits_and_deletes_accounting_objects()
        AddEditDelete(Of GaldeRel.AcObjectsForm)("Button2", {"AcObjectNo", "Name"}, {({"100", "Drift"}), ({"200", "Utvikling"})}, "Name", "Drift og vedlikehold")
    End Sub

    <Fact>
    Public Sub CountriesForm_adds_edits_and_deletes_countries()
        ' AskGB is a check box column, so typing into it takes the CBool branch and compares
        ' "True" and "False" as formatted text.
        AddEditDelete(Of GaldeRel.CountriesForm)("Button3", {"Name", "Alpha2", "Alpha3", "Numeric", "AskGB"}, {({"Norge", "NO", "NOR", "578", "False"}), ({"Sverige", "SE", "SWE", "752", "True"})}, "AskGB", "True")
    End Sub

    <Fact>
    Public Sub ShippingMethodsForm_adds_edits_and_deletes_shipping_methods()
        AddEditDelete(Of GaldeRel.ShippingMethodsForm)("Button2", {"Name"}, {({"Hentes"}), ({"Sendes i posten"})}, "Name", "Hentes i butikken")
    End Sub

    <Fact>
    Public Sub PaymentTermForm_adds_edits_and_deletes_payment_terms()
        AddEditDelete(Of GaldeRel.PaymentTermForm)("Button2", {"Name"}, {({"14 dager netto"}), ({"30 dager netto"})}, "Name", "10 dager netto")
    End Sub

    <Fact>
    Public Sub ProjectsForm_adds_edits_and_deletes_projects()
        AddEditDelete(Of GaldeRel.ProjectsForm)("Button2", {"ProjectNo", "Name", "Description", "Description2"}, {({"P1", "Tak", "Nytt tak", "Sørside"}), ({"P2", "Bad", "Flis", ""})}, "Description2", "Nordside")
    End Sub

    <Fact>
    Public Sub PostalCodesForm_adds_edits_and_deletes_postal_codes()
        ' Postal codes are text keys, so "0150" keeps its leading zero.
        AddEditDelete(Of GaldeRel.PostalCodesForm)("Button3", {"PostalCode", "PostOffice", "MunicipalityName", "CountyName"}, {({"0150", "OSLO", "OSLO", "OSLO"}), ({"5003", "BERGEN", "BERGEN", "VESTLAND"})}, "CountyName", "Oslo")
    End Sub

    ''' <summary>
    ''' Ny mva-sats med pris inkl. mva beholdt: varens nettopris endres først når satsen lagres, og
    ''' ikke når vinduet lukkes med Avbryt.
    ''' </summary>
    <Fact>
    Public Sub VatForm_keeps_the_price_with_vat_only_when_the_new_rate_is_saved()
        NewDatabase()
        Dim v As New Vat With {.Name = "Høy", .Percentage = 25}
        v.Save()
        Dim pg As New PostingGroup With {.Name = "Varer", .VatTax = True}
        pg.Vat1.ID = v.ID
        pg.Save()
        Dim a As New Article With {.ArticleNo = "100", .Name = "Vare 100", .NetPrice = 100}
        a.PostingGroup.ID = pg.ID
        a.Save()
        Dim shown As New List(Of String)
        ' Button1 closes without saving and Button2 saves; the same list collects the confirmation
        ' text from both rounds.
        For Each button In {"Button1", "Button2"}
            Using f As New GaldeRel.VatForm
                f.Show()
                Pump()
                ' The answer is registered before typing, so the rate-change question is answered
                ' Yes wherever it appears.
                AnswerMessageBoxes(shown, DialogResult.Yes)
                Type(CType(f.Controls("DataGridView1"), DataGridView), 0, "Percentage", "15")
                CType(f.Controls(button), Button).PerformClick()
            End Using
            If button = "Button1" Then
                Assert.Equal(25D, New Vat(v.ID).Percentage)
                ' After Button1 the rate is still 25 and the net price still 100.
                Assert.Equal(100D, New Article(a.ID).NetPrice)
            End If
        Next
        Assert.Equal({"Mva prosent endring", "Mva prosent endring"}, shown)
        Assert.Equal(15D, New Vat(v.ID).Percentage)
        ' The price with VAT is kept: 100 × 1.25 = 125 before; the new net price is 125 / 1.15 ≈
        ' 108.70, and times 1.15 that gives 125 only after rounding to 2 decimals.
        Assert.Equal(125D, Math.Round(New Article(a.ID).SalesPrice, 2))
    End Sub

    ''' <summary>
    ''' Postens register (tabulatordelt, Windows-1252) gir nye postnummer og nytt poststed på kjente;
    ''' fylket som står, beholdes. "Slett alle" tømmer registeret når det lagres.
    ''' </summary>
    <Fact>
    Public Sub PostalCodesForm_imports_the_register_from_Posten_and_deletes_all()
        NewDatabase()
        ' The known code already has a county, which the import must keep.
        Dim known As New PCKBO.PostalCode With {.PostalCode = "0150", .PostOffice = "OSLO SENTRUM", .CountyName = "Oslo"}
        known.Save()
        Dim file = IO.Path.GetTempFileName()
        ' Two tab-separated lines, one for the known code and one new; written as Windows-1252 so
        ' "Å" is read back as the import expects.
        IO.File.WriteAllText(file, "0150" & vbTab & "OSLO" & vbTab & "0301" & vbTab & "OSLO" & vbTab & "G" & vbCrLf &
                                   "9990" & vbTab & "BÅTSFJORD" & vbTab & "5632" & vbTab & "BÅTSFJORD" & vbTab & "B" & vbCrLf, System.Text.Encoding.GetEncoding(1252))
        Using f As New GaldeRel.PostalCodesForm
            f.Show()
            Pump()
            ' ImportPostalCodes is non-public and takes the file path, so it is called by
            ' reflection; Button3 then saves.
            GetType(GaldeRel.PostalCodesForm).GetMethod("ImportPostalCodes", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f, {file})
            CType(f.Controls("Button3"), Button).PerformClick()
        End Using
        IO.File.Delete(file)
        Dim codes = New SmartList(Of PCKBO.PostalCode)(True)
        ' The known 0150 takes OSLO as post office and municipality but keeps its county, and the
        ' new 9990 comes in with no county.
        Assert.Equal({"0150|OSLO|OSLO|Oslo", "9990|BÅTSFJORD|BÅTSFJORD|"}, codes.Select(Function(p) String.Join("|", p.PostalCode, p.PostOffice, p.MunicipalityName, p.CountyName)).ToArray)

        Using f As New GaldeRel.PostalCodesForm
            f.Show()
            Pump()
            ' Button5 empties the register and Button3 saves it empty.
            CType(f.Controls("Button5"), Button).PerformClick()
            CType(f.Controls("Button3"), Button).PerformClick()
        End Using
        Assert.Empty(New SmartList(Of PCKBO.PostalCode)(True))
    End Sub

    ''' <summary>Skriver i feltet og trykker Enter, som flytter til neste felt (skjemaets egen KeyDown).</summary>
    Private Shared Sub Enter(ByVal f As Form, ByVal name As String, ByVal text As String)
        ' The field gets focus first, so the form's Enter handling acts on this field.
        f.Controls(name).Focus()
        f.Controls(name).Text = text
        PressEnter(f)
    End Sub

    Private Shared Sub PressEnter(ByVal f As Form)
        ' Form.OnKeyDown is protected, so it is called by reflection, and Pump runs after each
        ' key.
        GetType(Form).GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f, {New KeyEventArgs(Keys.Enter)})
        Pump()
    End Sub

    ''' <summary>
    ''' To nye prosjekter i prosjektskjermbildet med "Automatisk nytt nr." får nummer 1 og 2; navn,
    ''' datoer, pris og status står i registeret. Et passivt prosjekt er bare med i listen når alle
    ''' vises.
    ''' </summary>
    <Fact>
    Public Sub ProjectForm_numbers_new_projects_and_ProjectsForm_shows_passive_ones_on_request()
        NewDatabase()
        For Each p In {({"Tak", "2025-03-01", "1500"}), ({"Bad", "", ""})}
            Using f As New GaldeRel.ProjectForm
                f.Show()
                ' The form is activated so that Focus on its fields takes hold.
                f.Activate()
                Pump()
                Enter(f, "TextBox2", p(0))
                ' Empty values are skipped, so the second project is saved with no dates and no
                ' price.
                If p(1) <> "" Then Enter(f, "C1DateEdit2", p(1))
                If p(2) <> "" Then Enter(f, "TextBox8", p(2))
                If p(0) = "Bad" Then
                    Dim status = CType(f.Controls("ComboBox10"), ComboBox)
                    status.Focus()
                    ' The passive status is picked in the combo box and confirmed with Enter like
                    ' the other fields.
                    status.SelectedItem = ActivePassivEnum.Passive
                    PressEnter(f)
                End If
                CType(f.Controls("Button4"), Button).PerformClick()
            End Using
        Next
        ' "1=1" loads every project, keyed by number.
        Dim projects = New SmartList(Of Project)("1=1").ToDictionary(Function(p) p.ProjectNo)
        Assert.Equal({"1", "2"}, projects.Keys.OrderBy(Function(k) k).ToArray)
        Assert.Equal("Tak", projects("1").Name)
        Assert.Equal(New Date(2025, 3, 1), projects("1").StartDate.Value)
        Assert.Equal(1500D, projects("1").AgreedPrice)
        Assert.Equal(ActivePassivEnum.Passive, projects("2").Status)

        Using f As New GaldeRel.ProjectsForm
            f.Show()
            Pump()
            Dim dgv = CType(f.Controls("DataGridView1"), DataGridView)
            ' The passive project is hidden until Button6 shows all projects.
            Assert.Equal({"Tak"}, dgv.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).Select(Function(r) CStr(r.Cells("Name").Value)).ToArray)
            CType(f.Controls("Button6"), Button).PerformClick()
            Assert.Equal({"Tak", "Bad"}, dgv.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).Select(Function(r) CStr(r.Cells("Name").Value)).ToArray)
        End Using
    End Sub

    ''' <summary>
    ''' Et prosjekt uten navn, eller uten nummer når det ikke får nummer automatisk, kan ikke lagres;
    ''' statistikkens prosjekt (som ikke skal opprettes) bytter til prosjektet med nummeret som skrives.
    ''' </summary>
    <Fact>
    Public Sub A_project_needs_name_and_number_and_a_typed_number_finds_the_project()
        NewDatabase()
        Dim p As New Project With {.ProjectNo = "7"}
        Assert.False(p.IsValid)
        ' The name is checked before the number, so a project with only a number reports the
        ' missing name.
        Assert.Equal("Prosjektet må ha et navn", p.Error)
        p.Name = "Garasje"
        p.ProjectNo = ""
        Assert.Equal("Prosjektet må ha et prosjektnummer", p.Error)
        ' AutoNewNo makes a missing number acceptable, and the first save in a fresh database
        ' gives number "1".
        p.AutoNewNo = True
        Assert.True(p.IsValid)
        p.Save()
        Assert.Equal("1", p.ProjectNo)

        Dim statistics As New Project
        ' With creation denied, setting ProjectNo loads the project with that number, and an
        ' unknown number leaves ID 0 instead of starting a new project.
        statistics.SetDenyCreate(True)
        statistics.ProjectNo = "1"
        Assert.Equal(p.ID, statistics.ID)
        Assert.Equal("Garasje", statistics.Name)
        statistics.ProjectNo = "99"
        Assert.Equal(0, statistics.ID)
    End Sub

    ''' <summary>
    ''' Prosjektrapporten (regneark i Excels XML-format) har prosjektets opplysninger, ordrelinjene
    ''' som er ført på prosjektet, og summen av dem.
    ''' </summary>
    <Fact>
    Public Sub The_project_report_holds_the_project_and_its_order_lines()
        NewDatabase()
        Dim p As New Project With {.Name = "Tak", .AutoNewNo = True, .AgreedPrice = 20000}
        p.Save()
        Dim o As New Order
        o.Project.ID = p.ID
        Dim article As New Article With {.ArticleNo = "T1", .Name = "Takstein"}
        article.Save()
        Dim line As New OrderLine(o)
        line.ArticleNo = "T1"
        line.Count = 100
        line.Price = 25
        o.OrderLines.Add(line)
        o.Save()

        ' GenerateExcelFile returns the path of an XML spreadsheet; each Row becomes an array of
        ' its cell texts in the spreadsheet namespace.
        Dim file = Project.GenerateExcelFile(p)
        Dim ss As Xml.Linq.XNamespace = "urn:schemas-microsoft-com:office:spreadsheet"
        Dim rows = Xml.Linq.XDocument.Load(file).Descendants(ss + "Row").Select(Function(r) r.Elements(ss + "Cell").Select(Function(c) c.Value).ToArray).ToList
        IO.File.Delete(file)
        Assert.Contains(rows, Function(r) r.SequenceEqual({"Navn", "Tak"}))
        Assert.Contains(rows, Function(r) r.SequenceEqual({"Avtalt pris", "20000"}))
        ' The order-line row holds the article name and has the order's ID in its second cell.
        Assert.Contains(rows, Function(r) r.Contains("Takstein") AndAlso r(1) = CStr(o.ID))
        Assert.Equal("Sum", rows.Last().First())
        ' 100 × 25 gives 2500; the invariant culture parses the sum whatever the machine's decimal
        ' separator is.
        Assert.Equal(2500D, Decimal.Parse(rows.Last().Last(), Globalization.CultureInfo.InvariantCulture))
    End Sub

    <Fact>
    Public Sub UBL_keeps_only_the_digits_of_an_organisation_number()
        Assert.Equal("987654321", UBL.GetOnlyDigits("NO 987 654 321 MVA"))
        ' Nothing gives an empty string rather than Nothing.
        Assert.Equal(String.Empty, UBL.GetOnlyDigits(Nothing))
    End Sub
End Class
