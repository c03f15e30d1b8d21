''' <summary>
''' Et epostbrev fra nettbutikken (velkomstbrevet til nye kunder): topp, tekst og bunn.
''' </summary>
Public Class WebshopEmailTemplate
    Public Property Header As String = String.Empty
    Public Property Message As String = String.Empty
    Public Property Footer As String = String.Empty
End Class
