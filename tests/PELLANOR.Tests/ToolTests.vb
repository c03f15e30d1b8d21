Imports System.Drawing

Public Class BarcodeTests

    <Fact>
    Public Sub EanCheckDigitAndGtin13()
        ' GTIN-13 check digit for 590123412345: the digits in odd positions sum to 17, those in
        ' even positions sum to 22 and are tripled to 66, the total is 83, and (10 − 3) mod 10
        ' gives 7.
        Assert.Equal("7", Ean.CheckDigit("590123412345"))
        Assert.Equal("1", Ean.CheckDigit("400638133393"))
        Assert.True(Ean.IsGTIN13("5901234123457"))
        Assert.False(Ean.IsGTIN13("5901234123458"))
        ' Twelve digits fail because of the length, even though they form a valid prefix.
        Assert.False(Ean.IsGTIN13("590123412345"))
    End Sub

    <Fact>
    Public Sub Ean13DrawsGuardBarsOnlyForValidCodes()
        Dim bmp = Ean.GetEan13("5901234123457", 60, 1)
        ' An EAN-13 has 95 modules, so at module width 1 the 102-pixel width leaves 7 extra
        ' columns; the start guard at columns 7 to 9 shows the bars begin 7 columns in.
        Assert.Equal(102, bmp.Width)
        ' Start guard: bars in modules 7 and 9, a space in 8.
        Assert.Equal(255, bmp.GetPixel(7, 5).A)
        Assert.Equal(0, bmp.GetPixel(8, 5).A)
        Assert.Equal(255, bmp.GetPixel(9, 5).A)
        Dim blank = Ean.GetEan13("5901234123458", 60, 1)
        ' With a wrong check digit no bars are drawn, so the guard column stays transparent.
        Assert.Equal(0, blank.GetPixel(7, 5).A)
    End Sub

    <Fact>
    Public Sub Interleaved2of5EncodesPairsBetweenStartAndStop()
        ' "12": start 1010, digit 1 (bars W N N N W) interleaved with digit 2 (spaces N W N N W), stop 1101.
        Dim bmp = Interleaved2of5.Get2of5("12", 20, 1)
        Dim bars As New System.Text.StringBuilder
        ' Reads one pixel row as 1 for drawn and 0 for transparent, stopping 8 columns before the
        ' right edge. The expected 4 + 14 + 4 = 22 modules, with wide elements two modules, fill
        ' the columns read.
        For x = 0 To bmp.Width - 9
            bars.Append(If(bmp.GetPixel(x, 2).A > 0, "1", "0"))
        Next
        Assert.Equal("1010" & "11010010101100" & "1101", bars.ToString)
        ' Odd length gets a leading zero, so "5" draws as "05".
        Assert.Equal(Interleaved2of5.Get2of5("05", 20, 1).Width, Interleaved2of5.Get2of5("5", 20, 1).Width)
        ' A non-digit gives a 1-pixel-wide bitmap instead of a barcode.
        Assert.Equal(1, Interleaved2of5.Get2of5("12a", 20, 1).Width)
    End Sub
End Class

Public Class TextToolTests

    <Fact>
    Public Sub EncryptingRoundTrips()
        ' The round trip covers non-ASCII letters. The URL token form must avoid +, / and =, and
        ' decrypting an empty string gives an empty string.
        Dim secret = Encrypting.Encrypt("Hemmelig æøå 123", "nøkkel")
        Assert.NotEqual("Hemmelig æøå 123", secret)
        Assert.Equal("Hemmelig æøå 123", Encrypting.Decrypt(secret, "nøkkel"))
        Dim token = Encrypting.EncryptAsUrlToken("lisens 42", "abc")
        Assert.DoesNotMatch("[+/=]", token)
        Assert.Equal("lisens 42", Encrypting.DecryptFromUrlToken(token, "abc"))
        Assert.Equal(String.Empty, Encrypting.Decrypt(String.Empty, "abc"))
    End Sub

    <Fact>
    Public Sub JaroWinklerScoresSimilarity()
        ' "Hansen" and "hansen" score 1, so case is ignored. The other asserts pin scores above
        ' 0.8, below 0.7 and exactly 0.
        Assert.Equal(1.0F, Jaro_Winkler.GetDistance("Hansen", "hansen"))
        Assert.True(Jaro_Winkler.GetDistance("Hansen", "Hanssen") > 0.8F)
        Assert.True(Jaro_Winkler.GetDistance("Hansen", "Olsen") < 0.7F)
        Assert.Equal(0.0F, Jaro_Winkler.GetDistance("ab", "abc"))
        Assert.Equal(0.0F, Jaro_Winkler.GetDistance("abc", "xyz"))
    End Sub
