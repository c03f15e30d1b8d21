' Receives goods against a purchase order and prints the receipt lists. The form loads a
' PurchaseOrder by its number or through a search dialog, binds the order lines to the grid, and
' on approval calls Recieve on the order after checking the employee and warning about
' over-receipt. Printing uses two PrintPage handlers that share the position, page-number and
' column-width fields, so Button12_Click resets those fields before each PrintDocument. Each
' handler draws the same company header, then rows from mSortedOrderlines until the page is full,
' and sets HasMorePages so that the next call resumes at mCurrentPos.
Imports System.Data.SqlClient
Imports PELLANOR.PCK
Imports GARSATOR.PCK
Imports PCKBO
Imports System.Drawing.Printing
Imports System.Math

Partial Public Class RecieveOrderForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Grid bound to mPurchaseOrder.OrderLines. Its row indexes are used directly as indexes into
    ''' that list in the double-click handler.
    ''' </summary>
    Friend WithEvents DataGridView1 As GARSATOR.DataGridViewRemap
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox

    ''' <summary>
    ''' The order being received. It is created once in Load and reused, and each search or typed
    ''' number changes only its ID or Supplier.ID.
    ''' </summary>
    Dim WithEvents mPurchaseOrder As PurchaseOrder
    Private mSetup As Setup
    ''' <summary>
    ''' mCurrentPos is the index into mSortedOrderlines where the next printed page continues.
    ''' mCurrentPage is the page number shown in the header. Both carry over between PrintPage calls
    ''' of one document.
    ''' </summary>
    Private mCurrentPos, mCurrentPage As Integer
    ''' <summary>
    ''' Column widths in page units, measured from the order lines on the first page. mMaxArticleNo
    ''' = 0 means "not measured yet", which is why Button12_Click sets it back to 0 for each
    ''' document.
    ''' </summary>
    Private mMaxArticleNo, mSerialNoTextWidth, mMaxBarCode, mMaxLocation As Single
    ''' <summary>
    ''' The lines to print, sorted by the article's standard location. Button1_Click and
    ''' Button12_Click each rebuild this list before use.
    ''' </summary>
    Private mSortedOrderlines As List(Of PurchaseOrderLine)

    ''' <summary>
    ''' Prints one page of the location list for received lines. The header is repeated on every
    ''' page, and rows continue from mCurrentPos until less than 15 units of printable height
    ''' remain.
    ''' </summary>
    Private Sub Location_PrintPage(ByVal sender As Object, ByVal e As PrintPageEventArgs)

        Dim vLogo As Image
        Dim vLeftFormat, vRightFormat As StringFormat
        Dim vFont As Font
        Dim vHdrFont As Font
        Dim vStartX, vStartY As Integer
        Dim vWidth, vHeight As Single
        Dim vLogoRect As Integer
        Dim vLogoWidth As Integer

        ' Counted first, so the first page prints as "Side nr. 1".
        mCurrentPage += 1
        vLogo = mSetup.Logo
        ' Although named "left", this format centres the text and does not wrap. It is used for
        ' the company block and the titles. vRightFormat right-aligns the text.
        vLeftFormat = New StringFormat With {.Alignment = StringAlignment.Center}
        vLeftFormat.FormatFlags = StringFormatFlags.NoWrap
        vRightFormat = New StringFormat With {.Alignment = StringAlignment.Far}
        vRightFormat.FormatFlags = 0

        vFont = New Font("Arial", 10)
        vHdrFont = New Font("Arial", 15)
        vStartX = 20
        vStartY = vStartX
        vWidth = e.PageSettings.PrintableArea.Width
        vHeight = e.PageSettings.PrintableArea.Height
        ' Fixed logo height of 80 units. The width below is scaled from the image's aspect ratio.
        vLogoRect = 80

        If Not vLogo Is Nothing Then
            'Tegn logo
            vLogoWidth = vLogoRect * vLogo.Width / vLogo.Height
            If vLogoWidth > 280 Then
                vLogoWidth = 260
                vLogoRect = vLogoWidth * vLogo.Height / vLogo.Width
            End If
            e.Graphics.DrawImage(vLogo, New RectangleF(vStartX, vStartY, vLogoWidth, vLogoRect))
        End If

        'Tegn name, mailiing, phome, fax og orgnr
        e.Graphics.DrawString(mSetup.Name, vFont, Brushes.Black, New RectangleF(vStartX + vLogoWidth, vStartY, vWidth - vStartX - vLogoWidth, vFont.Height), vLeftFormat)
        ' Each company line advances by one font height. The four lines sit to the right of the
        ' logo, in the area that remains of the page width.
        vStartY += vFont.Height
        e.Graphics.DrawString(mSetup.MailingAddress & ", " & mSetup.MailingZip & " " & mSetup.MailingCity, vFont, Brushes.Black, New RectangleF(vStartX + vLogoWidth, vStartY, vWidth - vStartX - vLogoWidth, vFont.Height), vLeftFormat)
        vStartY += vFont.Height
        e.Graphics.DrawString("Tlf: " & mSetup.Telephone & " Fax: " & mSetup.Telefax, vFont, Brushes.Black, New RectangleF(vStartX + vLogoWidth, vStartY, vWidth - vStartX - vLogoWidth, vFont.Height), vLeftFormat)
        vStartY += vFont.Height
        e.Graphics.DrawString("Org.nr: " & mSetup.CompanyNo, vFont, Brushes.Black, New RectangleF(vStartX + vLogoWidth, vStartY, vWidth - vStartX - vLogoWidth, vFont.Height), vLeftFormat)
        vStartY += vFont.Height

        ' Moves the cursor below the logo when the logo is taller than the four text lines. For
        ' example, with a font height of 16 the text ends at 20+64 = 84, which is less than 80+20
        ' = 100, so the cursor moves to 100.
        If vStartY < vLogoRect + vStartX Then
            vStartY = vLogoRect + vStartX
        End If

        vStartY += 10

        'Tegn grense for sidehode og dato
        e.Graphics.DrawLine(Pens.Black, 0, vStartY, vWidth, vStartY)
        vStartY += 1

        'Tegn dato
        e.Graphics.DrawString("Dato: " & Now.ToString("dd.MM.yy kl. HH.mm"), vFont, Brushes.Black, 0, vStartY)

        'Tegn kvitteringsnr
        e.Graphics.DrawString("Bestillings nr " & mPurchaseOrder.ID, vFont, Brushes.Black, New RectangleF(0, vStartY, vWidth, vFont.Height), vRightFormat)

        'Skri ut hode
        e.Graphics.DrawString("Varemottak", vHdrFont, Brushes.Black, New RectangleF(0, vStartY, vWidth, vHdrFont.Height), vLeftFormat)
        ' The date, the order number and the "Varemottak" title share one line: left-aligned,
        ' right-aligned and centred. Only the taller header font height is added.
        vStartY += vHdrFont.Height

        'Skriv ut ansatt
        e.Graphics.DrawString("Medarbeider: " & mPurchaseOrder.Employee.Name & " (" & mPurchaseOrder.Employee.ID & ")", vFont, Brushes.Black, 0, vStartY)
        ' The employee and the page number share one line with the "Lokasjonsutskrift" title,
        ' which advances the cursor below it.
        e.Graphics.DrawString("Side nr. " & mCurrentPage, vFont, Brushes.Black, New RectangleF(0, vStartY, vWidth, vFont.Height), vRightFormat)

        'Skri ut hode
        e.Graphics.DrawString("Lokasjonsutskrift", vHdrFont, Brushes.Black, New RectangleF(0, vStartY, vWidth, vHdrFont.Height), vLeftFormat)
        vStartY += vHdrFont.Height

        'Tegn reference
        If (Not String.IsNullOrEmpty(mPurchaseOrder.Reference)) Then
            e.Graphics.DrawString("Merket: " & mPurchaseOrder.Reference, vFont, Brushes.Black, 0, vStartY)
            ' The reference line is drawn only when one is set, so the table starts one line
            ' higher on orders without a reference.
            vStartY += vFont.GetHeight(e.Graphics)
        End If

        'Tegn grense for sidehode og dato
        e.Graphics.DrawLine(Pens.Black, 0, vStartY, vWidth, vStartY)
        vStartY += 5

        ' Runs once per print job, on the first page. Each column is as wide as its widest value.
        ' The article-number column is at least as wide as its header, and the serial-label width
        ' is saved for the indent of the serial numbers.
        If mMaxArticleNo = 0 Then
            mSerialNoTextWidth = e.Graphics.MeasureString("Serienummer:", vFont).Width()
            mMaxArticleNo = e.Graphics.MeasureString("Varenr", vFont).Width
            Dim vTextWidth As Single
            For Each orderLine As PurchaseOrderLine In mSortedOrderlines
                vTextWidth = e.Graphics.MeasureString(orderLine.ArticleNo, vFont).Width
                If vTextWidth > mMaxArticleNo Then
                    mMaxArticleNo = vTextWidth
                End If
                vTextWidth = e.Graphics.MeasureString(orderLine.EanNo, vFont).Width
                If vTextWidth > mMaxBarCode Then
                    mMaxBarCode = vTextWidth
                End If
                vTextWidth = e.Graphics.MeasureString(orderLine.Article.StandardLocation, vFont).Width()
                If (vTextWidth > mMaxLocation) Then
                    mMaxLocation = vTextWidth
                End If
            Next

            ' The barcode column appears only if some EAN measured wider than zero. It is then
            ' widened to at least the "Strekkode" header, plus a 10-unit gap.
            If mMaxBarCode > 0 Then
                vTextWidth = e.Graphics.MeasureString("Strekkode", vFont).Width()
                If vTextWidth > mMaxBarCode Then
                    mMaxBarCode = vTextWidth
                End If
                mMaxBarCode += 10
            End If
        End If

        e.Graphics.DrawString("Varenr", vFont, Brushes.Black, New RectangleF(0, vStartY, mMaxArticleNo, vFont.Height))
        If mMaxBarCode > 0 Then
            e.Graphics.DrawString("Strekkode", vFont, Brushes.Black, New RectangleF(mMaxArticleNo + 10, vStartY, mMaxBarCode, vFont.Height))
        End If
        ' The description gets what is left between the article number and barcode columns on the
        ' left and the location and quantity columns on the right.
        e.Graphics.DrawString("Beskrivelse", vFont, Brushes.Black, New RectangleF(mMaxArticleNo + 10 + mMaxBarCode, vStartY, vWidth - 150 - mMaxLocation - 10 - mMaxArticleNo - 10 - mMaxBarCode, vFont.Height))
        e.Graphics.DrawString("Lokasjon", vFont, Brushes.Black, New RectangleF(vWidth - 250, vStartY, 90, vFont.Height), vRightFormat)
        e.Graphics.DrawString("Antall", vFont, Brushes.Black, New RectangleF(vWidth - 150, vStartY, 50, vFont.Height), vRightFormat)
        e.Graphics.DrawString("Ny saldo", vFont, Brushes.Black, New RectangleF(vWidth - 70, vStartY, 70, vFont.Height), vRightFormat)
        vStartY += vFont.Height + 5

        e.Graphics.DrawLine(Pens.Black, 0, vStartY, vWidth, vStartY)
        vStartY += 5

        ' Lines with RecieveCount 0 are skipped but still advance mCurrentPos. A line that does
        ' not fit breaks out of the loop before mCurrentPos is increased, so it is printed first
        ' on the next page.
        While mCurrentPos < mSortedOrderlines.Count

            If mSortedOrderlines(mCurrentPos).RecieveCount <> 0 Then
                If vStartY + 15 >= vHeight Then
                    Exit While
                End If
                ' New balance = received + current stock. For example, receiving 5 with 12 in
                ' stock prints 12+5 = 17.
                Dim vNySaldo As Decimal = mSortedOrderlines(mCurrentPos).RecieveCount + mSortedOrderlines(mCurrentPos).Article.Stock

                e.Graphics.DrawString(mSortedOrderlines(mCurrentPos).ArticleNo, vFont, Brushes.Black, New RectangleF(0, vStartY, mMaxArticleNo, vFont.Height))
                If mMaxBarCode > 0 Then
                    e.Graphics.DrawString(mSortedOrderlines(mCurrentPos).EanNo, vFont, Brushes.Black, New RectangleF(mMaxArticleNo + 10, vStartY, mMaxBarCode, vFont.Height))
                End If
                e.Graphics.DrawString(mSortedOrderlines(mCurrentPos).Description, vFont, Brushes.Black, New RectangleF(mMaxArticleNo + 10 + mMaxBarCode, vStartY, vWidth - 150 - mMaxLocation - 10 - mMaxArticleNo - 10 - mMaxBarCode, vFont.Height))
                e.Graphics.DrawString(mSortedOrderlines(mCurrentPos).Article.StandardLocation, vFont, Brushes.Black, New RectangleF(vWidth - 150 - mMaxLocation - 10, vStartY, mMaxLocation, vFont.Height), vRightFormat)
                e.Graphics.DrawString(mSortedOrderlines(mCurrentPos).RecieveCount, vFont, Brushes.Black, New RectangleF(vWidth - 150, vStartY, 50, vFont.Height), vRightFormat)
                ' The balance is printed only for articles with stock control. Other articles show
                ' "*" in that column.
                If mSortedOrderlines(mCurrentPos).Article.StockControl Then
                    e.Graphics.DrawString(vNySaldo.ToString("n"), vFont, Brushes.Black, New RectangleF(vWidth - 70, vStartY, 60, vFont.Height), vRightFormat)
                Else
                    e.Graphics.DrawString("*", vFont, Brushes.Black, New RectangleF(vWidth - 70, vStartY, 60, vFont.Height))
                End If
                vStartY += vFont.Height

                ' The "Serienummer:" label goes under the description. Each serial number takes
                ' its own line to the right of the label, and the cursor moves down for each one.
                If mSortedOrderlines(mCurrentPos).SerialNumbers.Count > 0 Then
                    e.Graphics.DrawString("Serienummer:", vFont, Brushes.Black, mMaxArticleNo + 10 + mMaxBarCode, vStartY)
                End If
                For Each srNo As SerialNumber In mSortedOrderlines(mCurrentPos).SerialNumbers
                    e.Graphics.DrawString(srNo.SerialNumber, vFont, Brushes.Black, New RectangleF(mMaxArticleNo + 10 + mMaxBarCode + mSerialNoTextWidth + 10, vStartY, 300, vFont.Height))
                    vStartY += vFont.Height
                Next
            End If

            mCurrentPos += 1
        End While

        e.Graphics.DrawLine(Pens.Black, 0, vStartY, vWidth, vStartY)
        vStartY += 5

        ' If HasMorePages is True, PrintDocument raises PrintPage again, and the header and table
        ' are drawn anew from the saved mCurrentPos.
        If mCurrentPos >= mSortedOrderlines.Count Then
            e.HasMorePages = False
        Else
            e.HasMorePages = True
        End If

    End Sub

    ''' <summary>
    ''' Prints one page of deviations between the received counts and the electronic packing list
    ''' counts (EPLCount). It uses the same header and paging scheme as Location_PrintPage, with the
    ''' packing list number added after the order number.
    ''' </summary>
    Private Sub Electronic_PrintPage(ByVal sender As Object, ByVal e As PrintPageEventArgs)

        Dim vLogo As Image
        Dim vLeftFormat, vRightFormat As StringFormat
        Dim vFont As Font
        Dim vHdrFont As Font
        Dim vStartX, vStartY As Integer
        Dim vWidth, vHeight As Single
        Dim vLogoRect As Integer
        Dim vLogoWidth As Integer

        mCurrentPage += 1
        vLogo = mSetup.Logo
        vLeftFormat = New StringFormat With {.Alignment = StringAlignment.Center}
        vLeftFormat.FormatFlags = StringFormatFlags.NoWrap
        vRightFormat = New StringFormat With {.Alignment = StringAlignment.Far}
        vRightFormat.FormatFlags = 0

        vFont = New Font("Arial", 10)
        vHdrFont = New Font("Arial", 15)
        vStartX = 20
        vStartY = vStartX
        vWidth = e.PageSettings.PrintableArea.Width
        vHeight = e.PageSettings.PrintableArea.Height
        vLogoRect = 80

        If Not vLogo Is Nothing Then
            'Tegn logo
            vLogoWidth = vLogoRect * vLogo.Width / vLogo.Height
            If vLogoWidth > 280 Then
                vLogoWidth = 260
                vLogoRect = vLogoWidth * vLogo.Height / vLogo.Width
            End If
            e.Graphics.DrawImage(vLogo, New RectangleF(vStartX, vStartY, vLogoWidth, vLogoRect))
        End If

        'Tegn name, mailiing, phome, fax og orgnr
        e.Graphics.DrawString(mSetup.Name, vFont, Brushes.Black, New RectangleF(vStartX + vLogoWidth, vStartY, vWidth - vStartX - vLogoWidth, vFont.Height), vLeftFormat)
        vStartY += vFont.Height
        e.Graphics.DrawString(mSetup.MailingAddress & ", " & mSetup.MailingZip & " " & mSetup.MailingCity, vFont, Brushes.Black, New RectangleF(vStartX + vLogoWidth, vStartY, vWidth - vStartX - vLogoWidth, vFont.Height), vLeftFormat)
        vStartY += vFont.Height
        e.Graphics.DrawString("Tlf: " & mSetup.Telephone & " Fax: " & mSetup.Telefax, vFont, Brushes.Black, New RectangleF(vStartX + vLogoWidth, vStartY, vWidth - vStartX - vLogoWidth, vFont.Height), vLeftFormat)
        vStartY += vFont.Height
        e.Graphics.DrawString("Org.nr: " & mSetup.CompanyNo, vFont, Brushes.Black, New RectangleF(vStartX + vLogoWidth, vStartY, vWidth - vStartX - vLogoWidth, vFont.Height), vLeftFormat)
        vStartY += vFont.Height

        If vStartY < vLogoRect + vStartX Then
            vStartY = vLogoRect + vStartX
        End If

        vStartY += 10

        'Tegn grense for sidehode og dato
        e.Graphics.DrawLine(Pens.Black, 0, vStartY, vWidth, vStartY)
        vStartY += 1

        'Tegn dato
        e.Graphics.DrawString("Dato: " & Now.ToString("dd.MM.yy kl. HH.mm"), vFont, Brushes.Black, 0, vStartY)

        'Tegn kvitteringsnr
        e.Graphics.DrawString("Bestillings nr " & mPurchaseOrder.ID & " (" & mPurchaseOrder.GetPackingListNo & ")", vFont, Brushes.Black, New RectangleF(0, vStartY, vWidth, vFont.Height), vRightFormat)

        'Skri ut hode
        e.Graphics.DrawString("Avvik fra elektronisk pakkseddel", vHdrFont, Brushes.Black, New RectangleF(0, vStartY, vWidth, vHdrFont.Height), vLeftFormat)
        vStartY += vHdrFont.Height

        'Skriv ut ansatt
        e.Graphics.DrawString("Medarbeider: " & mPurchaseOrder.Employee.Name & " (" & mPurchaseOrder.Employee.ID & ")", vFont, Brushes.Black, 0, vStartY)
        e.Graphics.DrawString("Side nr. " & mCurrentPage, vFont, Brushes.Black, New RectangleF(0, vStartY, vWidth, vFont.Height), vRightFormat)

        'Tegn leverandør
        e.Graphics.DrawString(mPurchaseOrder.Supplier.Name, vHdrFont, Brushes.Black, New RectangleF(0, vStartY, vWidth, vHdrFont.Height), vLeftFormat)
        vStartY += vHdrFont.Height

        'Tegn reference
        If (Not String.IsNullOrEmpty(mPurchaseOrder.Reference)) Then
            e.Graphics.DrawString("Merket: " & mPurchaseOrder.Reference, vFont, Brushes.Black, 0, vStartY)
            vStartY += vFont.GetHeight(e.Graphics)
        End If

        'Tegn grense for sidehode og dato
        e.Graphics.DrawLine(Pens.Black, 0, vStartY, vWidth, vStartY)
        vStartY += 5

        ' Only the article-number column is measured here. The other columns are placed at fixed
        ' offsets from the right edge.
        If mMaxArticleNo = 0 Then
            mMaxArticleNo = e.Graphics.MeasureString("Varenr", vFont).Width()
            Dim vTextWidth As Single
            For Each orderLine As PurchaseOrderLine In mSortedOrderlines
                vTextWidth = e.Graphics.MeasureString(orderLine.ArticleNo, vFont).Width()
                If (vTextWidth > mMaxArticleNo) Then
                    mMaxArticleNo = vTextWidth
                End If
            Next
        End If

        e.Graphics.DrawString("Varenr", vFont, Brushes.Black, New RectangleF(0, vStartY, mMaxArticleNo, vFont.Height))
        e.Graphics.DrawString("Beskrivelse", vFont, Brushes.Black, New RectangleF(mMaxArticleNo + 10, vStartY, vWidth - 400 - mMaxArticleNo - 10, vFont.Height))
        e.Graphics.DrawString("Mottatt", vFont, Brushes.Black, New RectangleF(vWidth - 250, vStartY, 100, vFont.Height), vRightFormat)
        e.Graphics.DrawString("EAntall", vFont, Brushes.Black, New RectangleF(vWidth - 150, vStartY, 50, vFont.Height), vRightFormat)
        e.Graphics.DrawString("Diff", vFont, Brushes.Black, New RectangleF(vWidth - 70, vStartY, 70, vFont.Height), vRightFormat)

        vStartY += vFont.Height + 5
        e.Graphics.DrawLine(Pens.Black, 0, vStartY, vWidth, vStartY)
        vStartY += 5

        ' Tracks whether any deviation row was drawn on this page, so that an empty list can say
        ' "Ingen avvik".
        Dim vPrinted As Boolean = False
        While mCurrentPos < mSortedOrderlines.Count

            ' Diff = received − packing list count. For example, 5 received against 3 listed
            ' prints 2, and 0 received against 4 listed prints −4. Lines with a diff of 0 are
            ' skipped.
            Dim vDiff As Decimal = (mSortedOrderlines(mCurrentPos).RecieveCount - mSortedOrderlines(mCurrentPos).EPLCount)
            If vDiff <> 0 Then
                If vStartY + 15 >= vHeight Then
                    Exit While
                Else
                    vPrinted = True
                    e.Graphics.DrawString(mSortedOrderlines(mCurrentPos).ArticleNo, vFont, Brushes.Black, New RectangleF(0, vStartY, mMaxArticleNo, vFont.Height))
                    e.Graphics.DrawString(mSortedOrderlines(mCurrentPos).Description, vFont, Brushes.Black, New RectangleF(mMaxArticleNo + 10, vStartY, vWidth - 410 - mMaxArticleNo, vFont.Height))
                    e.Graphics.DrawString(mSortedOrderlines(mCurrentPos).RecieveCount, vFont, Brushes.Black, New RectangleF(vWidth - 250, vStartY, 100, vFont.Height), vRightFormat)
                    e.Graphics.DrawString(mSortedOrderlines(mCurrentPos).EPLCount, vFont, Brushes.Black, New RectangleF(vWidth - 150, vStartY, 50, vFont.Height), vRightFormat)
                    e.Graphics.DrawString(vDiff, vFont, Brushes.Black, New RectangleF(vWidth - 70, vStartY, 60, vFont.Height), vRightFormat)
                    vStartY += vFont.GetHeight(e.Graphics)
                End If
            End If

            mCurrentPos += 1
        End While

        ' Printed on any page where no row was drawn, including the only page of a job with no
        ' deviations.
        If Not vPrinted Then
            e.Graphics.DrawString("Ingen avvik", vFont, Brushes.Black, New RectangleF(mMaxArticleNo + 10, vStartY, vWidth - 410 - mMaxArticleNo, vFont.Height))
            vStartY += vFont.GetHeight(e.Graphics)
        End If

        e.Graphics.DrawLine(Pens.Black, 0, vStartY, vWidth, vStartY)
        vStartY += 5

        If mCurrentPos >= mSortedOrderlines.Count Then
            e.HasMorePages = False
        Else
            e.HasMorePages = True
        End If

    End Sub

    ''' <summary>
    ''' F12 in the order number field opens the order search. The same KeyDown is also handled by
    ''' TextBox1_Enter for the Enter key.
    ''' </summary>
    Private Sub TextBox1_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        If e.KeyCode = Keys.F12 Then
            e.Handled = True
            e.SuppressKeyPress = True
            SearchOrder()
        End If
    End Sub

    ''' <summary>
    ''' F12 in the supplier field opens the supplier search.
    ''' </summary>
    Private Sub TextBox5_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox5.KeyDown
        If e.KeyCode = Keys.F12 Then
            e.Handled = True
            e.SuppressKeyPress = True
            SearchSupplier()
        End If
    End Sub

    ''' <summary>
    ''' F12 in the employee field opens the employee search.
    ''' </summary>
    Private Sub TextBox2_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyDown
        If e.KeyCode = Keys.F12 Then
            e.Handled = True
            e.SuppressKeyPress = True
            SearchEmployee()
        End If
    End Sub

    ''' <summary>
    ''' Opens the article form for the clicked row. If the user confirms, the article number chosen
    ''' there is written back to the order line. Header clicks (index −1) are ignored.
    ''' </summary>
    Private Sub DataGridView1_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellDoubleClick
        If e.RowIndex >= 0 AndAlso e.ColumnIndex >= 0 Then
            Using vEditForm As New ArticleForm2()
                vEditForm.EditArticle.ArticleNo = mPurchaseOrder.OrderLines(e.RowIndex).ArticleNo
                vEditForm.TextBox2.Select()
                If vEditForm.ShowDialog() = DialogResult.OK Then
                    ' If the grid's new row is current, EndNew commits it to OrderLines first, so
                    ' the following index assignment hits a real line.
                    If DataGridView1.CurrentRow.IsNewRow Then
                        mPurchaseOrder.OrderLines.EndNew(e.RowIndex)
                    End If
                    mPurchaseOrder.OrderLines(e.RowIndex).ArticleNo = vEditForm.EditArticle.ArticleNo
                End If
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Sets up the order, the helper lists and the printing and grid bindings. Event handlers for
    ''' the currency box and the stock location box are attached at the end.
    ''' </summary>
    Private Sub RecieveOrderForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        mSetup = New Setup
        mPurchaseOrder = New PurchaseOrder
        ' The order's location is taken from the location configured in Setup.
        mPurchaseOrder.LocationID = New Location(mSetup.LocationID).ID
        mSupplierEdi = New SupplierEdi
        mArticlesToChange = New PELLANOR.SmartList(Of Article)
        mExternalDatabases = New PELLANOR.SmartList(Of ExternalDatabase)(True)
        mCurrencies = New PELLANOR.SmartList(Of Currency)(True)
        ' Index 0 is the local currency entry. ShowOrder falls back to it when the order's
        ' currency is not in the list.
        mCurrencies.Insert(0, New Currency("(Lokal)"))
        AddHandler mPurchaseOrder.ChooseArticle, AddressOf mPurchaseOrder_ChooseArticle
        AddHandler mPurchaseOrder.CreateArticle, AddressOf mPurchaseOrder_CreateArticle
        AddHandler mPurchaseOrder.CreateArticleNotFound, AddressOf mPurchaseOrder_CreateArticleNotFound
        AddHandler mPurchaseOrder.Cleared, AddressOf mPurchaseOrder_Cleared
        mReceivedPrintDocument = New Printing.PrintDocument
        AddHandler mReceivedPrintDocument.BeginPrint, AddressOf mReceivedPrintDocument_BeginPrint
        AddHandler mReceivedPrintDocument.PrintPage, AddressOf mReceivedPrintDocument_PrintPage
        AddHandler mReceivedPrintDocument.QueryPageSettings, AddressOf SetPrintableArea
        DataGridView1.AutoGenerateColumns = False
        DataGridView1.DataSource = mPurchaseOrder.OrderLines
        ' Creates the grid columns from this comma-separated list of order line properties. The
        ' label and packing count columns exist but start hidden.
        GARSATOR.DataGridViewMaker.GenerateColumns("ArticleNo,Description,ToRecieveCount,RecieveCount,RecievePackingCount,RecievePrice,RecieveCurrencyPrice,Discount,RecieveFreight,RecieveCurrencyAmount,LabelCount", DataGridView1)
        DataGridView1.Columns("LabelCount").Visible = False
        DataGridView1.Columns("RecievePackingCount").Visible = False
        ComboBox3.DisplayMember = "ISO"
        ComboBox3.ValueMember = "ID"
        ComboBox3.DataSource = mCurrencies
        If SetupUI.GetUseLiveCurrencyRateForGoodsReceipt Then UpdateCurrencyRates()
        ' Applies the initial currency selection by calling the handler directly. The handler is
        ' attached only after this call, so binding the DataSource above does not raise it.
        ComboBox3_SelectedIndexChanged(ComboBox3, EventArgs.Empty)
        AddHandler ComboBox3.SelectedIndexChanged, AddressOf ComboBox3_SelectedIndexChanged
        AddHandler ShowPackingCount.CheckedChanged, AddressOf ShowPackingCount_CheckedChanged
        AddHandler TextBoxStdLoc.KeyDown, AddressOf TextBoxStdLoc_KeyDown
        AddHandler TextBoxStdLoc.Leave, AddressOf TextBoxStdLoc_Leave
    End Sub

    ''' <summary>
    ''' Viser bestillingen som er hentet: leverandør, medarbeider, valuta og linjene.
    ''' </summary>
    Private Sub ShowOrder()
        ' Order ID 0 shows an empty order number field.
        TextBox1.Text = If(mPurchaseOrder.ID = 0, String.Empty, mPurchaseOrder.ID.ToString)
        TextBox5.Text = mPurchaseOrder.Supplier.Name
        TextBox2.Text = mPurchaseOrder.Employee.Name
        ' If no EDI setup exists for the supplier, it is cleared, so data from a previously shown
        ' supplier does not remain.
        If Not mSupplierEdi.Fetch("SupplierID=" & mPurchaseOrder.Supplier.ID) Then mSupplierEdi.Clear()
        Dim currency = mCurrencies.FirstOrDefault(Function(c) c.ID = mPurchaseOrder.Currency.ID)
        ' Selects the order's currency by matching its ID, or the local entry at index 0 when
        ' there is no match.
        ComboBox3.SelectedIndex = If(currency Is Nothing, 0, mCurrencies.IndexOf(currency))
        ' Rebinds the grid so it shows the line list of the order that was just loaded.
        DataGridView1.DataSource = mPurchaseOrder.OrderLines
    End Sub

    Private Sub SearchOrder()
        Using search As New GARSATOR.SmartSearch(Of PurchaseOrder)
            search.Text = "Finn bestilling"
            ' The search opens showing only orders not fully received. The user can remove the
            ' filter to see all orders.
            search.Filter = "AllRecieved=0"
            search.FilterString = "Se ikke mottatte"
            search.RemoveFilter = "AllRecieved=0"
            search.RemoveFilterString = "Se alle"
            If search.ShowDialog() = DialogResult.OK Then
                ' Sets the order's ID from the chosen item, then ShowOrder refreshes every field
                ' from the order.
                mPurchaseOrder.ID = search.SelectedItem.ID
                ShowOrder()
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Enter i bestillingsnr henter bestillingen med det nummeret.
    ''' </summary>
    Private Sub TextBox1_Enter(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        ' Only numeric text is accepted. SuppressKeyPress keeps Enter from also reaching the text
        ' box.
        If e.KeyCode = Keys.Enter AndAlso IsNumeric(TextBox1.Text) Then
            e.SuppressKeyPress = True
            mPurchaseOrder.ID = CInt(TextBox1.Text)
            ShowOrder()
        End If
    End Sub

    Private Sub SearchSupplier()
        Using search As New GARSATOR.SmartSearch(Of Supplier)
            search.Text = "Finn leverandør"
            If search.ShowDialog() = DialogResult.OK Then
                ' Changes only the supplier ID on the current order, then redraws the whole order,
                ' including the supplier's EDI setup.
                mPurchaseOrder.Supplier.ID = search.SelectedItem.ID
                ShowOrder()
            End If
        End Using
    End Sub

    Private Sub SearchEmployee()
        Using search As New GARSATOR.SmartSearch(Of Employee)
            search.Text = "Velg medarbeider"
            If search.ShowDialog() = DialogResult.OK Then
                ' Changes only the employee, so only that text box is updated instead of the whole
                ' order.
                mPurchaseOrder.Employee.ID = search.SelectedItem.ID
                TextBox2.Text = mPurchaseOrder.Employee.Name
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Godkjenner varemottaket: det som står i Mottas tas inn på lager til innprisen. Mottas det
    ''' flere enn det som ventes, spørres det først.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' Commits a cell still being edited, so a value just typed counts in the checks below.
        DataGridView1.EndEdit()
        If mPurchaseOrder.Employee.ID = 0 Then
            MessageBox.Show("Du må velge medarbeider", "Medarbeider ikke valgt", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        ' Lists each line where more is received than expected, as for example "A100 (5 av 3)".
        ' The user must answer Yes to go on.
        Dim over = mPurchaseOrder.OrderLines.Where(Function(l) l.RecieveCount > l.ToRecieveCount).Select(Function(l) l.ArticleNo & " (" & l.RecieveCount & " av " & l.ToRecieveCount & ")").ToArray
        If over.Length > 0 AndAlso MessageBox.Show("Du tar imot flere enn bestilt av:" & vbCrLf & Join(over, vbCrLf) & vbCrLf & vbCrLf & "Vil du fortsette?", "Flere enn bestilt", MessageBoxButtons.YesNo, MessageBoxIcon.Warning) <> DialogResult.Yes Then
            Exit Sub
        End If
        ' A snapshot of the lines with a non-zero receive count, sorted by location. It is taken
        ' before Recieve runs, so it holds the lines as they were entered.
        mSortedOrderlines = mPurchaseOrder.OrderLines.Where(Function(l) l.RecieveCount <> 0).OrderBy(Function(l) l.Article.StandardLocation).ToList
        Try
            ' On failure the error text is shown. In both cases ShowOrder then redraws the order.
            mPurchaseOrder.Recieve()
        Catch ex As Exception
            MessageBox.Show("Kunne ikke ta imot varene." & vbCrLf & "(" & ex.Message & ")", "Feil...", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        ShowOrder()
    End Sub

    ''' <summary>
    ''' Skriver lokasjonslisten for linjene, og avvik fra den elektroniske pakkseddelen når en er
    ''' hentet.
    ''' </summary>
    Private Sub Button12_Click(sender As Object, e As EventArgs) Handles Button12.Click
        ' All lines are sorted by standard location. Location_PrintPage skips lines with nothing
        ' received, and Electronic_PrintPage skips lines without a deviation.
        mSortedOrderlines = mPurchaseOrder.OrderLines.OrderBy(Function(l) l.Article.StandardLocation).ToList
        Dim handlers As New List(Of Printing.PrintPageEventHandler) From {AddressOf Location_PrintPage}
        ' The deviation list is printed as a second document only when the order has a packing
        ' list number.
        If mPurchaseOrder.GetPackingListNo <> String.Empty Then handlers.Add(AddressOf Electronic_PrintPage)
        For Each h In handlers
            Using doc As New Printing.PrintDocument
                ' Uses the printer from Setup when one is set, and otherwise the system default
                ' printer.
                If mSetup.Printer <> String.Empty Then doc.PrinterSettings.PrinterName = mSetup.Printer
                If Not doc.PrinterSettings.IsValid Then
                    MessageBox.Show(doc.PrinterSettings.PrinterName & " er ikke en gyldig skriver", "Feil...", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    ' An invalid printer stops the whole loop, so a remaining document is not
                    ' printed either.
                    Exit Sub
                End If
                ' Both handlers share these fields, so they are reset before each document.
                ' Resetting mMaxArticleNo makes the first page measure the columns again.
                mCurrentPos = 0 : mCurrentPage = 0 : mMaxArticleNo = 0
                AddHandler doc.PrintPage, h
                AddHandler doc.QueryPageSettings, AddressOf SetPrintableArea
                doc.Print()
            End Using
        Next
    End Sub

    ''' <summary>
    ''' Closes the form without receiving. Grid edits not yet approved are not sent through Recieve.
    ''' </summary>
    Private Sub Button13_Click(sender As Object, e As EventArgs) Handles Button13.Click
        Close()
    End Sub

End Class
