''' <summary>
''' Hjelpefunksjoner for elektroniske fakturaer (UBL/EHF), der organisasjonsnummer og kontonummer
''' skal stå som rene sifre.
''' </summary>
Public Class UBL

    ''' <summary>
    ''' Gir bare sifrene i teksten, for eksempel "NO 987 654 321 MVA" → "987654321". Tom tekst
    ''' (eller Nothing) gir tom tekst.
    ''' </summary>
    Public Shared Function GetOnlyDigits(ByVal Value As String) As String
        If Value Is Nothing Then Return String.Empty
        Return New String(Value.Where(Function(c) c >= "0"c AndAlso c <= "9"c).ToArray)
    End Function

End Class