End Class

Public Class LocalizedEnumTests

    <Fact>
    Public Sub EnumsShowNorwegianNames()
        ' Type converters give the Norwegian display names; RuleOperator is converted from the
        ' integer 2.
        Dim conv = TypeDescriptor.GetConverter(GetType(IObjectBase.ObjectStateEnum))
        Assert.Equal("Ny", conv.ConvertToString(IObjectBase.ObjectStateEnum.Added))
        Assert.Equal("Endret", conv.ConvertToString(IObjectBase.ObjectStateEnum.DataChanged))
        Assert.Equal("Eller", TypeDescriptor.GetConverter(GetType(FilterOperation)).ConvertToString(FilterOperation.Or))
        Assert.Equal("Og", TypeDescriptor.GetConverter(GetType(FilterOperation)).ConvertToString(FilterOperation.And))
        Assert.Equal("Større enn", TypeDescriptor.GetConverter(GetType(RuleOperator)).ConvertToString(2))
    End Sub
End Class

Public Class ObjectToolTests

    <Fact>
    Public Sub StandardValuesAreSavedAndFetchedPerClass()
        ' The StringCollection is the store. Saving adds a single entry, fetching copies Name and
        ' Price onto a fresh article, and deleting removes the entry again.
        Dim store As New Specialized.StringCollection
        Dim template As New MemArticle("Standard", 15)
        ObjectBase.SaveStandardValues(template, store)
        Assert.Single(store)
        Dim fresh As New MemArticle
        ObjectBase.FetchStandardValues(fresh, store)
        Assert.Equal("Standard", fresh.Name)
        Assert.Equal(15D, fresh.Price)
        ObjectBase.DeleteStandardValues(template, store)
        Assert.Empty(store)
    End Sub

    <Fact>
    Public Sub PivotMakerFoldsRowsIntoACrossTable()
        Dim p As New PivotMaker
        p.Init(GetType(Integer))
        ' Each row is level, column name, value. The two Level 1 Mandag rows are summed (2 + 3 =
        ' 5), a cell no row touched stays DBNull, and columns appear in first-seen order after
        ' Level.
        p.AddRow({1, "Mandag", 2D})
        p.AddRow({1, "Mandag", 3D})
        p.AddRow({2, "Tirsdag", 4D})
        Assert.Equal({"Level", "Mandag", "Tirsdag"}, p.Table.Columns.Cast(Of DataColumn).Select(Function(c) c.ColumnName))
        Dim first = p.Table.Select("Level=1").Single
        Assert.Equal(5D, first("Mandag"))
        Assert.True(IsDBNull(first("Tirsdag")))
    End Sub

    <Fact>
    Public Sub QrCodeDrawsModules()
        ' At 2 pixels per module, pixel (0,0) lies in the dark outer ring of the finder, (2,2) in
        ' the light ring, and (4,4) in the dark centre. Because (0,0) is dark, the image has no
        ' light border.
        Dim img = CType(New QrCode().Encode("https://example.no/betal?id=42", 2, 0), Drawing.Bitmap)
        Assert.Equal(img.Width, img.Height)
        ' Top-left finder pattern: dark outer ring, light ring inside it.
        Assert.Equal(Drawing.Color.Black.ToArgb, img.GetPixel(0, 0).ToArgb)
        Assert.Equal(Drawing.Color.White.ToArgb, img.GetPixel(2, 2).ToArgb)
        Assert.Equal(Drawing.Color.Black.ToArgb, img.GetPixel(4, 4).ToArgb)
    End Sub
