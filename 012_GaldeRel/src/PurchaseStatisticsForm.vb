Imports PCKBO

''' <summary>
''' Statistikken satt opp for innkjøp: salg, kost og det som er i bestilling per leverandør og vare.
''' </summary>
Public Class PurchaseStatisticsForm
    Inherits StatisticsForm

    Public Sub New()
        Name = "PurchaseStatisticsForm"
        Text = "Innkjøpsstatistikk"
        SetItemChecked(StatisticsGroupItems.Supplier)
        SetItemChecked(StatisticsGroupItems.Article)
        SetItemChecked(StatisticsValueItems.Count)
        SetItemChecked(StatisticsValueItems.Cost)
        SetItemChecked(StatisticsValueItems.Stock)
        SetItemChecked(StatisticsValueItems.PurchaseCount)
    End Sub
End Class
