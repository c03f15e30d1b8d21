''' <summary>
''' Hva slags maskin en dagsoppgjørsgruppe hører til (DaysTakingGroups.MachineType). Kassene
''' sammenligner verdiene (1-3 fører ordre på en dagsoppgjørsgruppe), og navnene fra ulike
''' utgaver står side om side.
''' </summary>
Public Enum MachineType
    Invalid = 0
    Unknown = 0
    Cash_register_with_integrated_cashdrawer = 1
    Login_time_ordersystem = 2
    POS_Cash_restricted_Points = 3
    SelfServiceBox = 3
    FinnmatPoint = 3
    Cash_Drawer_with_integrated_slave_display = 4
    ClientServer = 4
    Ordercomputer = 5
    Office = 6
    Customerservice = 7
    Slot = 8
    Bar = 9
    Kitchen = 10
    SecondaryAfterMain = 11
End Enum