End Class

Public Class LayoutAndRuleTests

    <Fact>
    Public Sub ReceiptLinesAreLaidOut()
        ' "Kaffe" and "39,90" take 10 of 20 characters, leaving 10 spaces between them. In the
        ' 11-wide line, "mid" sits between 3 spaces on each side.
        Assert.Equal("Kaffe          39,90", Tools.MakeLine("Kaffe", "", "39,90", 20))
        Assert.Equal("A   mid   B", Tools.MakeLine("A", "mid", "B", 11))
        ' "abc" in 10 leaves 7 spare characters, split 4 left and 3 right. Words wrap at width 10:
        ' "alpha" gets 3 left and 2 right, and "beta gamma" fills the line exactly.
        Assert.Equal("    abc   ", Tools.CenterSection("abc", 10))
        Assert.Equal("   alpha  " & vbCrLf & "beta gamma", Tools.CenterSection("alpha beta gamma", 10))
    End Sub

    <Fact>
    Public Sub EasterAndRules()
        ' Easter Sunday 2026 falls on 5 April.
        Assert.Equal(New Date(2026, 4, 5), Tools.ComputeEaster(2026))
        Dim a As New MemArticle("Eple", 15, 20)
        ' The article has Price 15 and Cost 20, so Price>=10 holds, Price>=20 fails, and
        ' Price<Cost (15 < 20) holds.
        Assert.True(Tools.CheckRule("Price>=10", a))
        Assert.False(Tools.CheckRule("Price>=20", a))
        Assert.True(Tools.CheckRule("Price<Cost", a))
        Assert.False(Tools.CheckRule("Name==Pære", a))
        Assert.True(Tools.CheckRule("Name!=Pære", a))
    End Sub
End Class

Public Class CompilerTests

    <Fact>
    Public Sub RunsACSharpSnippet()
        Dim code = "namespace Kasse { public class Regn { public int Sum(int a, int b) { return a + b; } } }"
        ' The C# source is compiled and Sum is called on Kasse.Regn with 2 and 3. Source that does
        ' not compile raises a WarningException whose message starts with "Error: Line>".
        Assert.Equal(5, Compiler.Run(New List(Of String), code, "Kasse.Regn", "Sum", 2, 3))
        Dim ex = Assert.Throws(Of WarningException)(Function() Compiler.Run(New List(Of String), "class {", "X", "Y"))
        Assert.StartsWith("Error: Line>", ex.Message)
    End Sub
End Class

Public Class DataBaseItemTests

    <Fact>
    Public Sub DatabaseListLinesAreParsed()
        ' Each entry is tab-separated: connection string, display name, then colours. The second
        ' entry has only a connection string, so its name falls back to the Database value.
        Dim lines As New Specialized.StringCollection From {
            "Server=127.0.0.1,1433;Database=Butikk1;User=sa;Password=x" & vbTab & "Hovedbutikk" & vbTab & "#FF0000" & vbTab & "#FFFFFF",
            "Server=127.0.0.1,1433;Database=Butikk2;User=sa;Password=x"}
        Dim items = DataBaseItem.GenerateDatabaseItems(lines)
        Assert.Equal(2, items.Count)
        Assert.Equal("Hovedbutikk", items(0).Name)
        Assert.Equal(Drawing.Color.FromArgb(255, 0, 0).ToArgb, items(0).ForeColor.ToArgb)
        ' ServerAndDbName puts the database name first, then a line break, then the server.
        Assert.Equal("Butikk1" & vbCrLf & "127.0.0.1,1433", items(0).ServerAndDbName)
        Assert.Equal("Butikk2", items(1).ToString)
        Assert.Equal(lines(1), items(1).ConnectionString)
    End Sub
End Class
