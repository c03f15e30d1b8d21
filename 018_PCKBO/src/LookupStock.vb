''' <summary>
''' Saldooppslag i kjedens lagertjeneste, for butikker som ikke er satt opp i ArticleStockLookups.
''' Programmet har ingen adresse til en slik tjeneste, så oppslaget gir ingen rader; butikkene i
''' ArticleStockLookups slås opp direkte i databasene deres.
''' </summary>
Public Class LookupStock
    Public Function GetStockDetail(ByVal EanNos As String, ByVal ArticleNo As String) As List(Of ArticleStockLookupDetail)
        Return New List(Of ArticleStockLookupDetail)
    End Function
End Class
