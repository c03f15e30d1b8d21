''' <summary>
''' Hvorfor en vare er med i bestillingsforslaget (0 = ikke foreslått). Sjekkes i denne rekkefølgen.
''' </summary>
Public Enum PurchaseOrderProposalReasonEnum
    NotSuggested = 0
    ''' <summary>Beregnet disponibelt er under null.</summary>
    AvailableStockUnderZero = 1
    ''' <summary>Disponibelt minus prognose er under null.</summary>
    PrognosisUnderZero = 2
    ''' <summary>Beregnet disponibelt er under minimumslager.</summary>
    AvailableStockUnderMinimim = 3
    ''' <summary>Disponibelt minus prognose er under minimumslager.</summary>
    PrognisisUnderMinimum = 4
End Enum
