''' <summary>
''' En faktura som er sendt i en faktureringsrunde: ordrene på den og hvordan den gikk ut
''' ("Utskrift" til en skriver eller "E-post" til en adresse). Brukeren krysser av Accepted for
''' fakturaene som kom fram.
''' </summary>
Public Class InvoiceToVerity
    Public Property InvoiceNo As Integer
    Public Property Orders As PELLANOR.SmartList(Of Order)
    Public Property SendBy As String
    Public Property SendByDetails As String
    Public Property Accepted As Boolean
End Class
