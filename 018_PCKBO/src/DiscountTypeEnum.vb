''' <summary>
''' Hvordan en plukk og miks-rabatt (ComboDiscount) regnes for hver gruppe på Count varer.
''' </summary>
Public Enum DiscountTypeEnum
    ''' <summary>Gruppen koster Amount (f.eks. 3 for 100).</summary>
    FixedPrice = 0
    ''' <summary>Gruppen får Amount i kronerabatt.</summary>
    Amount = 1
    ''' <summary>Gruppen får Amount prosent rabatt.</summary>
    Percentage = 2
End Enum
