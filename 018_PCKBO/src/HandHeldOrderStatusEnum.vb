''' <summary>
''' Status på en ordre fra håndterminal, slik lageroverføringen leser den (samme verdier som
''' HandHeldStockOrderStatusEnum).
''' </summary>
Public Enum HandHeldOrderStatusEnum
    Pending = HandHeldStockOrderStatusEnum.ACTIVE
End Enum
