''' <summary>
''' Status for en dagsoppgjørsgruppe (DaysTakingGroups.Status): ledig (beholdningen er bekreftet
''' eller oppgjort) eller åpen med salg. Navnene fra ulike utgaver står side om side.
''' </summary>
Public Enum DaysTakingGroupStatus
    Available = 0
    Open = 1
    OpenCash = 1
    SalesAfterZReport = 1
End Enum
