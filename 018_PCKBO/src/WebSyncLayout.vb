''' <summary>
''' Hvilket oppsett vareutvekslingen med nettbutikken bruker (Setup.WebSyncLayout).
''' </summary>
Public Enum WebSyncLayout
    Standard = 0
    SizeColorAsVariants = 1
End Enum
