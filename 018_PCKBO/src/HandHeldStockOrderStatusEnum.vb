''' <summary>
''' Status på en ordre fra håndterminal (HandheldOrders.Status): 1 = klar til henting, 2 = hentet
''' eller ferdig, 3 = slettet.
''' </summary>
<ComponentModel.TypeConverter(GetType(PCKBOEnumConverter))>
Public Enum HandHeldStockOrderStatusEnum
    <PCKBO(PELLANOR.PropertyType.Text, "", 0, "Aktiv")> ACTIVE = 1
    Delivered = 1
    Printed = 1
    <PCKBO(PELLANOR.PropertyType.Text, "", 0, "Ferdig")> FINISHED = 2
    Collected = 2
    Hentet = 2
    Retrived = 2
    <PCKBO(PELLANOR.PropertyType.Text, "", 0, "Slettet")> DELETED = 3
End Enum
