''' <summary>
''' Draws EAN-13 barcodes as bitmaps, and validates and extracts GTIN-13 numbers. GetEan13 checks
''' the code with IsGTIN13, then draws guard bars and a seven-module pattern per digit built by
''' GetNumber. The leading digit chooses, through GetEncoding, which variant each left-half digit
''' uses. CheckDigit computes the weighted check digit that IsGTIN13 verifies. The two Datamatrix
''' methods walk a string of concatenated GS1 application identifiers with the same fixed-length
''' rules: one reports whether a valid GTIN-13 is present, the other returns it.
''' </summary>
Public Class Ean
    Private Enum Encoding
        Odd
        Even
        Right
    End Enum

    ''' <summary>
    ''' Returns a bitmap 102 units wide and Height units high, both multiplied by scale, where one x
    ''' unit is one module. A code that fails IsGTIN13 gets a bitmap of the same size with nothing
    ''' drawn. Bars are drawn in unscaled units and ScaleTransform enlarges them, so the coordinates
    ''' below hold for every scale.
    ''' </summary>
    Public Shared Function GetEan13(Code As String, Height As Integer, scale As Integer) As Drawing.Bitmap

        Dim Barcode As New Drawing.Bitmap(102 * scale, Height * scale)

        If IsGTIN13(Code) = True Then
            Dim oGraphic As Drawing.Graphics
            oGraphic = Drawing.Graphics.FromImage(Barcode)
            If scale > 1 Then
                oGraphic.ScaleTransform(scale, scale)
            End If

            ' The start guard sits at x 7 and 9. Guard bars reach Height - 10, five units lower
            ' than the digit bars, which stop at Height - 15 where the printed digits begin.
            oGraphic.DrawLine(Drawing.Pens.Black, 7, 0, 7, Height - 10)
            oGraphic.DrawLine(Drawing.Pens.Black, 9, 0, 9, Height - 10)

            ' Code(0) is never drawn as bars; it only picks which encoding each of the six left
            ' digits uses.
            Dim Encodings() As Encoding = Ean.GetEncoding(Code(0))
            Dim Number() As Byte
            For Index As Integer = 1 To 6
                Number = GetNumber(Code(Index), Encodings(Index - 1))
                For j = 0 To 6
                    If Number(j) = 1 Then
                        ' Digit Index occupies x (Index - 1) * 7 + 10 through + 16, so digit 1
                        ' spans 10 to 16 and digit 6 spans 45 to 51, just before the centre guard
                        ' at 53 and 55.
                        oGraphic.DrawLine(Drawing.Pens.Black, ((Index - 1) * 7) + j + 10, 0, ((Index - 1) * 7) + j + 10, Height - 15)
                    End If
                Next
            Next

            oGraphic.DrawLine(Drawing.Pens.Black, 53, 0, 53, Height - 10)
            oGraphic.DrawLine(Drawing.Pens.Black, 55, 0, 55, Height - 10)
            For Index As Integer = 7 To 12
                Number = GetNumber(Code(Index), Encoding.Right)
                For j = 0 To 6
                    If Number(j) = 1 Then
                        ' This is the left-half formula with an offset of 15: digit 7 spans x 57
                        ' to 63 and digit 12 spans 92 to 98, just before the end guard at 99 and
                        ' 101.
                        oGraphic.DrawLine(Drawing.Pens.Black, ((Index - 1) * 7) + j + 15, 0, ((Index - 1) * 7) + j + 15, Height - 15)
                    End If
                Next
            Next
            oGraphic.DrawLine(Drawing.Pens.Black, 99, 0, 99, Height - 10)
            oGraphic.DrawLine(Drawing.Pens.Black, 101, 0, 101, Height - 10)

            ' The readable digits go under the bars in three groups: the leading digit left of the
            ' start guard, then the left half, then the right half. The x offsets shift by one or
            ' two units when scaled, and the resolution is set to 100 dpi only for unscaled
            ' images.
            Using oFont As New Font("Arial", 10)
                If scale > 1 Then
                    oGraphic.DrawString(Code(0), oFont, Drawing.Brushes.Black, -3, Height - 15)
                    oGraphic.DrawString(Code.Substring(1, 6), oFont, Drawing.Brushes.Black, 7, Height - 15)
                    oGraphic.DrawString(Code.Substring(7, 6), oFont, Drawing.Brushes.Black, 53, Height - 15)
                Else
                    oGraphic.DrawString(Code(0), oFont, Drawing.Brushes.Black, -2, Height - 15)
                    oGraphic.DrawString(Code.Substring(1, 6), oFont, Drawing.Brushes.Black, 9, Height - 15)
                    oGraphic.DrawString(Code.Substring(7, 6), oFont, Drawing.Brushes.Black, 55, Height - 15)
                    Barcode.SetResolution(100, 100)
                End If
            End Using
            oGraphic.Dispose()

        End If

        Return Barcode

    End Function

    ''' <summary>
    ''' Weights the digits 3, 1, 3, ... starting from the rightmost, then returns the amount needed
    ''' to reach a multiple of 10, converted to a string. For example, "123" gives 3*3 + 2*1 + 1*3 =
    ''' 14, so the result is "6". Nothing, empty or non-numeric input returns String.Empty.
    ''' </summary>
    Public Shared Function CheckDigit(Code As String) As String
        Dim Multiplicator, Result As Integer

        If Code Is Nothing OrElse Code.Length = 0 OrElse Not IsNumeric(Code) Then
            Return String.Empty
        Else
            Multiplicator = 3
            For Index = Code.Length - 1 To 0 Step -1
                Result += (Char.GetNumericValue(Code(Index)) * Multiplicator)
                ' The weight alternates between 3 and 1, since 4 - 3 = 1 and 4 - 1 = 3.
                Multiplicator = 4 - Multiplicator
            Next

            ' A sum already divisible by 10 needs 0, not 10.
            If Result Mod 10 = 0 Then
                Result = 0
            Else
                Result = 10 - (Result Mod 10)
            End If

            Return Result
        End If
    End Function

    ''' <summary>
    ''' Requires exactly 13 ASCII digits. Digits at odd positions 1 to 11 weigh 3, digits at even
    ''' positions 0 to 10 weigh 1, and position 12 must complete the sum to a multiple of 10. For
    ''' example, in "1000000000009" the sum is 1 and 10 - 1 = 9, so it is accepted. On the first 12
    ''' digits this agrees with CheckDigit, whose rightmost weight of 3 falls on position 11.
    ''' </summary>
    Public Shared Function IsGTIN13(Value As String) As Boolean
        Dim Result As Integer

        If Value.Length <> 13 Then
            Return False
        End If

        Dim RgxPhoneNumber As New Text.RegularExpressions.Regex("[^0-9]")
        If RgxPhoneNumber.IsMatch(Value) Then
            Return False
        End If

        Result += Char.GetNumericValue(Value(1)) + Char.GetNumericValue(Value(3)) + Char.GetNumericValue(Value(5)) + Char.GetNumericValue(Value(7)) + Char.GetNumericValue(Value(9)) + Char.GetNumericValue(Value(11))
        Result *= 3
        Result += Char.GetNumericValue(Value(0)) + Char.GetNumericValue(Value(2)) + Char.GetNumericValue(Value(4)) + Char.GetNumericValue(Value(6)) + Char.GetNumericValue(Value(8)) + Char.GetNumericValue(Value(10))
        Result = Result Mod 10
        ' Zero is handled apart because 10 - 0 would give 10, which no single digit can equal.
        If Result = 0 Then
            Return Char.GetNumericValue(Value(12)) = Result
        Else
            Return Char.GetNumericValue(Value(12)) = 10 - (Result Mod 10)
        End If

    End Function

    ''' <summary>
    ''' Scans value from the left as AI fields joined without separators; each recognised prefix
    ''' skips a fixed length, prefix included. Returns True only when at least one 01 field was seen
    ''' and every 01 field reached held a valid GTIN-13. A truncated fixed-length field returns
    ''' False even after a valid GTIN. For example, "01" + "0" + "1000000000009" followed by "17"
    ''' and six digits is 24 characters and returns True.
    ''' </summary>
    Public Shared Function IsDatamatrixAndHasGtin13(value As String) As Boolean
        Dim HasGtin13 As Boolean = False
        Dim index As Integer = 0
        While index < value.Length
            If value.Substring(index).StartsWith("01") Then
                ' GTIN 14
                If index + 16 > value.Length Then Return False
                ' si index + 1 n'est pas égal à 3 alors ce n'est pas un GTIN 13 mais 14 et les 4 premiers caracteres aprés l'AI correpsondent au chiffre de controle du capsidage et le gtin 13 est contenu dans les 13 suivants
                If Not IsGTIN13(value.Substring(index + 3, 13)) Then Return False
                ' Reached only when the last 13 of the field's 14 data digits, skipping the digit
                ' right after the prefix, pass IsGTIN13; this flag alone makes the result True.
                HasGtin13 = True
                ' An 01 field is two prefix digits plus 14 data digits, 16 in all.
                index += 16
            ElseIf value.Substring(index).StartsWith("15") Then
                ' DATE DE DUREE DE CONSERVATION AAMMJJ
                If index + 8 > value.Length Then Return False
                ' Each date field is two prefix digits plus six date digits, 8 in all.
                index += 8
            ElseIf value.Substring(index).StartsWith("17") Then
                ' DATE DE PEREMPTION AAMMJJ
                If index + 8 > value.Length Then Return False
                index += 8
            ElseIf value.Substring(index).StartsWith("11") Then
                ' DATE DE FABRICATION AAMMJJ
                If index + 8 > value.Length Then Return False
                index += 8
            ElseIf value.Substring(index).StartsWith("12") Then
                ' DATE DE PAIEMENT AAMMJJ
                If index + 8 > value.Length Then Return False
                index += 8
            ElseIf value.Substring(index).StartsWith("13") Then
                ' DATE DES DERNIERS SOINS AMMJJ
                If index + 8 > value.Length Then Return False
                index += 8
            ElseIf value.Substring(index).StartsWith("16") Then
                ' DATE DE MINIMUM DURABILITE AMMJJ
                If index + 8 > value.Length Then Return False
                index += 8
            ElseIf value.Substring(index).StartsWith("00") Then
                ' SSCC
                If index + 20 > value.Length Then Return False
                ' An SSCC field is the prefix plus 18 digits.
                index += 20
            ElseIf value.Substring(index).StartsWith("02") Then
                ' GTIN 14 DES PRODUITS ASSOCIES DANS UN UC
                If index + 16 > value.Length Then Return False
                index += 16
            ElseIf value.Substring(index).StartsWith("03") Then
                ' GTIN 14 DES PRODUITS ASSOCIES DANS UN UC NON CONFORME A LA NORME ISO 15459
                If index + 16 > value.Length Then Return False
                index += 16
            ElseIf value.Substring(index).StartsWith("20") Then
                ' VARIANTE DE PRODUIT NN
                If index + 4 > value.Length Then Return False
                ' This field is the prefix plus two digits.
                index += 4
            ElseIf value.Substring(index).StartsWith("41") Then
                ' IDENTIFIE LE CLIENT FINAL ETANT UN ORGANISME COLLECTIF ET DONNE LE PRIX DU PRODUIT A UN CLIENT INDIVIDUALISE 
                If index + 16 > value.Length Then Return False
                index += 16
            ElseIf index + 4 < value.Length AndAlso value.Substring(index, 3) >= "310" AndAlso value.Substring(index, 3) <= "369" Then
                ' POIDS ET MESURE DU LOT EXPRIME EN KILOGR/LITRE/SQUARE METRE
                If index + 10 > value.Length Then Return False
                ' The 310 to 369 range is matched as a three-character string comparison, which
                ' orders equal-length digit strings like numbers. The whole field consumes 10
                ' characters from the start of the prefix.
                index += 10
            ElseIf value.Substring(index).StartsWith("10") Then
                ' NUMERO DE LOT NON GTIN 13 NON CONFORME A LA NORME ISO 15459
                index = value.Length
            ElseIf value.Substring(index).StartsWith("21") Then
                ' NUMERO DE SERIE
                index = value.Length
            Else
                ' Fields 10 and 21 and unrecognised prefixes have no fixed end in an unseparated
                ' string, so the scan stops by jumping index to the end. Nothing after such a
                ' field is examined.
                index = value.Length
            End If
        End While
        Return HasGtin13
    End Function

    ''' <summary>
    ''' Runs the same walk as IsDatamatrixAndHasGtin13, but returns the GTIN-13 of the first 01
    ''' field as soon as it passes IsGTIN13.
    ''' </summary>
    Public Shared Function ExtractGtin13FromDatamatrix(value As String) As String
        Dim index As Integer = 0
        While index < value.Length
            If value.Substring(index).StartsWith("01") Then
                ' GTIN 14
                If index + 16 > value.Length Then Return False
                ' si index + 1 n'est pas égal à 3 alors ce n'est pas un GTIN 13 mais 14 et les 4 premiers caracteres aprés l'AI correpsondent au chiffre de controle du capsidage et le gtin 13 est contenu dans les 13 suivants
                If Not IsGTIN13(value.Substring(index + 3, 13)) Then Return False
                ' Returns at the first 01 field, so later fields go unchecked, unlike
                ' IsDatamatrixAndHasGtin13, which keeps scanning.
                Return value.Substring(index + 3, 13)
            ElseIf value.Substring(index).StartsWith("15") Then
                ' DATE DE DUREE DE CONSERVATION AAMMJJ
                If index + 8 > value.Length Then Return False
                index += 8
            ElseIf value.Substring(index).StartsWith("17") Then
                ' DATE DE PEREMPTION AAMMJJ
                If index + 8 > value.Length Then Return False
                index += 8
            ElseIf value.Substring(index).StartsWith("11") Then
                ' DATE DE FABRICATION AAMMJJ
                If index + 8 > value.Length Then Return False
                index += 8
            ElseIf value.Substring(index).StartsWith("12") Then
                ' DATE DE PAIEMENT AAMMJJ
                If index + 8 > value.Length Then Return False
                index += 8
            ElseIf value.Substring(index).StartsWith("13") Then
                ' DATE DES DERNIERS SOINS AMMJJ
                If index + 8 > value.Length Then Return False
                index += 8
            ElseIf value.Substring(index).StartsWith("16") Then
                ' DATE DE MINIMUM DURABILITE AMMJJ
                If index + 8 > value.Length Then Return False
                index += 8
            ElseIf value.Substring(index).StartsWith("00") Then
                ' SSCC
                If index + 20 > value.Length Then Return False
                index += 20
            ElseIf value.Substring(index).StartsWith("02") Then
                ' GTIN 14 DES PRODUITS ASSOCIES DANS UN UC
                If index + 16 > value.Length Then Return False
                index += 16
            ElseIf value.Substring(index).StartsWith("03") Then
                ' GTIN 14 DES PRODUITS ASSOCIES DANS UN UC NON CONFORME A LA NORME ISO 15459
                If index + 16 > value.Length Then Return False
                index += 16
            ElseIf value.Substring(index).StartsWith("20") Then
                ' VARIANTE DE PRODUIT NN
                If index + 4 > value.Length Then Return False
                index += 4
            ElseIf value.Substring(index).StartsWith("41") Then
                ' IDENTIFIE LE CLIENT FINAL ETANT UN ORGANISME COLLECTIF ET DONNE LE PRIX DU PRODUIT A UN CLIENT INDIVIDUALISE 
                If index + 16 > value.Length Then Return False
                index += 16
            ElseIf index + 4 < value.Length AndAlso value.Substring(index, 3) >= "310" AndAlso value.Substring(index, 3) <= "369" Then
                ' POIDS ET MESURE DU LOT EXPRIME EN KILOGR/LITRE/SQUARE METRE
                If index + 10 > value.Length Then Return False
                index += 10
            ElseIf value.Substring(index).StartsWith("10") Then
                ' NUMERO DE LOT NON GTIN 13 NON CONFORME A LA NORME ISO 15459
                index = value.Length
            ElseIf value.Substring(index).StartsWith("21") Then
                ' NUMERO DE SERIE
                index = value.Length
            Else
                index = value.Length
            End If
        End While
        ' Also reached when an 01 field lies after a 10, 21 or unknown prefix, since the scan
        ' stops there.
        Return String.Empty
    End Function

    ''' <summary>
    ''' Maps the leading digit to the encoding of each of the six left-half digits. The first entry
    ''' is Odd for every digit, and 0 uses Odd throughout. A non-digit returns Nothing, which
    ''' GetEan13 never passes because IsGTIN13 runs first.
    ''' </summary>
    Private Shared Function GetEncoding(Number As Char) As Encoding()
        Select Case Number
            Case "0"
                Return {Encoding.Odd, Encoding.Odd, Encoding.Odd, Encoding.Odd, Encoding.Odd, Encoding.Odd}
            Case "1"
                Return {Encoding.Odd, Encoding.Odd, Encoding.Even, Encoding.Odd, Encoding.Even, Encoding.Even}
            Case "2"
                Return {Encoding.Odd, Encoding.Odd, Encoding.Even, Encoding.Even, Encoding.Odd, Encoding.Even}
            Case "3"
                Return {Encoding.Odd, Encoding.Odd, Encoding.Even, Encoding.Even, Encoding.Even, Encoding.Odd}
            Case "4"
                Return {Encoding.Odd, Encoding.Even, Encoding.Odd, Encoding.Odd, Encoding.Even, Encoding.Even}
            Case "5"
                Return {Encoding.Odd, Encoding.Even, Encoding.Even, Encoding.Odd, Encoding.Odd, Encoding.Even}
            Case "6"
                Return {Encoding.Odd, Encoding.Even, Encoding.Even, Encoding.Even, Encoding.Odd, Encoding.Odd}
            Case "7"
                Return {Encoding.Odd, Encoding.Even, Encoding.Odd, Encoding.Even, Encoding.Odd, Encoding.Even}
            Case "8"
                Return {Encoding.Odd, Encoding.Even, Encoding.Odd, Encoding.Even, Encoding.Even, Encoding.Odd}
            Case "9"
                Return {Encoding.Odd, Encoding.Even, Encoding.Even, Encoding.Odd, Encoding.Even, Encoding.Odd}
            Case Else
                Return Nothing
        End Select
    End Function

    ''' <summary>
    ''' Starts from a fixed seven-module pattern per digit, where 1 means a bar. Odd keeps the
    ''' pattern, Right inverts every module, and Even reverses the order and then inverts. A
    ''' non-digit leaves Result as seven zeros before the encoding step.
    ''' </summary>
    Private Shared Function GetNumber(Number As Char, Encoding As Encoding) As Byte()
        Dim Result(6) As Byte

        Select Case Number
            Case "0"
                Result = {0, 0, 0, 1, 1, 0, 1}
            Case "1"
                Result = {0, 0, 1, 1, 0, 0, 1}
            Case "2"
                Result = {0, 0, 1, 0, 0, 1, 1}
            Case "3"
                Result = {0, 1, 1, 1, 1, 0, 1}
            Case "4"
                Result = {0, 1, 0, 0, 0, 1, 1}
            Case "5"
                Result = {0, 1, 1, 0, 0, 0, 1}
            Case "6"
                Result = {0, 1, 0, 1, 1, 1, 1}
            Case "7"
                Result = {0, 1, 1, 1, 0, 1, 1}
            Case "8"
                Result = {0, 1, 1, 0, 1, 1, 1}
            Case "9"
                Result = {0, 0, 0, 1, 0, 1, 1}
        End Select

        Select Case Encoding
            Case Encoding.Even
                Array.Reverse(Result)
                For Index As Integer = 0 To 6
                    Result(Index) = Result(Index) Xor 1
                Next
            Case Encoding.Right
                For Index As Integer = 0 To 6
                    Result(Index) = Result(Index) Xor 1
                Next
        End Select

        Return Result
    End Function

End Class
