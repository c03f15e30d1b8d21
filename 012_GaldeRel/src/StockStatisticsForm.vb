Imports PCKBO

''' <summary>
''' Statistikken satt opp for lager: saldo, disponibelt, reservert og i bestilling per vare.
''' ArticleForm2 velger grupper og verdier etter navnet de vises med.
''' </summary>
Public Class StockStatisticsForm
    Inherits StatisticsForm

    Public Sub New()
        Name = "StockStatisticsForm"
        Text = "Lagerstatistikk"
        SetItemChecked(StatisticsGroupItems.Article)
        SetItemChecked(StatisticsValueItems.Stock)
        SetItemChecked(StatisticsValueItems.Available)
        SetItemChecked(StatisticsValueItems.Reserved)
        SetItemChecked(StatisticsValueItems.PurchaseCount)
    End Sub

    ''' <summary>
    ''' Velger datofeltet (0 fakturadato, 1 ordredato, 2 leveringsdato, 3 ordrelinjedato).
    ''' </summary>
    Public Sub SetComboBox1SelectedIndex(ByVal Index As Integer)
        ComboBox1.SelectedIndex = Index
    End Sub

    ''' <summary>
    ''' Krysser av gruppen som vises med navnet, f.eks. "Lager".
    ''' </summary>
    Public Sub SetGroupChecked(ByVal Name As String)
        For i As Integer = 0 To CheckedListBox1.Items.Count - 1
            If CheckedListBox1.Items(i).ToString = Name Then CheckedListBox1.SetItemChecked(i, True)
        Next
    End Sub

    ''' <summary>
    ''' Krysser av verdien som vises med navnet, f.eks. "Saldo".
    ''' </summary>
    Public Overloads Sub SetItemChecked(ByVal Name As String)
        For i As Integer = 0 To CheckedListBox2.Items.Count - 1
            If CheckedListBox2.Items(i).ToString = Name Then CheckedListBox2.SetItemChecked(i, True)
        Next
    End Sub
End Class
