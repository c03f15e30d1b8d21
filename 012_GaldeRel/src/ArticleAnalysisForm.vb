Imports PCKBO

''' <summary>
''' Statistikken satt opp for vareanalyse: salg, bidrag, DG og lager per vare.
''' </summary>
Public Class ArticleAnalysisForm
    Inherits StatisticsForm

    Public Sub New()
        Name = "ArticleAnalysisForm"
        Text = "Vareanalyse"
        SetItemChecked(StatisticsGroupItems.Article)
        SetItemChecked(StatisticsValueItems.Count)
        SetItemChecked(StatisticsValueItems.Amount)
        SetItemChecked(StatisticsValueItems.NetIncome)
        SetItemChecked(StatisticsValueItems.NetCoverage)
        SetItemChecked(StatisticsValueItems.Stock)
        SetItemChecked(StatisticsValueItems.Available)
    End Sub
End Class
