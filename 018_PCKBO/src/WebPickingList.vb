Imports System.Drawing
Imports System.Drawing.Printing

''' <summary>
''' Plukklisten for nettbutikkordre: én per ordre (leveringsadresse og linjene som ikke er levert)
''' og en summering av varene over flere ordre.
''' </summary>
Public Class WebPickingList

    Public Shared Sub Print(ByVal order As Order, ByVal printer As String)
        Dim lines As New List(Of String) From {"Plukkliste nettbutikkordre " & order.ExternalRef & " (ordre " & order.ID & ")", "",
            order.DeliveryName, order.DeliveryAddress1, order.DeliveryAddress2, order.DeliveryZip & " " & order.DeliveryCity, order.DeliveryPhone, ""}
        For Each l As OrderLine In order.OrderLines
            If l.Count - l.Delivered <> 0 Then lines.Add(String.Format("{0,-15} {1,-35} {2,8:0.##}", l.ArticleNo, l.Description, l.Count - l.Delivered))
        Next
        PrintText(lines, printer)
    End Sub

    ''' <summary>
    ''' Summen av hver vare over ordrene, til å plukke alt på én runde.
    ''' </summary>
    Public Shared Sub PrintSummary(ByVal orders As List(Of Order), ByVal printer As String)
        Dim lines As New List(Of String) From {"Plukkliste, summering av " & orders.Count & " ordre", ""}
        Dim sums = From o In orders From l As OrderLine In o.OrderLines Where l.Count - l.Delivered <> 0
                   Group l By l.ArticleNo Into g = Group Order By ArticleNo
                   Select ArticleNo, g.First.Description, Count = g.Sum(Function(x) x.Count - x.Delivered)
        For Each s In sums
            lines.Add(String.Format("{0,-15} {1,-35} {2,8:0.##}", s.ArticleNo, s.Description, s.Count))
        Next
        PrintText(lines, printer)
    End Sub

    ''' <summary>
    ''' Skriver linjene i fast bredde på skriveren (standardskriveren når den er tom).
    ''' </summary>
    Friend Shared Sub PrintText(ByVal lines As List(Of String), ByVal printer As String)
        Using doc As New System.Drawing.Printing.PrintDocument, f As New Font(FontFamily.GenericMonospace, 9)
            If Not String.IsNullOrEmpty(printer) Then doc.PrinterSettings.PrinterName = printer
            Dim i As Integer
            AddHandler doc.PrintPage, Sub(s, e)
                                          Dim y = e.MarginBounds.Top
                                          Do While i < lines.Count AndAlso y + f.Height <= e.MarginBounds.Bottom
                                              e.Graphics.DrawString(lines(i), f, Brushes.Black, e.MarginBounds.Left, y)
                                              y += CInt(f.GetHeight(e.Graphics))
                                              i += 1
                                          Loop
                                          e.HasMorePages = i < lines.Count
                                      End Sub
            doc.Print()
        End Using
    End Sub
End Class
