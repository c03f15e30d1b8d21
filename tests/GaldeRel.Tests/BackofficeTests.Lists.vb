Imports PCKBO

''' <summary>
''' Listene i bakkontoret: kolonnene skjemaene navngir har norske overskrifter, underlister
''' er knapper og håndterminalordrenes type vises med navn; en feilskrevet ordrefil får sin melding.
''' </summary>
Partial Public Class BackofficeTests

    ''' <summary>Viser skjemaet og gir overskriftene på kolonnene, med "knapp:" foran en listeknapp.</summary>
    Private Shared Function Headers(ByVal f As Form, ByVal grid As String, ByVal ParamArray columns As String()) As String()
        ' The Using block disposes the form when the headers have been read, so each call shows
        ' and throws away its own form and several calls can open the same form type one after
        ' another.
        Using f
            f.Show()
            Pump()
            Dim g = Find(Of DataGridView)(f, grid)
            ' A button column gives a header such as "knapp:Innbetalinger"; a column name the grid
            ' lacks makes g.Columns(c) Nothing, so HeaderText throws instead of leaving a gap in
            ' the array.
            Return columns.Select(Function(c) If(TypeOf g.Columns(c) Is DataGridViewButtonColumn, "knapp:", "") & g.Columns(c).HeaderText).ToArray
        End Using
    End Function

    <Fact>
    Public Sub The_named_columns_show_Norwegian_captions_and_lists_as_buttons()
        NewDatabase()
        Dim c = NewCustomer()
        ' The customer, the project, the two handheld orders and the invoiced order give the forms
        ' below rows to bind; the project's ID is handed to the statistics form.
        Dim p As New Project With {.Name = "Tak", .AutoNewNo = True}
        p.Save()
        Call New HandheldOrder().Save()
        ' The second handheld order has the Offline type, so the handheld grid has a default-typed
        ' row and an Offline row to format.
        Call New HandheldOrder With {.OrderType = HandheldOrderTypeEnum.Offline}.Save()
        Dim o = NewOrder(OrderType.OrderTemplate, c.ID, 1)
        o.SetInvoiceNo(1001)
        o.Save()
        ' Kundereskontroen lager purregrunnlaget første gang og sier fra om det.
        AnswerMessageBox(New List(Of String))
        Assert.Equal({"knapp:Innbetalinger"}, Headers(New GaldeRel.CustomerLedgersForm(c.ID), "DataGridViewRemap1", "Payments"))
        Assert.Equal({"knapp:Innbetalinger", "knapp:Ordrer"}, Headers(New GaldeRel.CustomerLedgersForm(c.ID), "DataGridViewRemap2", "Payments", "Orders"))
        Assert.Equal({"knapp:Ordrelinjer"}, Headers(New GaldeRel.EmployeeCashSalesOfTodayForm(NewEmployee(), False), "DataGridView1", "OrderLines"))
        Assert.Equal({"knapp:Ordrelinjer"}, Headers(New GaldeRel.ProjectStatisticsForm With {.ProjectID = p.ID}, "DataGridViewRemap1", "OrderLines"))
        Assert.Equal({"Restbeløp"}, Headers(New GaldeRel.CreditNotesForm, "DataGridView1", "RefundAmount"))
        Assert.Equal({"Kan ikke slettes"}, Headers(New GaldeRel.JoinCustomersForm, "DataGridViewRemap1", "CannotRemove"))
        Using f As New GaldeRel.HandheldOrdersForm
            f.Show()
            Pump()
            ' FormattedValue gives the type as a name: the default-typed order reads "Ingen" and
            ' the Offline one "Varemottak", in the grid's row order.
            Assert.Equal({"Ingen", "Varemottak"}, Find(Of DataGridView)(f, "DataGridViewRemap1").Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells("OrderType").FormattedValue)))
        End Using
    End Sub

    <Fact>
    Public Sub ImportOrderForm_answers_a_mistyped_path_with_its_message()
        NewDatabase()
        ' A new GUID in the temp folder gives a path no file has, so the import must fail on the
        ' missing file.
        Dim file = IO.Path.Combine(IO.Path.GetTempPath, "ordre-" & Guid.NewGuid.ToString("N") & ".xml")
        Dim message As String = Nothing
        WhenShown(Of Form)(Sub(m)
                               ' The message box is a form whose type is named MessageBoxForm, and
                               ' its body text sits in the non-public field msgbox_text, read by
                               ' reflection; caption and body are joined with ": " as the
                               ' assertion expects.
                               message = m.Text & ": " & CStr(m.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(m))
                               ' Setting DialogResult closes the modal box, so PerformClick can
                               ' return.
                               m.DialogResult = DialogResult.OK
                           End Sub, Function(m) m.GetType.Name = "MessageBoxForm")
        Using f As New GaldeRel.ImportOrderForm
            f.Show()
            Pump()
            Find(Of TextBox)(f, "TextBox1").Text = file
            Find(Of Button)(f, "Button3").PerformClick()
        End Using
        ' The caption is joined to a body that ends with the exact path typed into TextBox1.
        Assert.Equal("Finner ikke ordrefil: Finner ikke filen " & file, message)
    End Sub
End Class
