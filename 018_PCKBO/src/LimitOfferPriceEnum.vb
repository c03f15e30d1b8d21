Imports System.ComponentModel
Imports PELLANOR

''' <summary>
''' Ukedagene tilbudsprisen på en vare begrenses til (Article.LimitOfferPrice, valgt med
''' Begrensninger i varekortet). Ingen dag valgt (0) er ingen begrensning.
''' </summary>
<Flags>
<TypeConverter(GetType(PCKBOEnumConverter))>
Public Enum LimitOfferPriceEnum
    <PCKBO(PropertyType.Text, "", 0, "Mandag")> Monday = 1
    <PCKBO(PropertyType.Text, "", 0, "Tirsdag")> Tuesday = 2
    <PCKBO(PropertyType.Text, "", 0, "Onsdag")> Wednesday = 4
    <PCKBO(PropertyType.Text, "", 0, "Torsdag")> Thursday = 8
    <PCKBO(PropertyType.Text, "", 0, "Fredag")> Friday = 16
    <PCKBO(PropertyType.Text, "", 0, "Lørdag")> Saturday = 32
    <PCKBO(PropertyType.Text, "", 0, "Søndag")> Sunday = 64
End Enum
