Imports System.Drawing.Printing

''' <summary>
''' Et utskriftsdokument bygd av linjer: tekst i kolonner, fet eller stor skrift, streker og
''' sideskift. Kvitteringer, fakturaer, følgesedler, plukklister, etiketter og purrebrev skrives
''' med dette til skriveren som er oppgitt (standardskriveren når ingen er oppgitt).
''' </summary>
Friend Class PrintLines
    Inherits Printing.PrintDocument

    Private Class Line
        Public Cells As String()
        Public Bold As Boolean
        Public Scale As Single = 1
        Public Rule As Boolean
        Public PageBreak As Boolean
        Public Image As Image
    End Class

    Private ReadOnly mLines As New List(Of Line)
    Private mNext As Integer

    ''' <summary>
    ''' Kolonnenes kant i andeler av bredden: et positivt tall er venstre kant for venstrejustert
    ''' tekst, et negativt tall er høyre kant for høyrejustert tekst (-1 = høyre marg).
    ''' </summary>
    Public Property Columns As Single() = {0}
    Public Property FontSize As Single = 10

    Public Sub New(ByVal Name As String)
        DocumentName = Name
    End Sub

    ''' <summary>
    ''' Tekst over hele bredden; linjeskift i teksten gir flere linjer, lange linjer brytes.
    ''' </summary>
    Public Sub AddText(ByVal Text As String, Optional ByVal Bold As Boolean = False, Optional ByVal Scale As Single = 1)
        mLines.Add(New Line With {.Cells = {If(Text, String.Empty)}, .Bold = Bold, .Scale = Scale})
    End Sub

    ''' <summary>
    ''' En rad med én tekst per kolonne (se Columns).
    ''' </summary>
    Public Sub AddRow(ByVal ParamArray Cells As String())
        mLines.Add(New Line With {.Cells = Cells})
    End Sub

    Public Sub AddBoldRow(ByVal ParamArray Cells As String())
        mLines.Add(New Line With {.Cells = Cells, .Bold = True})
    End Sub

    Public Sub AddRule()
        mLines.Add(New Line With {.Rule = True})
    End Sub

    Public Sub AddImage(ByVal Image As Image)
        If Image IsNot Nothing Then mLines.Add(New Line With {.Image = Image})
    End Sub

    Public Sub NewPage()
        mLines.Add(New Line With {.PageBreak = True})
    End Sub

    ''' <summary>
    ''' Firmaets logo, navn, adresse, org.nr og telefon fra oppsettet.
    ''' </summary>
    Public Sub AddCompany(ByVal Setup As Setup)
        AddImage(Setup.Logo)
        AddText(Setup.Name, True, 1.4)
        AddText(Setup.MailingAddress & vbCrLf & Setup.MailingZip & " " & Setup.MailingCity)
        If Setup.CompanyNo <> String.Empty OrElse Setup.Telephone <> String.Empty Then AddText("Org.nr " & Setup.CompanyNo & "   Tlf " & Setup.Telephone)
        AddText(String.Empty)
    End Sub

    ''' <summary>
    ''' Dokumentet som ren tekst (til e-post): én linje per rad, kolonnene skilt med tabulator.
    ''' </summary>
    Public Function ToText() As String
        Dim sb As New Text.StringBuilder
        For Each l In mLines
            If l.Rule Then
                sb.AppendLine(New String("-"c, 40))
            ElseIf l.PageBreak Then
                sb.AppendLine().AppendLine()
            ElseIf l.Cells IsNot Nothing Then
                sb.AppendLine(String.Join(vbTab, l.Cells.Select(Function(c) If(c, String.Empty))).TrimEnd)
            End If
        Next
        Return sb.ToString
    End Function

    ''' <summary>
    ''' Skriver ut på skriveren med dette navnet, eller på standardskriveren når navnet er tomt.
    ''' </summary>
    Public Overloads Sub Print(ByVal Printer As String)
        SetPrinter(Printer)
        Print()
    End Sub

    Public Sub Preview(ByVal Printer As String)
        SetPrinter(Printer)
        Using dlg As New PrintPreviewDialog With {.Document = Me, .WindowState = FormWindowState.Maximized}
            dlg.ShowDialog()
        End Using
    End Sub

    Private Sub SetPrinter(ByVal Printer As String)
        If Not String.IsNullOrEmpty(Printer) Then PrinterSettings.PrinterName = Printer
        PrintController = New StandardPrintController
    End Sub

    Protected Overrides Sub OnBeginPrint(ByVal e As PrintEventArgs)
        mNext = 0
        MyBase.OnBeginPrint(e)
    End Sub

    Protected Overrides Sub OnPrintPage(ByVal e As PrintPageEventArgs)
        MyBase.OnPrintPage(e)
        DrawPage(e, PrintController.IsPreview)
    End Sub

    ''' <summary>
    ''' Starter på første linje igjen (for et dokument som skriver linjene gjennom DrawPage).
    ''' </summary>
    Friend Sub Restart()
        mNext = 0
    End Sub

    ''' <summary>
    ''' Tegner neste side av linjene.
    ''' </summary>
    Friend Sub DrawPage(ByVal e As PrintPageEventArgs, ByVal Preview As Boolean)
        ' Alt tegnes i punkter (marginene er i hundredels tommer); da står tekst og streker likt
        ' også der skriveren regner tekst i punkter (Mono). Forhåndsvisningen tegnes i sine egne
        ' enheter: i punkter der viser Mono ikke tekst i et rektangel.
        Dim m As Rectangle = e.MarginBounds
        Dim area As RectangleF = m
        If Not Preview Then
            e.Graphics.PageUnit = GraphicsUnit.Point
            area = New RectangleF(m.Left * 0.72F, m.Top * 0.72F, m.Width * 0.72F, m.Height * 0.72F)
        End If
        Dim y = area.Top
        Do While mNext < mLines.Count
            Dim l = mLines(mNext)
            If l.PageBreak Then
                mNext += 1
                e.HasMorePages = mNext < mLines.Count
                Return
            End If
            Using font As New Font("Arial", FontSize * l.Scale, If(l.Bold, FontStyle.Bold, FontStyle.Regular))
                Dim h = LineHeight(e.Graphics, l, font, area.Width)
                ' En linje som ikke får plass går til neste side, men en side får alltid minst én linje.
                If y + h > area.Bottom AndAlso y > area.Top Then
                    e.HasMorePages = True
                    Return
                End If
                DrawLine(e.Graphics, l, font, area, y)
                y += h
            End Using
            mNext += 1
        Loop
        e.HasMorePages = False
    End Sub

    Private Function LineHeight(ByVal g As Graphics, ByVal l As Line, ByVal font As Font, ByVal width As Single) As Single
        If l.Rule Then Return font.GetHeight(g) / 2
        If l.Image IsNot Nothing Then Return Math.Min(l.Image.Height, 100) + 5
        If l.Cells.Length = 1 Then Return Math.Max(g.MeasureString(l.Cells(0), font, CInt(width)).Height, font.GetHeight(g))
        Return font.GetHeight(g)
    End Function

    Private Sub DrawLine(ByVal g As Graphics, ByVal l As Line, ByVal font As Font, ByVal area As RectangleF, ByVal y As Single)
        If l.Rule Then
            g.DrawLine(Pens.Black, area.Left, y + font.GetHeight(g) / 4, area.Right, y + font.GetHeight(g) / 4)
        ElseIf l.Image IsNot Nothing Then
            Dim h = Math.Min(l.Image.Height, 100)
            g.DrawImage(l.Image, area.Left, y, CSng(l.Image.Width * h / l.Image.Height), h)
        ElseIf l.Cells.Length = 1 Then
            g.DrawString(l.Cells(0), font, Brushes.Black, New RectangleF(area.Left, y, area.Width, area.Bottom - y))
        Else
            For i = 0 To Math.Min(l.Cells.Length, Columns.Length) - 1
                If String.IsNullOrEmpty(l.Cells(i)) Then Continue For
                Dim c = Columns(i)
                If c >= 0 Then
                    ' Venstrejustert tekst stopper ved neste kolonne med tekst (eller høyre marg).
                    Dim right As Single = 1
                    For j = i + 1 To Math.Min(l.Cells.Length, Columns.Length) - 1
                        If Not String.IsNullOrEmpty(l.Cells(j)) Then
                            right = Math.Abs(Columns(j))
                            Exit For
                        End If
                    Next
                    Dim x = area.Left + c * area.Width
                    g.DrawString(l.Cells(i), font, Brushes.Black, New RectangleF(x, y, Math.Max(right * area.Width + area.Left - x, 1), font.GetHeight(g)), New StringFormat(StringFormatFlags.NoWrap))
                Else
                    Dim x = area.Left - c * area.Width
                    Dim w = g.MeasureString(l.Cells(i), font).Width
                    g.DrawString(l.Cells(i), font, Brushes.Black, x - w, y)
                End If
            Next
        End If
    End Sub
End Class
