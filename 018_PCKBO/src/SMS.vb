''' <summary>
''' Telefonnummer for SMS: nummer på E.164-form og sjekk av mobilnummer.
''' </summary>
Public Class SMS

    ''' <summary>
    ''' Gjør et telefonnummer om til E.164 (+ landkode og nummer, bare sifre). Et nummer med + eller
    ''' 00 foran har landkoden fra før; et nasjonalt nummer med mobilnummerets lengde (eller med 0
    ''' foran) får landkoden foran seg. Tomt nummer gir tom tekst.
    ''' </summary>
    Public Shared Function MakeE164Number(ByVal Number As String, ByVal MobileNumberLength As Integer, ByVal CountryCallingCode As String) As String
        Dim digits As New String(If(Number, String.Empty).Where(AddressOf Char.IsDigit).ToArray)
        If digits = String.Empty Then Return String.Empty
        Dim code As New String(If(CountryCallingCode, String.Empty).Where(AddressOf Char.IsDigit).ToArray)
        If Number.Trim.StartsWith("+") Then Return "+" & digits
        If digits.StartsWith("00") Then Return "+" & digits.Substring(2)
        If digits.Length = MobileNumberLength Then Return "+" & code & digits
        If digits.Length = MobileNumberLength + 1 AndAlso digits.StartsWith("0") Then Return "+" & code & digits.Substring(1)
        Return "+" & digits
    End Function

    Public Class MobileNo
        ''' <summary>
        ''' Sann for et nummer det kan sendes SMS til: et norsk mobilnummer (8 sifre som begynner
        ''' med 4 eller 9, med eller uten +47/0047), eller et utenlandsk nummer med landkode og 8 til
        ''' 15 sifre i alt.
        ''' </summary>
        Public Shared Function IsValid(ByVal Number As String) As Boolean
            Dim e164 = MakeE164Number(Number, 8, "47")
            If e164.StartsWith("+47") Then Return e164.Length = 11 AndAlso (e164(3) = "4"c OrElse e164(3) = "9"c)
            Return e164.Length >= 9 AndAlso e164.Length <= 16
        End Function
    End Class
End Class
