''' <summary>
''' Eksport av journaler til regnskapssystemet (Setup.AccountingJournalType). Regnskapssystemene
''' nås ikke herfra; uten regnskapssystem lagres journalen som fil (Setup.AccountingJournalPath).
''' </summary>
Public Class ElectronicVouchers
    ''' <summary>
    ''' Om regnskapssystemet krever at hver faktura journalføres for seg (UniMicro fører hver
    ''' faktura i kundereskontroen).
    ''' </summary>
    Public Shared Function MustSpecifyEachInvoice(ByVal JournalType As AccountingJournalTypeEnum) As Boolean
        Return JournalType = AccountingJournalTypeEnum.UniMicro
    End Function
End Class
