Imports PELLANOR
Imports GARSATOR
Imports PCKBO

''' <summary>
''' Serienummerstatistikk: serienumrene som er tatt inn (varemottak, retur) og ut (salg) i perioden,
''' sortert per vare. Statistikkens grupperinger når ikke tabellen SerialNumbers, så skjemaet lister
''' serienumrene selv.
''' </summary>
Public Class SerialNumberStatisticsForm
    Private mSetup As New Setup
    Private mSerialNumbers As New SmartList(Of SerialNumber)

    Private Sub SerialNumberStatisticsForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        DataGridViewCommands1.Firmname = mSetup.Name
        DataGridViewCommands1.DocumentName = Text
        ' Perioden er inneværende måned til den endres.
        DateTimePicker1.Value = DateTime.Today.AddDays(1 - DateTime.Today.Day)
        DateTimePicker2.Value = DateTimePicker1.Value.AddMonths(1).AddMinutes(-1)

        DataGridView1.AutoGenerateColumns = False
        DataGridView1.DataSource = mSerialNumbers
        DataGridViewMaker.GenerateColumns("Article.ArticleNo,Article.Name,SerialNumber,InType,InID,OutType,OutID", DataGridView1)
    End Sub

    ''' <summary>
    ''' Tatt ut med en ordrelinje eller inn med en retur på en ordre fakturert i perioden, eller inn
    ''' med en innkjøpslinje mottatt i perioden.
    ''' </summary>
    Public Sub RefreshSerialNumbers()
        ' Datoene i invariant format, så spørringen ikke avhenger av de regionale innstillingene.
        Dim fromDate = DateTimePicker1.Value.ToString(Globalization.DateTimeFormatInfo.InvariantInfo)
        Dim tillDate = DateTimePicker2.Value.ToString(Globalization.DateTimeFormatInfo.InvariantInfo)
        Dim orderLines = String.Format("(select OrderLineID from OrderLines inner join Orders on OrderLines.OrderID=Orders.OrderID where Orders.InvoiceDate>='{0}' and Orders.InvoiceDate<='{1}')", fromDate, tillDate)
        mSerialNumbers.Fill(String.Format("(OutType={0} and OutID in {3}) or (InType={1} and InID in {3}) " & _
                                          "or (InType={2} and InID in (select PurchaseOrderLineID from PurchaseOrderLines where PurchaseDate>='{4}' and PurchaseDate<='{5}')) " & _
                                          "order by ArticleID, SerialNumber", CInt(SerialNumberOutType.OrderLine), CInt(SerialNumberInType.OrderLine), CInt(SerialNumberInType.PurchaseOrderLine), orderLines, fromDate, tillDate))
        DataGridViewCommands1.DocumentName = Text & " " & DateTimePicker1.Value.ToString("dd.MM.yy HH:mm") & " til " & DateTimePicker2.Value.ToString("dd.MM.yy HH:mm")
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        RefreshSerialNumbers()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Close()
    End Sub
End Class
