' Draws a numeric string as an Interleaved 2 of 5 barcode bitmap. Get2of5 checks and pads the
' digits, GetBars wraps the encoded digit pairs in start and stop patterns, and GetEncoding turns
' each pair into modules. Each True module then becomes a one-unit vertical black line.
Imports System.Drawing
Imports System.Drawing.Drawing2D

Public Class Interleaved2of5

	Public Shared Function Get2of5(ByVal Code As String,
								   ByVal Height As Integer,
								   ByVal scale As Integer) As Bitmap
		Code = Code.Trim()

		' Any non-digit, including inner spaces, returns a blank 1x1 bitmap instead of throwing.
		If System.Text.RegularExpressions.Regex.IsMatch(Code, "[^0-9]") Then _
			Return New Bitmap(1, 1)

		' Digits are encoded in pairs, so an odd count gets a leading zero, for example "123"
		' becomes "0123".
		If Code.Length Mod 2 <> 0 Then Code = "0" & Code

		Dim Patron As List(Of Boolean) = GetBars(Code)

		' Each pair adds 14 modules and the start and stop patterns add 4 each, so "12" gives 22
		' modules and a width of 22*scale+8.
		Dim oBitmap As Bitmap = New Bitmap(Patron.Count * scale + 8, Height * scale)
		Dim oGraphics As Graphics = Graphics.FromImage(oBitmap)
		' Scaling lets the drawing loop use one-unit module coordinates whatever the scale.
		If scale > 1 Then oGraphics.ScaleTransform(scale, scale)

		For i As Integer = 0 To Patron.Count - 1
			If Patron.Item(i) Then
				' Bars stop 10 units above the height, leaving a blank strip at the bottom.
				oGraphics.DrawLine(Pens.Black, i, 0, i, Height - 10)
			End If
		Next i
		oGraphics.Dispose()
		oBitmap.SetResolution(100, 100)
		Return oBitmap

	End Function

	Private Shared Function GetBars(ByVal code As String) As List(Of Boolean)
		Dim patron As List(Of Boolean) = New List(Of Boolean)
		'Add start sequence.
		patron.Add(True)
		patron.Add(False)
		patron.Add(True)
		patron.Add(False)

		For x As Integer = 0 To code.Length - 1 Step 2
			patron.AddRange(GetEncoding(code.Substring(x, 2)))
		Next x

		'Add stop sequence.
		patron.Add(True)
		patron.Add(True)
		patron.Add(False)
		patron.Add(True)

		Return patron

	End Function

	Private Shared Function GetEncoding(ByVal Chars As String) As List(Of Boolean)

		Dim d As Dictionary(Of Char, Boolean()) = New Dictionary(Of Char, Boolean())

		d.Add("0", New Boolean() {False, False, True, True, False})
		d.Add("1", New Boolean() {True, False, False, False, True})
		d.Add("2", New Boolean() {False, True, False, False, True})
		d.Add("3", New Boolean() {True, True, False, False, False})
		d.Add("4", New Boolean() {False, False, True, False, True})
		d.Add("5", New Boolean() {True, False, True, False, False})
		d.Add("6", New Boolean() {False, True, True, False, False})
		d.Add("7", New Boolean() {False, False, False, True, True})
		d.Add("8", New Boolean() {True, False, False, True, False})
		d.Add("9", New Boolean() {False, True, False, True, False})

		Dim p As List(Of Boolean) = New List(Of Boolean)()

		' The first digit's pattern sets the bars and the second digit's pattern sets the spaces,
		' and a True adds a second module to make that element wide. For "01" at x=0, digit 0
		' gives False, so a single bar, and digit 1 gives True, so a two-module space.
		For x As Integer = 0 To 4
			p.Add(True)
			If d(Chars.Substring(0, 1))(x) Then p.Add(True)

			p.Add(False)
			If d(Chars.Substring(1, 1))(x) Then p.Add(False)
		Next x

		Return p

	End Function

End Class
