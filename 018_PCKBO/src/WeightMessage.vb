''' <summary>
''' Prefiksene (de to første sifrene) i butikkens egne EAN-13-koder for veide varer: seks siffer
''' varenummer og fire siffer pris eller vekt, der prefikset sier hvordan de fire leses.
''' </summary>
Public Class WeightMessage

    ''' <summary>
    ''' Pris i øre (to desimaler).
    ''' </summary>
    Public Shared ReadOnly Property WeightedEndPrice As String = "20"

    ''' <summary>
    ''' Pris med én desimal.
    ''' </summary>
    Public Shared ReadOnly Property WeightWithSalesPrice As String = "21"

    ''' <summary>
    ''' Pris i hele kroner.
    ''' </summary>
    Public Shared ReadOnly Property WeightedEndPriceX1000 As String = "22"

    ''' <summary>
    ''' Vekt i kg med tre desimaler (gram).
    ''' </summary>
    Public Shared ReadOnly Property WeightWithKgAndHundreds As String = "23"

    ''' <summary>
    ''' Vekt i kg med to desimaler.
    ''' </summary>
    Public Shared ReadOnly Property WeightWithKgAndTens As String = "24"

    ''' <summary>
    ''' Vekt i kg med én desimal (hekto).
    ''' </summary>
    Public Shared ReadOnly Property WeightWith10thKg As String = "25"
End Class
