Imports PELLANOR
Imports PCKBO

''' <summary>
''' PCKLink-importen (GaldeRel.PCKLink) over FTP-stand-in. Egen fil fordi PCKLink.vb først bygger når
''' HqSetup.Favourite og Licence.ReportError finnes, og testen trenger stubs/Ftp.
''' </summary>
Partial Public Class ArticleFormTests

    ''' <summary>En varelinje ("1") i PCKLink-filen: felt 0-36.</summary>
    Private Shared Function PckLinkArticle(ByVal ArticleNo As String, ByVal Name As String, ByVal Price As String, ByVal EanNo As String) As String
        ' Dim f(36) gives 37 slots, 0 to 36. Each starts as "0" so that every field not set below
        ' is still present in the tab-joined line.
        Dim f(36) As String
        For i = 0 To 36
            f(i) = "0"
        Next
        f(0) = "1"
        f(1) = ArticleNo
        ' The name goes in as Base64 of its Windows-1252 bytes, so characters such as å pass
        ' through the tab-separated text unchanged.
        f(2) = System.Convert.ToBase64String(Text.Encoding.GetEncoding(1252).GetBytes(Name))
        ' Each article line carries the same value as the second field of the "A" line written
        ' before it. The test later expects the article's main group to be named Klær.
        f(3) = "7"
        f(4) = Price
        f(8) = String.Empty
        f(9) = String.Empty
        f(10) = String.Empty
        f(12) = String.Empty
        f(13) = String.Empty
        f(18) = String.Empty
        f(19) = "True"
        f(22) = String.Empty
        f(23) = String.Empty
        f(31) = EanNo
        Return String.Join(vbTab, f)
    End Function

    <Fact>
    Public Sub A_PCKLink_import_over_FTP_brings_articles_in()
        NewDatabase()
        ' A GUID in the folder name gives every run its own FTP root.
        Dim root = IO.Path.Combine(IO.Path.GetTempPath, "pcklink-" & Guid.NewGuid.ToString("N"))
        Using ftp As New FtpStandIn.FtpServer(root, "butikk", "hemmelig")
            ftp.Start()
            ' The file is written in Windows-1252, the same encoding used inside PckLinkArticle,
            ' with a START line and the group line ahead of the two article lines.
            IO.File.WriteAllLines(IO.Path.Combine(root, "varer.txt"), {"START", "A" & vbTab & "7" & vbTab & "Klær" & vbTab & "10",
                                  PckLinkArticle("P1", "Genser blå", "159.20", Ean13("703801020010")),
                                  PckLinkArticle("P2", "Skjerf", "80", "")}, Text.Encoding.GetEncoding(1252))
            ' The port comes from the running server, so the setup points at whatever port it
            ' picked.
            Dim sc As New SetupClient With {.Ftp = True, .Server = "127.0.0.1:" & ftp.Port, .UserName = "butikk", .Password = "hemmelig", .FileName = "varer.txt"}
            sc.Save()
            ' ImportVersion2 returns its errors as a collection, and an empty one means every line
            ' was accepted.
            Dim errors = GaldeRel.PCKLink.ImportVersion2()
            Assert.Empty(errors)
            ' The FTP folder is empty after the import, so the imported file has been removed from
            ' the server.
            Assert.Empty(IO.Directory.GetFiles(root))
        End Using
        Dim a As New Article("P1")
        Assert.Equal("Genser blå", a.Name)
        ' The text "159.20" comes back as the decimal 159.2.
        Assert.Equal(159.2D, a.NetPrice)
        Assert.Equal("Klær", a.MainGroup.Name)
        Assert.Equal(Ean13("703801020010"), a.FirstEanNo)
        Assert.True(a.StockControl)
        ' P2 was written with an empty EAN field and is still imported.
        Assert.Equal("Skjerf", New Article("P2").Name)
    End Sub

End Class
