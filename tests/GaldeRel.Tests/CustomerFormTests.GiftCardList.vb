Imports PCKBO

Partial Public Class CustomerFormTests

    <Fact>
    Public Sub GiftCardsForm_lists_the_cards_sold_and_prints_them()
        NewDatabase()
        Dim v As New Vat With {.Name = "Fri", .Percentage = 0}
        v.Save()
        Dim pg As New PostingGroup
        pg.Vat1.ID = v.ID
        pg.Save()
        ' The gift card article uses serial numbers, so each sold card carries its card number on
        ' the order line.
        Dim a As New Article With {.ArticleNo = "GK", .Name = "Gavekort", .SerialNumbers = Article.SerialNumbersEnum.UseSerialNumbers}
        a.PostingGroup.ID = pg.ID
        a.Save()
        Dim cash As New Customer With {.Name = "Kontant", .AutoNewNo = True}
        cash.Save()
        ' The gift card article and cash customer are stored in setup before any card is sold.
        Call New Setup With {.GiftCardArticleID = a.ID, .CashCustomer = cash.CustomerNo}.Save()
        Setup.ResetShared()
        SellLocalGiftCard("7001", 500)
        SellLocalGiftCard("7002", 300)
        Using f As New GaldeRel.GiftCardsForm
            f.Show()
            Find(Of Button)(f, "Button1").PerformClick()
            Dim grid = Find(Of DataGridView)(f, "DataGridView1")
            ' The serial numbers are sorted before comparing, so the grid's own order does not
            ' matter.
            Assert.Equal({"7001", "7002"}, grid.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells("SerialNo").FormattedValue)).OrderBy(Function(s) s))
            ' Label3 must show the total of both cards, 500 + 300 = 800, in the current culture's
            ' number format.
            Assert.Equal((800D).ToString("n"), Find(Of Label)(f, "Label3").Text)
            Dim job = PrintJob(Sub()
                                   ' The handler is registered before the print button is clicked,
                                   ' so the print dialog is accepted with its default button when
                                   ' it appears.
                                   WhenShown(Of Form)(Sub(d) d.AcceptButton.PerformClick(), Function(d) d.GetType.FullName = "System.Windows.Forms.CommonDialog+DialogForm")
                                   Find(Of Button)(f, "Button6").PerformClick()
                               End Sub)
            ' The captured PostScript is turned into text so the heading and both card numbers can
            ' be searched for.
            Dim text = AsText(job)
            Assert.Contains("Gavekortliste", text)
            Assert.Contains("7001", text)
            Assert.Contains("7002", text)
        End Using
    End Sub

    <Fact>
    Public Sub CreditNotesForm_prints_its_list_of_credit_notes()
        NewDatabase()
        ' The article has no posting group here, unlike the central credit note test.
        Dim a As New Article With {.ArticleNo = "100", .Name = "Vare", .NetPrice = 100}
        a.Save()
        Dim c As New Customer With {.Name = "Kari Nordmann", .AutoNewNo = True}
        c.Save()
        Dim note As New Order
        note.Customer.ID = c.ID
        note.SetOrderType(OrderType.Normal)
        note.AddOrderLine("100", 1)
        note.RefundNote = True
        ' The note is a refund note for one unit at 100, invoiced yesterday.
        note.InvoiceDate = Date.Now.AddDays(-1)
        note.Save()
        Using f As New GaldeRel.CreditNotesForm
            f.Show()
            Find(Of Button)(f, "Button1").PerformClick()
            Dim job = PrintJob(Sub()
                                   WhenShown(Of Form)(Sub(d) d.AcceptButton.PerformClick(), Function(d) d.GetType.FullName = "System.Windows.Forms.CommonDialog+DialogForm")
                                   Find(Of Button)(f, "Button7").PerformClick()
                               End Sub)
            Dim text = AsText(job)
            Assert.Contains("Tilgodelapp-liste", text)
            Assert.Contains("Kari Nordmann", text)
            ' The printed list must hold the line amount 100 in the current number format.
            Assert.Contains((100D).ToString("n"), text)
        End Using
    End Sub

    ''' <summary>Teksten i en PostScript-jobb (Ghostscripts ps2ascii).</summary>
    Friend Shared Function AsText(ByVal job As String) As String
        ' The job is written to a temporary file because ps2ascii reads its input from a file
        ' given as argument.
        Dim ps = IO.Path.GetTempFileName
        ' Anything before the first "%!PS" header is cut off, so ps2ascii reads pure PostScript; a
        ' job without the header makes IndexOf return -1 and Substring throw.
        IO.File.WriteAllText(ps, job.Substring(job.IndexOf("%!PS")))
        Dim p = Process.Start(New ProcessStartInfo("ps2ascii", ps) With {.UseShellExecute = False, .RedirectStandardOutput = True})
        ' Standard output is read to the end before WaitForExit, since waiting first could block
        ' once the pipe buffer fills.
        Dim text = p.StandardOutput.ReadToEnd
        p.WaitForExit()
        IO.File.Delete(ps)
        Return text
    End Function
End Class
