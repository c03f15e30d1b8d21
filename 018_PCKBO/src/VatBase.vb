Imports System.ComponentModel
Imports PELLANOR

''' <summary>
''' Grunnlaget for merverdiavgiften på en vare/ordrelinje (kolonnen VatBase): salgsprisen, eller
''' avansen (salgspris minus innpris) for brukte varer.
''' </summary>
<TypeConverter(GetType(PCKBOEnumConverter))>
Public Enum VatBase
    <PCKBO(PropertyType.Text, "", 0, "Salgspris")> Price = 0
    <PCKBO(PropertyType.Text, "", 0, "Avanse")> Margin = 1
End Enum
