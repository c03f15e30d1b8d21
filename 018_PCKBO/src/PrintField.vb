Imports PELLANOR

''' <summary>
''' Et felt i en utskriftsmal (PrintDocument eller PrintList): egenskapen som skrives (f.eks.
''' "Customer.Name", "OrderTemplate.Logo"), rammen den skrives i (mm fra øvre venstre hjørne av
''' siden, eller av raden i en liste), skrift, format og justering. Et felt som gir et bilde,
''' tegnes i rammen.
''' </summary>
<PCKClass("Field,Left,Top,Bottom,Right,FontName,Size,FontStyle,Format,Align", "", "Felt", "Felter")>
Public Class PrintField

    <PCKAttribute(PropertyType.Text, "", 150, "Felt")>
    Public Property Field As String = String.Empty
    <PCKAttribute(PropertyType.Native, "0.#", 50, "Venstre")>
    Public Property Left As Single
    <PCKAttribute(PropertyType.Native, "0.#", 50, "Topp")>
    Public Property Top As Single
    <PCKAttribute(PropertyType.Native, "0.#", 50, "Bunn")>
    Public Property Bottom As Single
    <PCKAttribute(PropertyType.Native, "0.#", 50, "Høyre")>
    Public Property Right As Single
    <PCKAttribute(PropertyType.Text, "", 100, "Skrift")>
    Public Property FontName As String = "Arial"
    <PCKAttribute(PropertyType.Native, "0.#", 50, "Størrelse")>
    Public Property Size As Single = 10
    <PCKAttribute(PropertyType.Native, "", 70, "Stil")>
    Public Property FontStyle As FontStyle = FontStyle.Regular
    <PCKAttribute(PropertyType.Text, "", 70, "Format")>
    Public Property Format As String = String.Empty
    <PCKAttribute(PropertyType.Native, "", 70, "Justering")>
    Public Property Align As HorizontalAlignment = HorizontalAlignment.Left

    ''' <summary>
    ''' Verdien feltet viser for objektet: tekst formatert med Format, eller et bilde.
    ''' </summary>
    Friend Function GetValue(ByVal Item As Object) As Object
        Dim v = PrintList.ValueOf(Item, Field)
        If v Is Nothing OrElse TypeOf v Is Image Then Return v
        If Format <> String.Empty AndAlso TypeOf v Is IFormattable Then Return CType(v, IFormattable).ToString(Format, Nothing)
        Return v.ToString
    End Function
End Class
