''' <summary>
''' Hva en ordre fra håndterminal gjelder (HandheldOrders.OrderType): bestilling, lageroverføring
''' eller varemottak (samme verdi som OrderType.Offline); 0 er ingen type (kolonnens standard).
''' </summary>
<ComponentModel.TypeConverter(GetType(PCKBOEnumConverter))>
Public Enum HandheldOrderTypeEnum
    <PCKBO(PELLANOR.PropertyType.Text, "", 0, "Ingen")> None = 0
    <PCKBO(PELLANOR.PropertyType.Text, "", 0, "Bestilling")> StockOrder = 1
    <PCKBO(PELLANOR.PropertyType.Text, "", 0, "Lageroverføring")> Lageroverføring = 2
    <PCKBO(PELLANOR.PropertyType.Text, "", 0, "Varemottak")> Offline = OrderType.Offline
End Enum
