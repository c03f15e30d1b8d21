Imports System.Reflection
Imports PELLANOR
Imports PCKBO

''' <summary>
''' Kassen (orderform), åpnet direkte i en ny database (lisensen holder den ellers stengt): første
''' start med valg av maskintype, innlogging, varer, linjer, kunde, parkering, kontantsalg og
''' favorittenes kommandospråk.
''' </summary>
Public Class TillTests

    ''' <summary>
    ''' Mva 25 %, varene 100 (100 kr, strekkode 0012345678905) og 200 (200 kr), kontantkunde 1,
    ''' kunden 2 og selgeren Kari uten passord.
    ''' </summary>
    Private Shared Sub FillDatabase()
        ' Each call starts from a new database so tests share no rows; objects are saved in
        ' dependency order, VAT before posting group before articles.
        NewDatabase()
        Dim v As New Vat With {.Name = "Høy", .Percentage = 25}
        v.Save()
        Dim pg As New PostingGroup
        pg.Vat1.ID = v.ID
        pg.Save()
        For Each num In {"100", "200"}
            ' NetPrice comes from the article number, so 100 costs 100 and 200 costs 200 before
            ' the 25 % VAT, that is 125 and 250.
            Dim a As New Article With {.ArticleNo = num, .Name = "Vare " & num, .NetPrice = CDec(num)}
            a.PostingGroup.ID = pg.ID
            ' Only article 100 gets the barcode, which lets a test scan the same article both by
            ' number and by barcode.
            If num = "100" Then
                Dim ean As New EanNo(a)
                ean.EanNo = "0012345678905"
                a.EanNos.Add(ean)
            End If
            a.Save()
            a.AcceptChanges()
        Next
        ' AutoNewNo gives each customer a number, and the first customer's number becomes the
        ' setup's cash customer.
        Dim cash As New Customer With {.Name = "Kontant", .AutoNewNo = True}
        cash.Save()
        Dim c As New Customer With {.Name = "Ola Nordmann", .AutoNewNo = True}
        c.Save()
        Dim s As New Setup
        s.CashCustomer = cash.CustomerNo
        s.Save()
        ' The only employee, active and without a password; the first-start test expects the till
        ' to log this employee in.
        Dim emp As New Employee With {.Name = "Kari", .Active = True}
        emp.Save()
    End Sub

    ''' <summary>
    ''' Åpner kassen; ved første start velges maskintypen "Ordercomputer" i DaysTakingGroupForm.
    ''' </summary>
    Private Shared Function OpenTill() As GaldeRel.orderform
        ' The machine type handler is registered before the till is created; it finds the index of
        ' the combo item whose key is Ordercomputer, since the items are key-value pairs, and
        ' confirms with Button1.
        WhenShown(Of GaldeRel.DaysTakingGroupForm)(Sub(f)
                                                      Dim cb = Prop(Of ComboBox)(f, "ComboBox1")
                                                      cb.SelectedIndex = cb.Items.Cast(Of KeyValuePair(Of MachineType, String)).ToList.FindIndex(Function(p) p.Key = MachineType.Ordercomputer)
                                                      Prop(Of Button)(f, "Button1").PerformClick()
                                                  End Sub)
        Dim till As New GaldeRel.orderform
        till.Show()
        Pump()
        Return till
    End Function

    Private Shared Function Prop(Of T)(ByVal o As Object, ByVal name As String) As T
        ' Reads a property by name, public or not; an unknown name makes GetProperty return
        ' Nothing and the GetValue call throw.
        Return CType(o.GetType.GetProperty(name, BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.Public).GetValue(o), T)
    End Function

    Private Shared Function AllText(ByVal c As Control) As String
        ' Gathers the text of a control and all its descendants depth first, one per line; a
        ' control without children still ends with a line feed, since joining an empty list gives
        ' an empty string.
        Return c.Text & vbLf & String.Join(vbLf, c.Controls.Cast(Of Control).Select(Function(x) AllText(x)))
    End Function

    Private Shared Function [Call](ByVal till As GaldeRel.orderform, ByVal name As String, ParamArray args As Object()) As Object
        ' Invokes a till method by name, public or not, and returns its result, Nothing for a Sub;
        ' an overloaded name makes GetMethod throw because it cannot choose.
        Return GetType(GaldeRel.orderform).GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.Public).Invoke(till, args)
    End Function

    Private Shared Function Field(Of T)(ByVal till As GaldeRel.orderform, ByVal name As String) As T
        ' Reads an instance field of the till by name, public or not, converted to T.
        Return CType(GetType(GaldeRel.orderform).GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.Public).GetValue(till), T)
    End Function

    ''' <summary>Skriver i varefeltet og trykker Enter.</summary>
    Private Shared Sub Scan(ByVal till As GaldeRel.orderform, ByVal text As String)
        Find(Of TextBox)(till, "TextBox2").Text = text
        ' OnKeyDown is protected, so it is reached through reflection on Control to run the text
        ' box's key handling as if Enter were pressed.
        GetType(Control).GetMethod("OnKeyDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Find(Of TextBox)(till, "TextBox2"), {New KeyEventArgs(Keys.Enter)})
        Pump()
    End Sub

    <Fact>
    Public Sub The_first_start_asks_the_machine_type_and_the_only_employee_is_logged_in()
        FillDatabase()
        Using till = OpenTill()
            Assert.True(till.Visible)
            Dim dtg As New DaysTakingGroup
            ' The first start stored a days-taking group for the Ordercomputer machine type, found
            ' here by a filter on its numeric value.
            Assert.True(dtg.Fetch("MachineType=" & CInt(MachineType.Ordercomputer)))
            Assert.Equal(2000D, dtg.CashBalance)
            Assert.Equal("Kari", till.mOrder.Employee.Name)
            Assert.Equal("Kari", Find(Of TextBox)(till, "TextBox4").Text)
        End Using
    End Sub

    <Fact>
    Public Sub Articles_by_number_and_barcode_lines_changed_and_deleted_and_a_customer_set()
        FillDatabase()
        Using till = OpenTill()
            Scan(till, "100")
            ' The barcode finds article 100 again, which adds to the existing line instead of
            ' making a new one.
            Scan(till, "0012345678905")
            Scan(till, "3*200")
            ' Samme vare to ganger gir én linje med antall 2.
            Assert.Equal(2, till.mOrder.OrderLines.Count)
            Assert.Equal(2D, till.mOrder.OrderLines(0).Count)
            Assert.Equal(3D, till.mOrder.OrderLines(1).Count)
            ' 2 × 125 + 3 × 250 med mva.
            Assert.Equal(1000D, till.mOrder.Amount)

            ' %%a, %%p and %%% set count, price and discount percent on the active line, which is
            ' the 200 line because it was added last.
            [Call](till, "ExecuteCommand", "%%a1")
            [Call](till, "ExecuteCommand", "%%p200")
            [Call](till, "ExecuteCommand", "%%%10")
            ' Siste linje: 1 × 200 - 10 %.
            Assert.Equal(180D, till.mOrder.OrderLines(1).Amount)
            ' 250 from the first line plus the 180 line gives 430.
            Assert.Equal(430D, till.mOrder.Amount)

            Dim grid = Find(Of DataGridView)(till, "DataGridView1")
            ' Deleting acts on the row of the current cell; Button5_Click is called directly with
            ' the till as sender.
            grid.CurrentCell = grid.Rows(0).Cells("ArticleNo")
            [Call](till, "Button5_Click", till, EventArgs.Empty)
            Assert.Equal(1, till.mOrder.OrderLines.Count)
            Assert.Equal("200", till.mOrder.OrderLines(0).ArticleNo)

            Dim c As New Customer
            Assert.True(c.Fetch("Name='Ola Nordmann'"))
            Find(Of TextBox)(till, "TextBox1").Text = CStr(c.CustomerNo)
            ' Enter in the customer number box sets the order's customer and fills the name box
            ' TextBox3.
            GetType(Control).GetMethod("OnKeyDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Find(Of TextBox)(till, "TextBox1"), {New KeyEventArgs(Keys.Enter)})
            Assert.Equal(c.ID, till.mOrder.Customer.ID)
            Assert.Equal("Ola Nordmann", Find(Of TextBox)(till, "TextBox3").Text)
        End Using
    End Sub

    <Fact>
    Public Sub An_article_that_does_not_exist_gives_the_tills_message()
        FillDatabase()
        Using till = OpenTill()
            Dim message As String = Nothing
            ' Setting DialogResult closes the message box so Scan can return; its text is
            ' collected first.
            WhenShown(Of Touch.MessageBox)(Sub(f)
                                               message = AllText(f)
                                               f.DialogResult = DialogResult.OK
                                           End Sub)
            Scan(till, "999")
            Assert.Equal(0, till.mOrder.OrderLines.Count)
            Assert.Contains("Finner ikke varen 999", message)
        End Using
    End Sub

    <Fact>
    Public Sub An_order_is_parked_and_recalled()
        FillDatabase()
        Using till = OpenTill()
            Scan(till, "100")
            ' ParkOrder returns the stored id and leaves an empty order that keeps the logged-in
            ' employee; the parked order's OrderType is 0.
            Dim id = CInt([Call](till, "ParkOrder"))
            Assert.True(id > 0)
            Assert.Equal(0, till.mOrder.OrderLines.Count)
            Assert.Equal("Kari", till.mOrder.Employee.Name)
            Assert.Equal(0, CInt(New Order(id).OrderType))

            ' %%d followed by the id brings the parked order back with its line.
            [Call](till, "ExecuteCommand", "%%d" & id)
            Assert.Equal(id, till.mOrder.ID)
            Assert.Equal(1, till.mOrder.OrderLines.Count)
        End Using
    End Sub

    <Fact>
    Public Sub A_cash_sale_is_saved_with_its_lines_and_shows_in_the_figures()
        FillDatabase()
        Using till = OpenTill()
            Scan(till, "2*100")
            ' SaveCashOrder returns the saved id; that order has OrderType 1 and one line of 2 ×
            ' 125 = 250, and the till moves on to an empty order.
            Dim id = CInt([Call](till, "SaveCashOrder"))
            Dim o As New Order(id)
            Assert.Equal(1, CInt(o.OrderType))
            Assert.Equal(1, o.OrderLines.Count)
            Assert.Equal(250D, o.Amount)
            Assert.Equal(0, till.mOrder.OrderLines.Count)
            Assert.Equal(id, Field(Of Integer)(till, "mLastOrderSpecId"))

            ' Today's turnover includes the sale just saved, 250.
            Dim perDay = GaldeRel.StatisticsCompareForm.TurnoverPerDay(Date.Today, Date.Today)
            Assert.Equal(250D, perDay(Date.Today))
        End Using
    End Sub

    <Fact>
    Public Sub Cancel_keeps_the_order_in_progress_when_the_last_order_is_asked_for()
        FillDatabase()
        Using till = OpenTill()
            Scan(till, "2*100")
            Dim id = CInt([Call](till, "SaveCashOrder"))
            Scan(till, "100")
            ' Cancel on the question from OpenLastOrder must keep the new order with one of
            ' article 100 instead of loading the saved one.
            WhenShown(Of Touch.MessageBox)(Sub(m) m.DialogResult = DialogResult.Cancel)
            [Call](till, "OpenLastOrder")
            Pump()
            Assert.NotEqual(id, till.mOrder.ID)
            Assert.Equal(1D, till.mOrder.OrderLines.Single.Count)
        End Using
    End Sub

    <Fact>
    Public Sub A_command_without_prefix_is_an_article_and_unknown_commands_are_refused()
        FillDatabase()
        Using till = OpenTill()
            ' Text without a % prefix is handled like a scanned article, here 2 of article 100.
            [Call](till, "ExecuteCommand", "2*100")
            Assert.Equal(2D, till.mOrder.OrderLines(0).Count)
            [Call](till, "ExecuteCommand", "%%rBord 4")
            Assert.Equal("Bord 4", till.mOrder.Reference)
            ' Kundens favoritt og kundeetiketten gir %K og kundenr; %H bytter favorittgruppe.
            Dim c As New Customer
            Assert.True(c.Fetch("Name='Ola Nordmann'"))
            Scan(till, "%K" & c.CustomerNo)
            Assert.Equal(c.ID, till.mOrder.Customer.ID)
            ' %H3 switches the favourites panel to group 3.
            [Call](till, "ExecuteCommand", "%H3")
            Assert.Equal(3, Find(Of Touch.Favourites)(till, "Favourites1").Group)
            Dim refused = False
            ' An unknown command such as %%x is refused with a message box, which this handler
            ' answers OK.
            WhenShown(Of Touch.MessageBox)(Sub(f)
                                               refused = True
                                               f.DialogResult = DialogResult.OK
                                           End Sub)
            [Call](till, "ExecuteCommand", "%%x")
            Assert.True(refused)
            ' Ny ordre spør først, siden ordren har linjer; uten linjer gjør endringskommandoene ingenting.
            WhenShown(Of Touch.MessageBox)(Sub(f) f.DialogResult = DialogResult.OK)
            [Call](till, "ExecuteCommand", "%%n")
            Assert.Equal(0, till.mOrder.OrderLines.Count)
            [Call](till, "ExecuteCommand", "%%a5")
            Assert.Equal(0, till.mOrder.OrderLines.Count)
        End Using
    End Sub

    <Fact>
    Public Sub Mix_and_match_is_reckoned_again_when_the_lines_change()
        FillDatabase()
        Dim rabatt As New Article With {.ArticleNo = "RABATT", .Name = "Rabatt", .DoNotAskForPrice = True}
        rabatt.PostingGroup.ID = New Article("100").PostingGroup.ID
        rabatt.Save()
        ' Any two of articles 100 and 200 for a fixed 300.
        Dim c As New ComboDiscount With {.Name = "2 for 300", .Count = 2, .DiscountType = DiscountTypeEnum.FixedPrice, .Amount = 300D, .Priority = 1}
        c.Article.ID = rabatt.ID
        c.ComboDiscountLines.AddNew().Article.ID = New Article("100").ID
        c.ComboDiscountLines.AddNew().Article.ID = New Article("200").ID
        c.Save()
        Using till = OpenTill()
            Scan(till, "100")
            Assert.Equal(125D, till.mOrder.Amount)
            Scan(till, "200")
            ' 125 + 250 for 300: én rabattlinje på -75.
            Assert.Equal(300D, till.mOrder.Amount)
            Assert.Equal("2 for 300", till.mOrder.OrderLines.Single(Function(l) l.ArticleNo = "RABATT").Description)
            ' The line is removed from the collection directly, not through the till, and the
            ' discount still goes, so the offer is reckoned again on the list change itself.
            till.mOrder.OrderLines.Remove(till.mOrder.OrderLines.First(Function(l) l.ArticleNo = "200"))
            Assert.DoesNotContain(till.mOrder.OrderLines, Function(l) l.ArticleNo = "RABATT")
            Assert.Equal(125D, till.mOrder.Amount)
        End Using
    End Sub

    <Fact>
    Public Sub The_count_commands_set_add_and_subtract_on_the_active_line()
        FillDatabase()
        Using till = OpenTill()
            Scan(till, "100")
            ' * with a number sets the count, *+ adds and *- subtracts: 5, then 5 + 2 = 7, then 7
            ' - 3 = 4.
            Scan(till, "*5")
            Assert.Equal(5D, till.mOrder.OrderLines(0).Count)
            Scan(till, "*+2")
            Assert.Equal(7D, till.mOrder.OrderLines(0).Count)
            Scan(till, "*-3")
            Assert.Equal(4D, till.mOrder.OrderLines(0).Count)
            ' With a space, * -1 sets the count to -1 instead of subtracting 1 from 4, and the
            ' order still has a single line.
            Scan(till, "* -1")
            Assert.Equal(-1D, till.mOrder.OrderLines(0).Count)
            Assert.Equal(1, till.mOrder.OrderLines.Count)
        End Using
    End Sub
End Class
