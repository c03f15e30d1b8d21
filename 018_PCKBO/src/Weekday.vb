Imports System.ComponentModel
Imports PELLANOR

''' <summary>
''' Ukedag slik SQL Server teller den med Set DateFirst 1 (datepart(dw): mandag 1 - søndag 7).
''' </summary>
<TypeConverter(GetType(PCKBOEnumConverter))>
Public Enum Weekday
    <PCKBO(PropertyType.Text, "", 0, "Ukjent")> Unknown = 0
    <PCKBO(PropertyType.Text, "", 0, "Mandag")> Monday = 1
    <PCKBO(PropertyType.Text, "", 0, "Tirsdag")> Tuesday = 2
    <PCKBO(PropertyType.Text, "", 0, "Onsdag")> Wednesday = 3
    <PCKBO(PropertyType.Text, "", 0, "Torsdag")> Thursday = 4
    <PCKBO(PropertyType.Text, "", 0, "Fredag")> Friday = 5
    <PCKBO(PropertyType.Text, "", 0, "Lørdag")> Saturday = 6
    <PCKBO(PropertyType.Text, "", 0, "Søndag")> Sunday = 7
End Enum
