' Prints an approved goods-receipt sheet for the current purchase order and handles several
' controls on the receiving form. A button handler loads this order's earlier received lines and
' groups them by purchase date. It lets the user pick one date or all of them, then stores the
' chosen lines and a multi-date flag in fields the print handlers read. BeginPrint resets the
' shared position, page and column-width counters, and each PrintPage call draws one page,
' resuming from the saved position; the last page also gets sum, VAT and total. The remaining
' handlers fill receive prices from article data, switch the order currency and its grid columns,
' toggle a column, lock and unlock the location box, and refresh exchange rates from
' Tools.ReadCurrencies.
Imports PCKBO, PELLANOR

Partial Public Class RecieveOrderForm
    Inherits System.Windows.Forms.Form

    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents ShowPackingCount As System.Windows.Forms.CheckBox
    Friend WithEvents TextBoxStdLoc As System.Windows.Forms.TextBox

    ''' <summary>
    ''' Document for the goods-receipt sheet; its printer name is taken from setup just before each
    ''' print.
    ''' </summary>
    Private WithEvents mReceivedPrintDocument As Printing.PrintDocument

    ''' <summary>
    ''' Emptied whenever the purchase order is cleared.
    ''' </summary>
    Private mArticlesToChange As SmartList(Of Article)

    ''' <summary>
    ''' Only the lines fetched here can be reprinted; if there are none, a warning is shown and
    ''' nothing is printed.
    ''' </summary>
    Private Sub Button9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button9.Click
        ' Finn alle tidligere utskrevne
        Dim mPrevReceivedOrderLines As New SmartList(Of PurchaseOrderLine)("1=0 or (PurchaseOrderId=" & mPurchaseOrder.ID & " and linetype=2)")
        If mPrevReceivedOrderLines.Count > 0 Then
            ' Legger de tidligere utskrevne i en dictionary med datoene som nøkler
            Dim mPrevReceivedOrderLinesByDate As New Dictionary(Of Date, SmartList(Of PurchaseOrderLine))
            ' Samler datoene i en liste
            Dim mDates As New SmartList(Of Date)
            ' Groups lines by PurchaseDate, and a date goes into mDates only when its key is new,
            ' so mDates holds each date once, in first-seen order. Example: lines dated A, B, A
            ' give A:[1st,3rd], B:[2nd] and mDates [A, B].
            For Each mOrderLine As PurchaseOrderLine In mPrevReceivedOrderLines
                If Not mPrevReceivedOrderLinesByDate.ContainsKey(mOrderLine.PurchaseDate) Then
                    mPrevReceivedOrderLinesByDate.Add(mOrderLine.PurchaseDate, New SmartList(Of PurchaseOrderLine))
                    mDates.Add(mOrderLine.PurchaseDate)
                End If
                mPrevReceivedOrderLinesByDate(mOrderLine.PurchaseDate).Add(mOrderLine)
            Next
            ' Spør hvilken vareliste som skal skrives ut
            Using mDateSelectForm As New GARSATOR.ButtonSelectForm(Of Date)(mDates, 150, 20, "(Alle)")
                If mDateSelectForm.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    ' A SelectedItem equal to Nothing (the default Date) takes the all-dates
                    ' branch, which prints every fetched line.
                    If mDateSelectForm.SelectedItem = Nothing Then
                        mReceivedLinesToPrint = mPrevReceivedOrderLines
                        ' The flag is set only when more than one distinct date exists. With it
                        ' set, PrintPage writes "Dato: Flere" and date headings; otherwise the
                        ' header shows the single date.
                        If mPrevReceivedOrderLinesByDate.Count > 1 Then
                            mReceivedMultipleDates = True
                        Else
                            mReceivedMultipleDates = False
                        End If
                    Else
                        ' The key always exists, because the dates offered were collected from
                        ' this dictionary's keys.
                        mReceivedLinesToPrint = mPrevReceivedOrderLinesByDate(mDateSelectForm.SelectedItem)
                        mReceivedMultipleDates = False
                    End If
                    ' An empty setup printer leaves the document's current printer unchanged.
                    If mSetup.Printer <> String.Empty Then
                        mReceivedPrintDocument.PrinterSettings.PrinterName = mSetup.Printer
                    End If
                    ' Checked after the name is applied, so an unknown printer name stops the job
                    ' before Print is called.
                    If mReceivedPrintDocument.PrinterSettings.IsValid = False Then
                        MessageBox.Show(mReceivedPrintDocument.PrinterSettings.PrinterName & " er ikke en gyldig skriver", "Feil...", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit Sub
                    End If
                    mReceivedPrintDocument.DocumentName = "Godkjent Varemottak"
                    ' Print errors are shown to the user instead of leaving the handler.
                    Try
                        mReceivedPrintDocument.Print()
                    Catch ex As Exception
                        MessageBox.Show("Kunne ikke skrive ut." & vbNewLine & "(" & ex.Message & ")", "Feil...", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End Try
                End If
            End Using
        Else
            MessageBox.Show("Kan ikke finne noe tidligere utskrevet på denne bestillingen", "Ingenting å skrive ut", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If
    End Sub

#Region " Print "
    ''' <summary>
    ''' Set by Button9_Click before Print and read by every PrintPage call.
    ''' </summary>
    Private mReceivedLinesToPrint As SmartList(Of PurchaseOrderLine)
    Private mReceivedMultipleDates As Boolean

    ''' <summary>
    ''' Runs once per job, so page numbers and the line position restart at zero. The zero width
    ''' forces the article-number column to be measured again on the first page.
    ''' </summary>
    Private Sub mReceivedPrintDocument_BeginPrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs)
        mCurrentPos = 0
        mCurrentPage = 0
        mMaxArticleNo = 0
    End Sub

    ''' <summary>
    ''' Each call draws the header and then lines from mCurrentPos until the page is full.
    ''' HasMorePages tells the document whether to call again.
    ''' </summary>
    Private Sub mReceivedPrintDocument_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        mCurrentPage += 1
        Dim mLogo As Image = mSetup.Logo
        Dim mRightSf As New StringFormat
        mRightSf.Alignment = StringAlignment.Center
        mRightSf.FormatFlags = StringFormatFlags.NoWrap
        Dim mRightBottomSF As New StringFormat
        mRightBottomSF.Alignment = StringAlignment.Far
        mRightBottomSF.FormatFlags = 0
        Dim mNormalFont As New Font("Arial", 10)
        Dim mHeadingFont As New Font("Arial", 10, FontStyle.Bold)
        Dim mSumationFont As New Font("Arial", 15)
        Dim mLeft As Integer = 20
        Dim mTop As Integer = mLeft
        Dim mRight As Single = e.PageSettings.PrintableArea.Width
        Dim mBottom As Single = e.PageSettings.PrintableArea.Height
        Dim mLogoMaxHeight As Integer = 80
        Dim mLogoWidth As Integer
        If Not mLogo Is Nothing Then
            ' Scales the logo to 80 high, keeping its aspect ratio. If the width would pass 280,
            ' the width becomes 260 and the height is recomputed. Example: a 400x100 logo gives
            ' 320 wide, so it becomes 260 x 65.
            mLogoWidth = (mLogoMaxHeight * mLogo.Width) / mLogo.Height
            If mLogoWidth > 280 Then
                mLogoWidth = 260
                mLogoMaxHeight = (mLogoWidth * mLogo.Height) / mLogo.Width
            End If
            e.Graphics.DrawImage(mLogo, New RectangleF(mLeft, mTop, mLogoWidth, mLogoMaxHeight))
        End If
        ' Company details are centred in the space to the right of the logo.
        e.Graphics.DrawString(mSetup.Name, mNormalFont, Brushes.Black, New RectangleF(mLeft + mLogoWidth, mTop, mRight - mLeft - mLogoWidth, mNormalFont.Height), mRightSf)
        mTop += mNormalFont.Height
        e.Graphics.DrawString(mSetup.MailingAddress & ", " & mSetup.MailingZip & " " & mSetup.MailingCity, mNormalFont, Brushes.Black, New RectangleF(mLeft + mLogoWidth, mTop, mRight - mLeft - mLogoWidth, mNormalFont.Height), mRightSf)
        mTop += mNormalFont.Height
        e.Graphics.DrawString("Tlf: " & mSetup.Telephone & " Fax: " & mSetup.Telefax, mNormalFont, Brushes.Black, New RectangleF(mLeft + mLogoWidth, mTop, mRight - mLeft - mLogoWidth, mNormalFont.Height), mRightSf)
        mTop += mNormalFont.Height
        e.Graphics.DrawString("Org.nr: " & mSetup.CompanyNo, mNormalFont, Brushes.Black, New RectangleF(mLeft + mLogoWidth, mTop, mRight - mLeft - mLogoWidth, mNormalFont.Height), mRightSf)
        mTop += mNormalFont.Height
        ' When the four text rows are shorter than the logo plus the top margin (80 + 20 = 100 by
        ' default), the rule below is pushed down to clear the logo.
        If mTop < mLogoMaxHeight + mLeft Then
            mTop = mLogoMaxHeight + mLeft
        End If
        mTop += 10
        e.Graphics.DrawLine(Pens.Black, 0, mTop, mRight, mTop)
        mTop += 1
        If mReceivedMultipleDates Then
            e.Graphics.DrawString("Dato: Flere", mNormalFont, Brushes.Black, 0, mTop)
        Else
            ' In the single-date case every line shares one date, so the first line stands for all
            ' of them. Button9_Click only prints when the list has lines.
            e.Graphics.DrawString("Dato: " & mReceivedLinesToPrint(0).PurchaseDate.Value.ToString("dd.MM.yy kl. HH.mm"), mNormalFont, Brushes.Black, 0, mTop)
        End If
        ' Order number, title and date share one row: the order number is right-aligned, the title
        ' centred and the date on the left.
        e.Graphics.DrawString("Bestillings nr " & mPurchaseOrder.ID, mNormalFont, Brushes.Black, New RectangleF(0, mTop, mRight, mNormalFont.Height), mRightBottomSF)
        e.Graphics.DrawString("Godkjent varemottak", mSumationFont, Brushes.Black, New RectangleF(0, mTop, mRight, mSumationFont.Height), mRightSf)
        mTop += mSumationFont.Height
        e.Graphics.DrawString("Medarbeider: " & mPurchaseOrder.Employee.Name & " (" & mPurchaseOrder.Employee.ID & ")", mNormalFont, Brushes.Black, 0, mTop)
        e.Graphics.DrawString("Side nr. " & mCurrentPage, mNormalFont, Brushes.Black, New RectangleF(0, mTop, mRight, mNormalFont.Height), mRightBottomSF)

        e.Graphics.DrawString(mPurchaseOrder.Supplier.Name, mSumationFont, Brushes.Black, New RectangleF(0, mTop, mRight, mSumationFont.Height), mRightSf)
        mTop += mSumationFont.Height
        e.Graphics.DrawLine(Pens.Black, 0, mTop, mRight, mTop)
        mTop += 5

        ' Measured once per job across all lines, so the article-number column has the same width
        ' on every page. Its minimum is the width of the "Varenr" heading.
        If mMaxArticleNo = 0 Then
            mMaxArticleNo = e.Graphics.MeasureString("Varenr", mNormalFont).Width
            For Each mOrderLine As PurchaseOrderLine In mReceivedLinesToPrint
                Dim mArticleWidth As Single = e.Graphics.MeasureString(mOrderLine.ArticleNo, mNormalFont).Width
                If mArticleWidth > mMaxArticleNo Then
                    mMaxArticleNo = mArticleWidth
                End If
            Next
        End If
        e.Graphics.DrawString("Varenr", mNormalFont, Brushes.Black, New RectangleF(0, mTop, mMaxArticleNo, mNormalFont.Height))
        ' The numeric columns sit at fixed offsets from the right edge (400, 350, 260, 200, 150,
        ' 80). The description gets whatever width is left after the article-number column.
        e.Graphics.DrawString("Beskrivelse", mNormalFont, Brushes.Black, New RectangleF(mMaxArticleNo + 10, mTop, mRight - 400 - mMaxArticleNo - 10, mNormalFont.Height))
        e.Graphics.DrawString("Antall", mNormalFont, Brushes.Black, New RectangleF(mRight - 400, mTop, 50, mNormalFont.Height), mRightBottomSF)
        e.Graphics.DrawString("Pris", mNormalFont, Brushes.Black, New RectangleF(mRight - 350, mTop, 80, mNormalFont.Height), mRightBottomSF)
        e.Graphics.DrawString("Rabatt", mNormalFont, Brushes.Black, New RectangleF(mRight - 260, mTop, 50, mNormalFont.Height), mRightBottomSF)
        e.Graphics.DrawString("Frakt", mNormalFont, Brushes.Black, New RectangleF(mRight - 200, mTop, 50, mNormalFont.Height), mRightBottomSF)
        e.Graphics.DrawString("Ny saldo", mNormalFont, Brushes.Black, New RectangleF(mRight - 150, mTop, 70, mNormalFont.Height), mRightBottomSF)
        e.Graphics.DrawString("Ny snittpris", mNormalFont, Brushes.Black, New RectangleF(mRight - 80, mTop, 80, mNormalFont.Height), mRightBottomSF)
        mTop += mNormalFont.Height + 5
        e.Graphics.DrawLine(Pens.Black, 0, mTop, mRight, mTop)
        mTop += 5
        While mCurrentPos < mReceivedLinesToPrint.Count
            ' Lines with zero Count are skipped but still advance the position.
            If mReceivedLinesToPrint(mCurrentPos).Count <> 0 Then
                If mReceivedMultipleDates Then
                    ' A heading is drawn whenever the date differs from the previous line in the
                    ' list. Lines of one date therefore sit under a single heading only if they
                    ' are adjacent.
                    If mCurrentPos = 0 OrElse mReceivedLinesToPrint(mCurrentPos - 1).PurchaseDate.Value <> mReceivedLinesToPrint(mCurrentPos).PurchaseDate.Value Then
                        ' Needs room for the heading plus one line. If there isn't enough, the
                        ' page ends without advancing mCurrentPos, so the next page repeats the
                        ' heading before the same line.
                        If mTop + mNormalFont.GetHeight(e.Graphics) + mHeadingFont.GetHeight(e.Graphics) + 5 > mBottom Then
                            Exit While
                        End If
                        mTop += 5
                        e.Graphics.DrawString(mReceivedLinesToPrint(mCurrentPos).PurchaseDate.Value.ToString(""), mHeadingFont, Brushes.Black, 0, mTop)
                        mTop += mHeadingFont.GetHeight(e.Graphics)
                    End If
                End If
                ' Stops before a line that would reach the bottom; mCurrentPos is left unchanged,
                ' so that line starts the next page.
                If mTop + mNormalFont.GetHeight(e.Graphics) >= mBottom Then
                    Exit While
                End If
                e.Graphics.DrawString(mReceivedLinesToPrint(mCurrentPos).ArticleNo, mNormalFont, Brushes.Black, New RectangleF(0, mTop, mMaxArticleNo, mNormalFont.Height))
                e.Graphics.DrawString(mReceivedLinesToPrint(mCurrentPos).Description, mNormalFont, Brushes.Black, New RectangleF(mMaxArticleNo + 10, mTop, mRight - 410 - mMaxArticleNo, mNormalFont.Height))
                e.Graphics.DrawString(mReceivedLinesToPrint(mCurrentPos).Count, mNormalFont, Brushes.Black, New RectangleF(mRight - 400, mTop, 50, mNormalFont.Height), mRightBottomSF)
                e.Graphics.DrawString(mReceivedLinesToPrint(mCurrentPos).Price.ToString("n"), mNormalFont, Brushes.Black, New RectangleF(mRight - 350, mTop, 80, mNormalFont.Height), mRightBottomSF)
                e.Graphics.DrawString(mReceivedLinesToPrint(mCurrentPos).Discount.ToString("n"), mNormalFont, Brushes.Black, New RectangleF(mRight - 260, mTop, 50, mNormalFont.Height), mRightBottomSF)
                e.Graphics.DrawString(mReceivedLinesToPrint(mCurrentPos).RecieveFreight.ToString("n"), mNormalFont, Brushes.Black, New RectangleF(mRight - 200, mTop, 50, mNormalFont.Height), mRightBottomSF)
                e.Graphics.DrawString("#IT", mNormalFont, Brushes.Black, New RectangleF(mRight - 140, mTop, 60, mNormalFont.Height), mRightBottomSF)
                e.Graphics.DrawString(mReceivedLinesToPrint(mCurrentPos).ToRecieveCount.ToString("n"), mNormalFont, Brushes.Black, New RectangleF(mRight - 80, mTop, 80, mNormalFont.Height), mRightBottomSF)
                mTop += mNormalFont.GetHeight(e.Graphics)
                ' Serial numbers are listed indented under their line, one per row.
                For Each mSerial As SerialNumber In mReceivedLinesToPrint(mCurrentPos).SerialNumbers
                    e.Graphics.DrawString(mSerial.SerialNumber, mNormalFont, Brushes.Black, New RectangleF(80, mTop, 300, mNormalFont.Height))
                    mTop += mNormalFont.GetHeight(e.Graphics)
                Next
            End If
            ' Skipped and printed lines both advance the position here.
            mCurrentPos += 1

        End While

        e.Graphics.DrawLine(Pens.Black, 0, mTop, mRight, mTop)
        mTop += 5

        ' Totals are drawn only once every line has been placed, which can only happen on the last
        ' page.
        If mCurrentPos >= mReceivedLinesToPrint.Count Then
            ' Nothing for a Decimal is zero, so both sums start at 0. They cover every line in the
            ' list, including lines skipped for zero Count.
            Dim mSum As Decimal = Nothing
            Dim mVat As Decimal = Nothing
            For Each mOrderLine As PurchaseOrderLine In mReceivedLinesToPrint
                mSum += mOrderLine.NetAmount
                ' VAT is worked out per line from its net amount through the article's posting
                ' group, then added up.
                mVat += mOrderLine.Article.PostingGroup.GetVatAmount(mOrderLine.NetAmount, True, False, Nothing, 0)
            Next
            e.Graphics.DrawString("Sum", mNormalFont, Brushes.Black, New RectangleF(100, mTop, 100, mNormalFont.Height), mRightBottomSF)
            e.Graphics.DrawString((mSum).ToString("n"), mNormalFont, Brushes.Black, New RectangleF(200, mTop, 100, mNormalFont.Height), mRightBottomSF)
            mTop += mNormalFont.Height
            e.Graphics.DrawString("MVA", mNormalFont, Brushes.Black, New RectangleF(100, mTop, 100, mNormalFont.Height), mRightBottomSF)
            e.Graphics.DrawString((mVat).ToString("n"), mNormalFont, Brushes.Black, New RectangleF(200, mTop, 100, mNormalFont.Height), mRightBottomSF)
            mTop += mNormalFont.Height
            e.Graphics.DrawString("Totalt", mNormalFont, Brushes.Black, New RectangleF(100, mTop, 100, mNormalFont.Height), mRightBottomSF)
            e.Graphics.DrawString((mSum + mVat).ToString("n"), mNormalFont, Brushes.Black, New RectangleF(200, mTop, 100, mNormalFont.Height), mRightBottomSF)
            mTop += mNormalFont.Height
            e.HasMorePages = False
            Exit Sub
        Else
            ' The next call resumes at mCurrentPos, with mMaxArticleNo already measured.
            e.HasMorePages = True
        End If

    End Sub
