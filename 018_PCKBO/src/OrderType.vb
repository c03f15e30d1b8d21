''' <summary>
''' Ordretypen (kolonnen Orders.OrderType). Kassene fra ulike utgaver bruker ulike navn på de
''' samme verdiene, så navnene står side om side: 0 parkert ordre (reserverer varer), 1
''' kontantsalg (trekker lager), 2 kredittordre (trekker lager når den er fakturert) og 3
''' nettbutikkordre (trekker lager). Navnet som vises, står på ett navn for hver verdi.
''' </summary>
<ComponentModel.TypeConverter(GetType(PCKBOEnumConverter))>
Public Enum OrderType
    <PCKBO(PELLANOR.PropertyType.Text, "", 0, "Parkert")> Parked = 0
    None = 0
    Hold = 0
    CashSale = 0
    CreditNote = 0
    <PCKBO(PELLANOR.PropertyType.Text, "", 0, "Kontant")> Invoice = 1
    CashSaleWithoutStockRemoval = 1
    Normal = 1
    Debit = 1
    <PCKBO(PELLANOR.PropertyType.Text, "", 0, "Kreditt")> OrderTemplate = 2
    Cash = 2
    RefundNote = 2
    DeliveredOrder = 2
    <PCKBO(PELLANOR.PropertyType.Text, "", 0, "Nettbutikk")> Webshop = 3
    ''' <summary>
    ''' Ordre tatt opp på håndterminal uten nett (HandheldOrders.OrderType).
    ''' </summary>
    Offline = 4
End Enum
