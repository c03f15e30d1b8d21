Imports System.ComponentModel
Imports PELLANOR

''' <summary>
''' Det statistikken kan grupperes på (StatisticsForm, venstre liste). Tallverdien lagres i
''' statistikkoppsettene, så rekkefølgen må stå; Varekategori1-13 må stå etter hverandre.
''' </summary>
<TypeConverter(GetType(PCKBOEnumConverter))>
Public Enum StatisticsGroupItems
    ''' <summary>
    ''' Every member has an explicit value, so the order of the lines does not decide the numbers.
    ''' Year, at 0, is also the enum's default value. The display texts come from the PCKBO
    ''' attributes through PCKBOEnumConverter.
    ''' </summary>
    <PCKBO(PropertyType.Text, "", 0, "År")> Year = 0
    <PCKBO(PropertyType.Text, "", 0, "Kvartal")> Quarter = 1
    <PCKBO(PropertyType.Text, "", 0, "Måned")> Month = 2
    <PCKBO(PropertyType.Text, "", 0, "Uke")> Week = 3
    <PCKBO(PropertyType.Text, "", 0, "Dag")> Day = 4
    ''' <summary>
    ''' Date, at 5, is bracketed because Date is a Visual Basic keyword.
    ''' </summary>
    <PCKBO(PropertyType.Text, "", 0, "Dato")> [Date] = 5
    <PCKBO(PropertyType.Text, "", 0, "Ukedag")> Weekday = 6
    <PCKBO(PropertyType.Text, "", 0, "Time")> Hour = 7
    ''' <summary>
    ''' Hour and OrderLineHour are separate choices with their own numbers, 7 and 8.
    ''' </summary>
    <PCKBO(PropertyType.Text, "", 0, "Time (Linje)")> OrderLineHour = 8
    <PCKBO(PropertyType.Text, "", 0, "Avdeling")> Department = 9
    <PCKBO(PropertyType.Text, "", 0, "Selger")> Employee = 10
    <PCKBO(PropertyType.Text, "", 0, "Ordreansvarlig")> OrderOwner = 11
    <PCKBO(PropertyType.Text, "", 0, "Kundeansvarlig")> AccountManager = 12
    <PCKBO(PropertyType.Text, "", 0, "Prosjekt")> Project = 13
    ''' <summary>
    ''' This member is AcObject at 14. It is shown as "Objekt".
    ''' </summary>
    <PCKBO(PropertyType.Text, "", 0, "Objekt")> AcObject = 14
    <PCKBO(PropertyType.Text, "", 0, "Ordre nr")> OrderId = 15
    <PCKBO(PropertyType.Text, "", 0, "Fakturanr")> InvoiceNo = 16
    <PCKBO(PropertyType.Text, "", 0, "Ordretype")> OrderType = 17
    <PCKBO(PropertyType.Text, "", 0, "Ordremal")> OrderTemplate = 18
    <PCKBO(PropertyType.Text, "", 0, "Dagsoppgj.gr.")> DaysTakingGroup = 19
    <PCKBO(PropertyType.Text, "", 0, "Dagsoppgjør nr")> DaystakingNo = 20
    ''' <summary>
    ''' CustomerGroup and CustomerGroup2 are separate choices, 21 and 22.
    ''' </summary>
    <PCKBO(PropertyType.Text, "", 0, "Kundegruppe")> CustomerGroup = 21
    <PCKBO(PropertyType.Text, "", 0, "Kundegruppe2")> CustomerGroup2 = 22
    <PCKBO(PropertyType.Text, "", 0, "Kundenr")> CustomerNo = 23
    <PCKBO(PropertyType.Text, "", 0, "Kunde")> Customer = 24
    <PCKBO(PropertyType.Text, "", 0, "Fakturert kundenr")> InvoicedCustomerNo = 25
    <PCKBO(PropertyType.Text, "", 0, "Fakturert kunde")> InvoicedCustomer = 26
    <PCKBO(PropertyType.Text, "", 0, "Kjønn")> Gender = 27
    ''' <summary>
    ''' AgeGroup and AgeGroup2 are two separate groupings, 28 and 29.
    ''' </summary>
    <PCKBO(PropertyType.Text, "", 0, "Aldersgruppe")> AgeGroup = 28
    <PCKBO(PropertyType.Text, "", 0, "Alder (5 år)")> AgeGroup2 = 29
    <PCKBO(PropertyType.Text, "", 0, "Land")> Country = 30
    <PCKBO(PropertyType.Text, "", 0, "Fylke")> County = 31
    <PCKBO(PropertyType.Text, "", 0, "Kommune")> Municipality = 32
    ''' <summary>
    ''' The three article groups take 33 to 35 and the three web groups take 36 to 38.
    ''' </summary>
    <PCKBO(PropertyType.Text, "", 0, "Varegruppe")> ArticleGroup1 = 33
    <PCKBO(PropertyType.Text, "", 0, "Varegruppe2")> ArticleGroup2 = 34
    <PCKBO(PropertyType.Text, "", 0, "Varegruppe3")> ArticleGroup3 = 35
    <PCKBO(PropertyType.Text, "", 0, "Nettgruppe 1")> WebGroup1 = 36
    <PCKBO(PropertyType.Text, "", 0, "Nettgruppe 2")> WebGroup2 = 37
    <PCKBO(PropertyType.Text, "", 0, "Nettgruppe 3")> WebGroup3 = 38
    <PCKBO(PropertyType.Text, "", 0, "Leverandør")> Supplier = 39
    <PCKBO(PropertyType.Text, "", 0, "Lev. varenr")> SupplierArtNo = 40
    <PCKBO(PropertyType.Text, "", 0, "Produsent")> Manufacturer = 41
    <PCKBO(PropertyType.Text, "", 0, "Produktserie")> ProductLine = 42
    ''' <summary>
    ''' Article, ArticleNo and ArticleName, at 43 to 45, are separate choices even though they group
    ''' on the same article.
    ''' </summary>
    <PCKBO(PropertyType.Text, "", 0, "Vare")> Article = 43
    <PCKBO(PropertyType.Text, "", 0, "Varenr")> ArticleNo = 44
    <PCKBO(PropertyType.Text, "", 0, "Varenavn")> ArticleName = 45
    <PCKBO(PropertyType.Text, "", 0, "Strekkode")> Barcode = 46
    ''' <summary>
    ''' SizeColor at 47 comes before its separate Color, ColorCode, Size and SizeCode parts at 48 to
    ''' 51.
    ''' </summary>
    <PCKBO(PropertyType.Text, "", 0, "Str/farge")> SizeColor = 47
    <PCKBO(PropertyType.Text, "", 0, "Farge")> Color = 48
    <PCKBO(PropertyType.Text, "", 0, "Fargekode")> ColorCode = 49
    <PCKBO(PropertyType.Text, "", 0, "Størrelse")> Size = 50
    <PCKBO(PropertyType.Text, "", 0, "Størrelseskode")> SizeCode = 51
    <PCKBO(PropertyType.Text, "", 0, "Lager")> Location = 52
    <PCKBO(PropertyType.Text, "", 0, "Redusert mva")> AlternativeVat = 53
    <PCKBO(PropertyType.Text, "", 0, "Mva prosent")> VatPercentage = 54
    <PCKBO(PropertyType.Text, "", 0, "Mva grunnlag")> VatBase = 55
    <PCKBO(PropertyType.Text, "", 0, "Post.gruppe")> PostingGroup = 56
    <PCKBO(PropertyType.Text, "", 0, "Konto")> Account = 57
    ''' <summary>
    ''' The categories run without gaps, so category n has the value 57 + n. For example,
    ''' ArticleCategory5 is 62 and ArticleCategory13 is 70.
    ''' </summary>
    <PCKBO(PropertyType.Text, "", 0, "Varekategori1")> ArticleCategory1 = 58
    <PCKBO(PropertyType.Text, "", 0, "Varekategori2")> ArticleCategory2 = 59
    <PCKBO(PropertyType.Text, "", 0, "Varekategori3")> ArticleCategory3 = 60
    <PCKBO(PropertyType.Text, "", 0, "Varekategori4")> ArticleCategory4 = 61
    <PCKBO(PropertyType.Text, "", 0, "Varekategori5")> ArticleCategory5 = 62
    <PCKBO(PropertyType.Text, "", 0, "Varekategori6")> ArticleCategory6 = 63
    <PCKBO(PropertyType.Text, "", 0, "Varekategori7")> ArticleCategory7 = 64
    <PCKBO(PropertyType.Text, "", 0, "Varekategori8")> ArticleCategory8 = 65
    <PCKBO(PropertyType.Text, "", 0, "Varekategori9")> ArticleCategory9 = 66
    <PCKBO(PropertyType.Text, "", 0, "Varekategori10")> ArticleCategory10 = 67
    <PCKBO(PropertyType.Text, "", 0, "Varekategori11")> ArticleCategory11 = 68
    <PCKBO(PropertyType.Text, "", 0, "Varekategori12")> ArticleCategory12 = 69
    ''' <summary>
    ''' A member appended after 70 leaves every existing number, and therefore every stored setup,
    ''' unchanged.
    ''' </summary>
    <PCKBO(PropertyType.Text, "", 0, "Varekategori13")> ArticleCategory13 = 70
End Enum
