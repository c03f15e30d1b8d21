Namespace Reports
    ''' <summary>
    ''' Hvordan en journal (kasse, faktura eller web) lages ved oppgjør: skrives ut, lagres som
    ''' PDF eller sendes på e-post (SetupUI.CashJournalType, InvoiceJournalType, WebJournalType).
    ''' </summary>
    Public Enum JournalType
        Print = 0
        Pdf = 1
        Email = 2
    End Enum
End Namespace
