Imports System.ComponentModel
Imports PELLANOR

''' <summary>
''' Verdiene statistikken kan vise (StatisticsForm, høyre liste). Tallverdien lagres i
''' statistikkoppsettene, så rekkefølgen må stå.
''' </summary>
<TypeConverter(GetType(PCKBOEnumConverter))>
Public Enum StatisticsValueItems
    ''' <summary>
    ''' All 28 items pass the same first three attribute arguments and differ only in the text.
    ''' Value 0 is the enum's default, so an unset field or a stored 0 means Count.
    ''' </summary>
    <PCKBO(PropertyType.Text, "", 0, "Antall")> Count = 0
    <PCKBO(PropertyType.Text, "", 0, "Beløp")> Amount = 1
    <PCKBO(PropertyType.Text, "", 0, "Kost")> Cost = 2
    <PCKBO(PropertyType.Text, "", 0, "Bidrag")> NetIncome = 3
    <PCKBO(PropertyType.Text, "", 0, "DG")> NetCoverage = 4
    <PCKBO(PropertyType.Text, "", 0, "Rabatt")> DiscountAmount = 5
    ''' <summary>
    ''' DiscountPercentage is a separate item from DiscountAmount at 5, and both numbers may already
    ''' be stored in setups, so neither number can be given to another item.
    ''' </summary>
    <PCKBO(PropertyType.Text, "", 0, "Rabatt prosent")> DiscountPercentage = 6
    <PCKBO(PropertyType.Text, "", 0, "Antall ordrelinjer")> OrderLineCount = 7
    <PCKBO(PropertyType.Text, "", 0, "Antall ordre")> OrderCount = 8
    <PCKBO(PropertyType.Text, "", 0, "Mvabeløp")> VatAmount = 9
    <PCKBO(PropertyType.Text, "", 0, "Beløp m/mva")> AmountWithVat = 10
    <PCKBO(PropertyType.Text, "", 0, "Andel beløp")> ShareAmount = 11
    <PCKBO(PropertyType.Text, "", 0, "Andel bidrag")> ShareIncome = 12
    <PCKBO(PropertyType.Text, "", 0, "Antall gjester")> GuestCount = 13
    <PCKBO(PropertyType.Text, "", 0, "Antall pr. ordre")> CountPerOrder = 14
    <PCKBO(PropertyType.Text, "", 0, "Beløp pr. ordre")> AmountPerOrder = 15
    <PCKBO(PropertyType.Text, "", 0, "Beløp pr. stk")> AmountPerCount = 16
    <PCKBO(PropertyType.Text, "", 0, "Beløp m/mva pr. ordre")> GrossAmountPerOrder = 17
    <PCKBO(PropertyType.Text, "", 0, "Beløp m/mva pr. stk")> GrossAmountPerCount = 18
    ''' <summary>
    ''' GrossProfitPercentage and the two commission items keep their numbers even when they are not
    ''' shown, because setups refer to them by number.
    ''' </summary>
    <PCKBO(PropertyType.Text, "", 0, "Avanse %")> GrossProfitPercentage = 19
    <PCKBO(PropertyType.Text, "", 0, "Provisjon")> Commission = 20
    <PCKBO(PropertyType.Text, "", 0, "Provisjon %")> CommissionPercentage = 21
    <PCKBO(PropertyType.Text, "", 0, "Antall enheter")> UnitCount = 22
    <PCKBO(PropertyType.Text, "", 0, "Antall levert")> DeliveredCount = 23
    <PCKBO(PropertyType.Text, "", 0, "Saldo")> Stock = 24
    <PCKBO(PropertyType.Text, "", 0, "Disponibelt")> Available = 25
    <PCKBO(PropertyType.Text, "", 0, "Reservert")> Reserved = 26
    ''' <summary>
    ''' A new item goes after this one with the next number, 28. Inserting one in between would
    ''' shift every stored number after it and change what existing setups show.
    ''' </summary>
    <PCKBO(PropertyType.Text, "", 0, "I bestilling")> PurchaseCount = 27
End Enum
