''' <summary>
''' Varens status (Articles.Status). Varelister hentes med "Status=0" (aktive) når filteret ikke
''' nevner status selv.
''' </summary>
Public Enum ArticleStatusEnum
    Active = 0
    Passive = 1
    Blocked = 2
End Enum
