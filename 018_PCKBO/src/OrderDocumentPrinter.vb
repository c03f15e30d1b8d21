''' <summary>
''' Skriveren et ordredokument skrives ut på (OrderDocuments.Printer); hver verdi svarer til en
''' skriver i oppsettet (se PrintOrderDocument).
''' </summary>
Public Enum OrderDocumentPrinter
    Invoice = 0
    Label = 1
    DispatchNote = 2
    PickingList = 3
    packingtList = 4
    Status1 = 5
    Status2 = 6
End Enum