#End Region

    ''' <summary>
    ''' Sets each line's receive price from its article. A nonzero ListPurchasePrice wins. Otherwise
    ''' the currency price is used when CurrencyPurchasePrice is nonzero and the article's currency
    ''' ID is above 0, and PurchasePrice is used if not. Freight is copied only in the two non-list
    ''' branches.
    ''' </summary>
    Private Sub Button11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button11.Click
        For Each mOrderLine As PurchaseOrderLine In mPurchaseOrder.OrderLines
            If mOrderLine.Article.ListPurchasePrice = 0 Then
                If mOrderLine.Article.CurrencyPurchasePrice <> 0 AndAlso mOrderLine.Article.Currency.ID > 0 Then
                    ' Hvis vi har vår egen valuta på artikkelen hentes denne. Nå burde det ikke forekomme
                    Dim mRate As Tools.CurrencyRate
                    ' When setup enables live rates and the trimmed ISO code is found, the article
                    ' currency's rate and unit are replaced before CurrentPurchasePrice is read.
                    If SetupUI.GetUseLiveCurrencyRateForGoodsReceipt AndAlso Tools.ReadCurrencies.TryGetValue(mOrderLine.Article.Currency.ISO.Trim(), mRate) Then
                        mOrderLine.Article.Currency.ExchangeRate = mRate.Rate
                        mOrderLine.Article.Currency.ExchangeUnit = mRate.Unit
                    End If
                    mOrderLine.RecievePrice = mOrderLine.Article.CurrentPurchasePrice
                Else
                    mOrderLine.RecievePrice = mOrderLine.Article.PurchasePrice
                End If
                mOrderLine.RecieveFreight = mOrderLine.Article.Freight
            Else
                mOrderLine.RecievePrice = mOrderLine.Article.ListPurchasePrice
            End If
        Next
    End Sub

    ''' <summary>
    ''' Index 0 means no currency: the currency columns and labels are hidden and the order's
    ''' currency ID is set to 0. Any other choice copies the rate and unit from the selected
    ''' Currency, then resets the line bindings so the grid shows values with the new rate.
    ''' </summary>
    Private Sub ComboBox3_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If ComboBox3.SelectedIndex = 0 Then
            DataGridView1.Columns("RecieveCurrencyPrice").Visible = False
            DataGridView1.Columns("RecieveCurrencyAmount").Visible = False
            Label21.Visible = False
            Label17.Visible = False
            mPurchaseOrder.Currency.ID = 0
        Else
            mPurchaseOrder.Currency.ID = ComboBox3.SelectedValue
            mPurchaseOrder.Currency.ExchangeRate = CType(ComboBox3.SelectedItem, Currency).ExchangeRate
            mPurchaseOrder.Currency.ExchangeUnit = CType(ComboBox3.SelectedItem, Currency).ExchangeUnit
            mPurchaseOrder.OrderLines.ResetBindings()
            DataGridView1.Columns("RecieveCurrencyPrice").Visible = True
            DataGridView1.Columns("RecieveCurrencyAmount").Visible = True
            Label21.Visible = True
            Label17.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' After a clear, the order's location returns to the setup default and any pending article
    ''' changes are dropped.
    ''' </summary>
    Private Sub mPurchaseOrder_Cleared(ByVal sender As Object, ByVal e As PELLANOR.ClearedEventArgs)
        mPurchaseOrder.LocationID = New Location(mSetup.LocationID).ID
        mArticlesToChange.Clear()
    End Sub

    ''' <summary>
    ''' Visibility of the packing-count column follows the checkbox.
    ''' </summary>
    Private Sub ShowPackingCount_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If ShowPackingCount.Checked Then
            DataGridView1.Columns("RecievePackingCount").Visible = True
        Else
            DataGridView1.Columns("RecievePackingCount").Visible = False
        End If
    End Sub

    ''' <summary>
    ''' F2 unlocks the box and leaving it locks it again, so it can only be edited after F2 and
    ''' until focus moves away.
    ''' </summary>
    Private Sub TextBoxStdLoc_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        If e.KeyCode = Keys.F2 Then
            TextBoxStdLoc.ReadOnly = False
        End If
    End Sub

    Private Sub TextBoxStdLoc_Leave(ByVal sender As Object, ByVal e As System.EventArgs)
        TextBoxStdLoc.ReadOnly = True
    End Sub

    ''' <summary>
    ''' Does nothing when no currencies are loaded. Codes are upper-cased before lookup, and
    ''' currencies without a fetched rate keep their old rate and unit.
    ''' </summary>
    Private Sub UpdateCurrencyRates()
        If mCurrencies IsNot Nothing AndAlso mCurrencies.Count > 0 Then
            Dim mRates As Dictionary(Of String, Tools.CurrencyRate)
            mRates = Tools.ReadCurrencies
            If mRates IsNot Nothing Then
                Dim mRate As Tools.CurrencyRate
                ' The order's own currency is updated only when one is set, since ID 0 means no
                ' currency.
                If mPurchaseOrder.Currency.ID > 0 AndAlso mRates.TryGetValue(mPurchaseOrder.Currency.ISO.ToUpper, mRate) Then
                    mPurchaseOrder.Currency.ExchangeUnit = mRate.Unit
                    mPurchaseOrder.Currency.ExchangeRate = mRate.Rate
                End If
                For Each mTmpCurrency As Currency In mCurrencies
                    If mRates.TryGetValue(mTmpCurrency.ISO.ToUpper, mRate) Then
                        mTmpCurrency.ExchangeUnit = mRate.Unit
                        mTmpCurrency.ExchangeRate = mRate.Rate
                    End If
                Next mTmpCurrency
            Else
                ' Shown when ReadCurrencies returns Nothing; all rates then stay as they were.
                MessageBox.Show("Ikke kontakt med dnb.no", "Kunne ikke oppdatere til dagens kurser!", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        End If
    End Sub

End Class
