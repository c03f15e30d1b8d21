' Defines an order contract linking one customer to a list of articles.
Imports System.Collections.Generic

Public Interface iOrder

    Property Id As Integer
    Property Description As String
    Property Customer As iCustomer
    Property Articles As List(Of iArticle)

    Function ToString() As String

End Interface
