''' <summary>
''' Status på en ordre fra håndterminal (HandheldOrders.Status): 1 = klar til henting, 2 = hentet
''' eller ferdig, 3 = slettet.
''' </summary>
Public Enum HandHeldStockOrderStatusEnum
    ACTIVE = 1
    Delivered = 1
    Printed = 1
    FINISHED = 2
    Collected = 2
    Hentet = 2
    Retrived = 2
    DELETED = 3
End Enum
