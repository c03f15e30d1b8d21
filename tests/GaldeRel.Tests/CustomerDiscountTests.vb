Imports PELLANOR
Imports PCKBO

''' <summary>
''' Kunderabatter (CustomerDiscountForm, Admin › Kunder › Kunderabatter) og hvordan ordren bruker dem,
''' i en ny database på SQL Server-stand-in.
''' </summary>
Public Class CustomerDiscountTests

    ''' <summary>Varer med nettopris i en bokføringsgruppe med 25 % mva, i varegruppen når den er gitt.</summary>
    Private Shared Sub Articles(mainGroupID As Integer, ParamArray articles As (No As String, NetPrice As Decimal, NoDiscount As Boolean)())
        ' Each call creates its own 25 % VAT rate and posting group, so all articles from one call
        ' share them; a mainGroupID of 0 or less leaves the article outside any article group.
        Dim vat As New Vat With {.Name = "Høy", .Percentage = 25}
        vat.Save()
        Dim pg As New PostingGroup With {.Name = "Varer"}
        pg.Vat1.ID = vat.ID
        pg.Save()
        For Each x In articles
            Dim a As New Article With {.ArticleNo = x.No, .Name = "Vare " & x.No, .NetPrice = x.NetPrice, .NoDiscount = x.NoDiscount}
            a.PostingGroup.ID = pg.ID
            If mainGroupID > 0 Then a.MainGroup.ID = mainGroupID
            a.Save()
        Next
    End Sub

    <Fact>
    Public Sub A_discount_given_in_CustomerDiscountForm_is_kept_and_lowers_the_customers_order()
        NewDatabase()
        ' A single article at 100 with no article group, so only a discount on this customer and
        ' this exact article can apply.
        Articles(0, ("901", 100D, False))
        Dim c As New Customer With {.Name = "Kari Kunde", .AutoNewNo = True}
        c.Save()
        Using f As New GaldeRel.CustomerDiscountForm
            f.Show()
            Pump()
            ' The new discount goes straight into the list the grid is bound to, with customer and
            ' article set by number; Button2 saves it.
            Dim d = CType(Find(Of DataGridView)(f, "DataGridView1").DataSource, SmartList(Of CustomerDiscount)).AddNew()
            d.Customer.CustomerNo = c.CustomerNo
            d.Article.ArticleNo = "901"
            d.Discount = 10
            Find(Of Button)(f, "Button2").PerformClick()
        End Using
        ' A second, fresh instance of the form must read the discount back from the database, so
        ' the checks below show what was stored.
        Using f As New GaldeRel.CustomerDiscountForm
            f.Show()
            Pump()
            ' Sorteringen finner alle feltene den sorterer på.
            Find(Of Button)(f, "Button4").PerformClick()
            ' The grid's empty placeholder row for new entries is left out, so exactly one saved
            ' discount must remain.
            Dim rows = Find(Of DataGridView)(f, "DataGridView1").Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).ToList
            Assert.Single(rows)
            Assert.Equal("Kari Kunde", rows(0).Cells("Customer.Name").Value)
            Assert.Equal("Vare 901", rows(0).Cells("Article.Name").Value)
            Assert.Equal(10D, CDec(rows(0).Cells("Discount").Value))
        End Using
        Dim o As New Order
        o.Customer.ID = c.ID
        ' Two units at 100 with the stored 10 % off: 2 × 100 × 0.9 = 180.
        o.AddOrderLine("901", 2)
        Assert.Equal(10D, o.OrderLines(0).Discount)
        Assert.Equal(180D, o.OrderLines(0).NetAmount)
    End Sub

    <Fact>
    Public Sub The_most_specific_discount_applies_a_contract_price_sets_the_price_and_articles_without_discount_get_none()
        NewDatabase()
        Dim mg As New MainGroup With {.Name = "Kaffe"}
        mg.Save()
        ' All three articles are in the article group; 903 is marked as not discountable.
        Articles(mg.ID, ("901", 100D, False), ("902", 200D, False), ("903", 50D, True))
        Dim g As New CustomerGroup With {.Name = "Storkunder"}
        g.Save()
        Dim c As New Customer With {.Name = "Kari Kunde", .AutoNewNo = True}
        c.CustomerGroup.ID = g.ID
        c.Save()
        ' Kundegruppen får 10 % på varegruppen; kunden selv har kontraktspris (25 % under) på 902.
        Dim groupDiscount As New CustomerDiscount With {.Discount = 10}
        groupDiscount.CustomerGroup.ID = g.ID
        groupDiscount.ArticleGroup.ID = mg.ID
        groupDiscount.Save()
        Dim contract As New CustomerDiscount With {.Discount = 25, .PriceType = OLPriceType.Contract}
        contract.Customer.ID = c.ID
        contract.Article.ID = New Article("902").ID
        contract.Save()

        Dim o As New Order
        o.Customer.ID = c.ID
        For Each articleNo In {"901", "902", "903"}
            o.AddOrderLine(articleNo, 1)
        Next
        ' 901 gets the customer group's 10 % (100 → 90); 902 shows no discount because its
        ' contract price of 200 × 0.75 = 150 replaces the price; 903 keeps 50 even though the
        ' group discount covers its article group.
        Assert.Equal({10D, 0D, 0D}, o.OrderLines.Select(Function(l) l.Discount).ToArray)
        Assert.Equal({90D, 150D, 50D}, o.OrderLines.Select(Function(l) l.NetAmount).ToArray)
        ' Only the second line is marked as priced by contract.
        Assert.Equal(OLPriceType.Contract, o.OrderLines(1).GetPriceType())

        ' Velges kunden etter linjene, og svaret er ja, regnes rabattene på nytt for kunden.
        Dim later As New Order
        AddHandler later.RecalcOrder, Sub(s, e) e.Cancel = False
        later.AddOrderLine("901", 1)
        ' Without a customer the line gets no discount; setting the customer afterwards must bring
        ' in the group's 10 %.
        Assert.Equal(0D, later.OrderLines(0).Discount)
        later.Customer.ID = c.ID
        Assert.Equal(10D, later.OrderLines(0).Discount)
    End Sub
End Class
