''' <summary>
''' Kundeetikettene som kan skrives ut: adresselapp, plastkort med strekkode og ordreinfoliste.
''' </summary>
Public Enum CustomerLabelType
    Address = 0
    Plastic = 1
    OrderInfoList = 2
End Enum
