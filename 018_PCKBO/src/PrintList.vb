Imports System.ComponentModel
Imports PELLANOR

''' <summary>
''' En liste i en utskriftsmal: Field er en liste på objektet (f.eks. Order.OrderLines), og hvert
''' element skrives som en rad i rammen med listens felter (plassert i forhold til raden) og
''' underlister (f.eks. OrderLine.SubOrderLines) under raden.
''' </summary>
<PCKClass("Field,Left,Top,Bottom,Right", "", "Liste", "Lister")>
Public Class PrintList

    <PCKAttribute(PropertyType.Text, "", 150, "Liste")>
    Public Property Field As String = String.Empty
    <PCKAttribute(PropertyType.Native, "0.#", 50, "Venstre")>
    Public Property Left As Single
    <PCKAttribute(PropertyType.Native, "0.#", 50, "Topp")>
    Public Property Top As Single
    <PCKAttribute(PropertyType.Native, "0.#", 50, "Bunn")>
    Public Property Bottom As Single
    <PCKAttribute(PropertyType.Native, "0.#", 50, "Høyre")>
    Public Property Right As Single

    Public ReadOnly Property Fields As New PELLANOR.PCK.BindingList(Of PrintField)
    Public ReadOnly Property Lists As New PELLANOR.PCK.BindingList(Of PrintList)

    <Browsable(False)>
    Public ReadOnly Property IsValid As Boolean
        Get
            Return [Error] = String.Empty
        End Get
    End Property

    ''' <summary>
    ''' Hva som er galt med listen eller en av underlistene; tom når den er gyldig.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property [Error] As String
        Get
            If String.IsNullOrWhiteSpace(Field) Then Return "En liste mangler felt"
            For Each l In Lists
                If Not l.IsValid Then Return l.Error
            Next
            Return String.Empty
        End Get
    End Property

    ''' <summary>
    ''' Verdien til egenskapen Path ("Customer.Name") på objektet; Nothing når et ledd mangler.
    ''' </summary>
    Friend Shared Function ValueOf(ByVal Item As Object, ByVal Path As String) As Object
        If String.IsNullOrEmpty(Path) Then Return Nothing
        For Each part In Path.Split("."c)
            If Item Is Nothing Then Return Nothing
            Dim p = TypeDescriptor.GetProperties(Item).Find(part, True)
            If p Is Nothing Then Return Nothing
            Item = p.GetValue(Item)
        Next
        Return Item
    End Function
End Class
