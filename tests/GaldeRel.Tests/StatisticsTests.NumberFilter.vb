Imports PELLANOR
Imports PCKBO

Partial Public Class StatisticsTests

    ''' <summary>
    ''' Tallfilteret "Antall ≥ 2" settes og statistikken kjøres; så Tallfilter → Nullstill → OK: feltene
    ''' står tomme, knappen er ikke lenger rød, og resultatet er ufiltrert (issue 36).
    ''' </summary>
    <Fact>
    Public Sub Nullstill_clears_the_number_filter_and_the_result()
        NewDatabaseWithSales()
        Using f As New GaldeRel.StatisticsForm
            f.Show()
            Pump()
            WhenShown(Of GaldeRel.StatisticsNumberFiltersForm)(Sub(n)
                                                                   Dim panel = Find(Of Panel)(n, "Panel1")
                                                                   panel.Controls.OfType(Of ComboBox).First.SelectedItem = CompareOperator.GreaterOrEqual
                                                                   Dim txt = panel.Controls.OfType(Of TextBox).First
                                                                   txt.Focus()
                                                                   txt.Text = "2"
                                                                   Find(Of Button)(n, "Button1").Focus()
                                                                   Find(Of Button)(n, "Button1").PerformClick()
                                                               End Sub, Modal)
            Find(Of Button)(f, "Button18").PerformClick()
            Run(f, Today, Today.AddDays(1).AddMinutes(-1), {StatisticsGroupItems.Employee}, {StatisticsValueItems.Count})
            Assert.False(Rows(f, 1).ContainsKey("Ola"))

            Dim shownOperator As Object = Nothing, shownValue As String = Nothing
            WhenShown(Of GaldeRel.StatisticsNumberFiltersForm)(Sub(n)
                                                                   Dim panel = Find(Of Panel)(n, "Panel1")
                                                                   Find(Of Button)(n, "Button2").PerformClick()
                                                                   shownOperator = panel.Controls.OfType(Of ComboBox).First.SelectedItem
                                                                   shownValue = panel.Controls.OfType(Of TextBox).First.Text
                                                                   Find(Of Button)(n, "Button1").Focus()
                                                                   Find(Of Button)(n, "Button1").PerformClick()
                                                               End Sub, Modal)
            Find(Of Button)(f, "Button18").PerformClick()
            Assert.Equal(CompareOperator.Equal, shownOperator)
            Assert.Equal("", shownValue)
            Assert.NotEqual(Drawing.Color.Red, Find(Of Button)(f, "Button18").ForeColor)
            Find(Of Button)(f, "Button1").PerformClick()
            Dim counts = Rows(f, 1)
            Assert.Equal(2D, counts("Kari"))
            Assert.Equal(2D, counts("Ola"))
        End Using
    End Sub
End Class
