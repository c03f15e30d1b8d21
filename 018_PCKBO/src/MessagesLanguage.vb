''' <summary>
''' Språket meldinger og kvitteringstekster vises på (Setup.Language).
''' </summary>
Public Enum MessagesLanguage
    Norsk = 0
    Svensk = 1
    Dansk = 2
    Engelsk = 3
End Enum
