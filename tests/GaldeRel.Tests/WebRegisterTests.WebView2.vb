Imports System.Reflection
Imports PCKBO

''' <summary>
''' WebRegister3 åpnet som Navigation åpner kassen (egen tråd, Application.Run) der WebView2-motoren
''' mangler: programmets start skjuler nettleseren ved første maling, og kassen selger gjennom sin
''' OrderWrapper slik sidens skript gjør.
''' </summary>
Public Class WebRegister3Tests

    <Fact>
    Public Sub WebRegister3_opens_on_its_own_thread_without_the_runtime_and_sells_through_its_OrderWrapper()
        NewDatabase()
        Call New Article With {.ArticleNo = "100", .Name = "Vare 100", .NetPrice = 100}.Save()
        ' The message filter type is nested and not public, so it is created through its
        ' non-public constructor and registered before the form thread starts.
        Dim missing = CType(Activator.CreateInstance(GetType(GaldeRel.Navigation).Assembly.GetType("GaldeRel.My.MyApplication+WebView2Missing", True), True), IMessageFilter)
        Application.AddMessageFilter(missing)
        Dim hidden As Boolean, added As Boolean, amount As Decimal
        Try
            ' The form runs on its own STA thread with its own message loop; the timer is made and
            ' started on that thread so its ticks run in that loop.
            Dim th As New Threading.Thread(Sub()
                                               Dim f As New GaldeRel.WebRegister3("about:blank")
                                               Dim t As New Timer With {.Interval = 50}
                                               AddHandler t.Tick, Sub()
                                                                      ' The timer waits until the form is visible and
                                                                      ' WebView21 is hidden, then sells once and closes
                                                                      ' the form, which ends Application.Run and with it
                                                                      ' the thread.
                                                                      If Not f.Visible OrElse f.Controls.Find("WebView21", True)(0).Visible Then Return
                                                                      t.Stop()
                                                                      hidden = True
                                                                      Dim w As New GaldeRel.WebRegister3.OrderWrapper(AddressOf f.Close)
                                                                      added = w.AddOrderLine("100")
                                                                      ' The article has no posting group here, and the
                                                                      ' amount read from the wrapper's mOrder is its net
                                                                      ' price, 100.
                                                                      amount = CType(w.GetType.GetProperty("mOrder", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(w), Order).Amount
                                                                      f.Close()
                                                                  End Sub
                                               t.Start()
                                               Application.Run(f)
                                           End Sub)
            th.SetApartmentState(Threading.ApartmentState.STA)
            th.Start()
            ' Join waits up to 120 seconds; the flags written on the form thread are read only
            ' after it returns.
            Assert.True(th.Join(120000), "WebRegister3 ble ikke lukket")
        Finally
            ' Removing the filter in Finally keeps it from reaching later tests.
            Application.RemoveMessageFilter(missing)
        End Try
        Assert.True(hidden)
        Assert.True(added)
        Assert.Equal(100D, amount)
    End Sub
End Class
