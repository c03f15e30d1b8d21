' Builds a stock overview of one article across several shop databases and shows it in a grid.
' Load first gathers every EAN code of the article and of its size/colour variants. It then
' queries each configured ArticleStockLookup shop directly over SQL, matching by EAN first and by
' article number second, and sums stock per size, colour and location. Every shop adds either
' stock rows or a single status row. Rows from LookupStock.GetStockDetail are appended after the
' shops, and the combined SmartList is bound to the grid. Article must be set before the form
' loads.
Imports PELLANOR
Imports PCKBO

Public Class ArticleStockLookupDetailsForm
    ''' <summary>
    ''' Backing field for Article; Load reads it both directly and through the property.
    ''' </summary>
    Private mArticle As PCKBO.Article
    Public Property Article As PCKBO.Article
        Get
            Return mArticle
        End Get
        Set(value As PCKBO.Article)
            mArticle = value
        End Set
    End Property
    Private Sub ArticleStockLookupDetailsForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Collects article-level and variant-level EANs into one list, keeping any duplicates.
        Dim Gtin13s As New System.Collections.Generic.List(Of String)
        For Each EanNo As EanNo In Article.EanNos
            Gtin13s.Add(EanNo.EanNo)
        Next
        For Each Sc As SizeColor In Article.SizeColors
            For Each EanNo As EanNo In Sc.EanNos
                Gtin13s.Add(EanNo.EanNo)
            Next
        Next
        ' Label2 is shown when there are no EANs; each shop is then matched by article number
        ' only.
        If Gtin13s.Count = 0 Then
            Label2.Visible = True
        End If
        Dim l As New PELLANOR.SmartList(Of ArticleStockLookupDetail)
        ' Status window stays up during all lookups and is unloaded once the grid data is ready.
        Dim s As New GARSATOR.Status("Slår opp saldo")
        For Each sl As ArticleStockLookup In New PELLANOR.SmartList(Of ArticleStockLookup)(True)
            s.DisplayText("Slår opp saldo på " & sl.Name)
            ' A 5-second connection timeout limits how long an unreachable shop can hold up the
            ' loop.
            Dim conn As New SqlClient.SqlConnection("Server=" & sl.Server & ";Database=" & sl.Database & ";User=PCKasl;Password=<DB_PASSWORD>;Connection Timeout=5")
            Try
                ' Open errors are swallowed; the state check below turns them into an "Ikke
                ' kontakt!" row.
                conn.Open()
            Catch ex As Exception
            End Try
            If conn.State = ConnectionState.Open Then
                Try
                ' Stays Ean unless the EAN lookup gives 0 and the article-number lookup is used.
                Dim Hittype As ArticleStockLookupDetail.HitTypeEnum = ArticleStockLookupDetail.HitTypeEnum.Ean
                Dim c As SqlClient.SqlCommand = conn.CreateCommand
                Dim ArticleId As Integer = 0
                If Gtin13s.Count > 0 Then
                    c.CommandText = "Select ArticleID from EanNos where " & EanNo.GetGTIN13WhereClause(Gtin13s)
                    ' ExecuteScalar gives the first column of the first row; with no rows it
                    ' returns Nothing, which becomes 0 here.
                    ArticleId = c.ExecuteScalar
                End If
                If ArticleId = 0 Then
                    c.Parameters.AddWithValue("ArticleNo", mArticle.ArticleNo)
                    c.CommandText = "Select ArticleID from articles where ArticleNo=@ArticleNo"
                    ArticleId = c.ExecuteScalar
                    Hittype = ArticleStockLookupDetail.HitTypeEnum.ArticleNo
                End If
                If ArticleId = 0 Then
                    ' An article found by neither EAN nor number gives one "IKKE FUNNET!" row with
                    ' no hit type.
                    l.Add(New ArticleStockLookupDetail(sl.Name, sl.Phone, "IKKE FUNNET!", "", "", "", Nothing, Nothing))
                Else
                    c.Parameters.AddWithValue("ArticleID", ArticleId)
                    ' Receipts (purchase order lines, linetype 2) count as positive and sales
                    ' order lines (LineType 0 or 3) as negative, skipping locations flagged
                    ' ExemptAvailability. For example, 10 received and 3 sold for one
                    ' size/colour/location sum to 7. Discontinued variants are kept only when
                    ' their sum is not 0. Column order is size, colour, location, sum, article
                    ' name, StockControl.
                    c.CommandText = "select Sizes.Name, Colors.Name, Locations.Name, sum([Count]), Articles.Name, Articles.StockControl from articles left join (Select SizeColorID, purchaseorderlines.LocationID, [count] from purchaseorderlines left join locations on purchaseorderlines.locationid=locations.locationid where (locations.ExemptAvailability is null or locations.ExemptAvailability=0) and linetype=2 and articleid=@articleid union all select SizeColorID, OrderLines.LocationID, -[Count] from orderlines inner join orders on orderlines.orderid=orders.orderid left join OrderTemplates on Orders.OrderTemplateID=OrderTemplates.OrderTemplateID left join locations on orderlines.locationid=locations.locationid where (locations.ExemptAvailability is null or locations.ExemptAvailability=0) and (OrderType=0 or OrderType=1 or OrderType=3 or (OrderType=2 and InvoiceNo>0) or (OrderType=2 and (InvoiceNo is null or InvoiceNo=0) and (AffectsAvailability=1 or AffectsAvailability is null))) and (LineType=0 or LineType=3) and articleid=@articleid) as p on articles.articleid=@articleid left join Sizecolors on SizeColors.SizeColorID=p.SizeColorID left join Sizes on Sizes.SizeID=SizeColors.SizeID left join Colors on Colors.ColorID=SizeColors.ColorID left join Locations on Locations.LocationID=p.LocationID where articles.articleid=@articleid group by Sizes.Name, Sizes.Code, Colors.Name, Colors.Code, Locations.Name, Articles.Name, Articles.StockControl, SizeColors.Discontinued having SizeColors.Discontinued=0 or SizeColors.Discontinued is null or sum([Count])<>0 order by Sizes.Code, Sizes.Name, Colors.Code, Colors.Name, Locations.Name"
                    Dim dr As SqlClient.SqlDataReader = c.ExecuteReader
                    If dr.HasRows Then
                        Do While dr.Read
                            ' When StockControl is 0, one "Ikke lagerstyrt" row is added and the
                            ' remaining rows are skipped.
                            If dr.Item(5) = 0 Then
                                l.Add(New ArticleStockLookupDetail(sl.Name, sl.Phone, ObjectBase.IsNull(dr.Item(4), ""), "Ikke lagerstyrt", "Ikke lagerstyrt", "Ikke lagerstyrt", Nothing, Hittype))
                                Exit Do
                            Else
                                ' A null sum becomes 0 and null names become empty strings.
                                l.Add(New ArticleStockLookupDetail(sl.Name, sl.Phone, ObjectBase.IsNull(dr.Item(4), ""), ObjectBase.IsNull(dr.Item(2), ""), ObjectBase.IsNull(dr.Item(0), ""), ObjectBase.IsNull(dr.Item(1), ""), ObjectBase.IsNull(dr.Item(3), 0), Hittype))
                            End If
                        Loop
                    Else
                        l.Add(New ArticleStockLookupDetail(sl.Name, sl.Phone, "Oppslag feilet!", "", "", "", Nothing, Hittype))
                    End If
                    dr.Close()
                End If
                Catch ex As Exception
                    ' Any query error gives a failure row, and Finally disposes the connection in
                    ' every case.
                    l.Add(New ArticleStockLookupDetail(sl.Name, sl.Phone, "Oppslag feilet!", "", "", "", Nothing, Nothing))
                Finally
                    conn.Dispose()
                End Try
            Else
                l.Add(New ArticleStockLookupDetail(sl.Name, sl.Phone, "Ikke kontakt!", "", "", "", Nothing, Nothing))
            End If
        Next
        Dim als As New LookupStock
        ' The EANs are passed joined by commas, together with the article number.
        For Each ppl As ArticleStockLookupDetail In als.GetStockDetail(Join(Gtin13s.ToArray, ","), Article.ArticleNo)
            l.Add(ppl)
        Next
        s.Unload()
        Label1.Text = mArticle.ArticleNo & " " & mArticle.Name
        DataGridView1.AutoGenerateColumns = False
        DataGridView1.DataSource = l
        ' Columns come only from this list and in this order, because automatic column generation
        ' is turned off.
        GARSATOR.DataGridViewMaker.GenerateColumns("HitType,ShopName,ShopPhone,Name,Location,Size,Color,Count", DataGridView1)
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Close()
    End Sub
End Class
