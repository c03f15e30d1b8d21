''' <summary>
''' Malene et nytt etikettoppsett kan lages fra (PrintArticleLabel.MakeLabelLayout).
''' </summary>
Public Enum ArticleLabelType
    ''' <summary>Varenavn, pris og strekkode (50 x 30 mm).</summary>
    Prisetikett = 0
    ''' <summary>Varenavn, varenr, pris, pris pr. enhet og strekkode (70 x 35 mm).</summary>
    Hylleetikett = 1
    ''' <summary>Strekkode og varenr (40 x 25 mm).</summary>
    Strekkode = 2
End Enum
