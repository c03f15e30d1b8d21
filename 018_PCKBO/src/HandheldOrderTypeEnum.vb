''' <summary>
''' Hva en ordre fra håndterminal gjelder (HandheldOrders.OrderType).
''' </summary>
Public Enum HandheldOrderTypeEnum
    StockOrder = 1
    Lageroverføring = 2
End Enum
