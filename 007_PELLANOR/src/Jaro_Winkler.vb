' Scores how alike two strings are from 0 to 1, ignoring case; either string shorter than three
' characters scores 0.
Imports Microsoft.VisualBasic

Public Class Jaro_Winkler
    Public Shared Function GetDistance(ByRef str1 As String, ByRef str2 As String) As Single
        Dim sLen1, sLen2 As Integer
        Dim s1, s2 As String
        sLen1 = str1.Length
        sLen2 = str2.Length

        If sLen1 < 3 Or sLen2 < 3 Then
            Return 0.0F
        End If

        If sLen1 < sLen2 Then
            s1 = str1.ToLower
            s2 = str2.ToLower
        Else
            s1 = str2.ToLower
            s2 = str1.ToLower
            sLen1 = sLen2
            sLen2 = s2.Length
        End If

        Dim matches, transpositions As Integer
        matches = 0
        transpositions = 0

        Dim thres As Integer
        ' CInt rounds half to even, so lengths 3 and 3 give 0.5 and a window of 0, while lengths 5
        ' and 5 give 1.5 and a window of 2.
        thres = CInt(Math.Max(sLen1, sLen2) / 2 - 1)

        ' A same-index character counts as a match; otherwise the first equal character in the
        ' window counts as a match and a transposition.
        For i As Integer = 0 To sLen1 - 1
            If i < sLen2 AndAlso s1(i) = s2(i) Then
                matches += 1
            Else
                Dim l As Integer = i - thres
                If l < 0 Then
                    l = 0
                End If
                Dim r As Integer = i + thres
                If r > sLen2 - 1 Then
                    r = sLen2 - 1
                End If
                For j As Integer = l To r
                    If s1(i) = s2(j) Then
                        matches += 1
                        transpositions += 1
                        Exit For
                    End If
                Next
            End If
        Next

        If matches = 0 Then
            Return 0.0F
        Else
            ' For "abc" against "acb" only one character matches, giving (1/3 + 1/3 + 1) / 3,
            ' about 0.556.
            Return CSng((matches / sLen1 + matches / sLen2 + (matches - transpositions) / matches) / 3)
        End If
    End Function
End Class
