Imports PCKBO

''' <summary>
''' Statistikken satt opp for varer: salg per måned for én vare (ArticleID, fra ordrelinjen) eller,
''' fra menyen, per vare.
''' </summary>
Public Class ArticleStatisticsForm
    Inherits StatisticsForm

    Public Sub New()
        Name = "ArticleStatisticsForm"
        Text = "Varestatistikk"
        SetItemChecked(StatisticsGroupItems.Article)
        SetItemChecked(StatisticsValueItems.Count)
        SetItemChecked(StatisticsValueItems.Amount)
        SetItemChecked(StatisticsValueItems.NetIncome)
    End Sub

    ''' <summary>
    ''' Begrenser statistikken til varen, viser den per måned i år og kjører den når vinduet åpnes.
    ''' </summary>
    Public WriteOnly Property ArticleID As Integer
        Set(value As Integer)
            For Each Filter As Object In StatisticsFilters
                If TypeOf Filter Is StatisticsFilter(Of Article) Then
                    CType(Filter, StatisticsFilter(Of Article)).From.ID = value
                    Button13.ForeColor = Color.Red
                    Exit For
                End If
            Next
            ' Et avkrysset valg går først til "bare begrens" (ItemCheck), så det fjernes i to steg.
            For Each Index As Integer In CheckedListBox1.CheckedIndices.Cast(Of Integer).ToList
                CheckedListBox1.SetItemCheckState(Index, CheckState.Unchecked)
                CheckedListBox1.SetItemCheckState(Index, CheckState.Unchecked)
            Next
            SetItemChecked(StatisticsGroupItems.Month)
            AutoRefresh = True
        End Set
    End Property
End Class
