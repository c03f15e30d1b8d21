''' <summary>
''' Hvor prognosen i bestillingsforslaget kommer fra. Bare kilder over PrognosisNotInUse legges til
''' behovet.
''' </summary>
Public Enum PrognosisSourceEnum
    ''' <summary>Varen bruker ikke prognose.</summary>
    PrognosisNotInUse = 0
    ''' <summary>Ikke salg i noen av periodene.</summary>
    NoPrognosis = 1
    ''' <summary>Salg siste periode av samme lengde.</summary>
    LastPeriod = 2
    ''' <summary>Salg i samme periode i fjor.</summary>
    SamePeriodLastYear = 3
End Enum
