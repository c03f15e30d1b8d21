' Records a cash withdrawal or deposit at the till. The form binds the record's employee name,
' description and amount to its controls. On confirmation it saves the record, prints a receipt
' and opens the cash drawer. A receipt takes one of two paths: PrintOPOS sends text with
' OposPrinter control codes to the receipt printer when OposPrinter is active, and otherwise
' CashWithdrawalPrintDocument draws the same content with GDI+. Both paths write the receipt text
' to the log, and Button3 reprints a stored record picked in a search dialog.
Imports System.Drawing.Printing
Imports System.ComponentModel
Imports System.Text
Imports PCKBO

Public Class OrderCashWithdrawal

    ''' <summary>
    ''' Lays out one receipt page for a CashWithdrawal and, while drawing, collects a plain-text
    ''' copy of each line for the log.
    ''' </summary>
    Public Class CashWithdrawalPrintDocument
        Inherits System.Drawing.Printing.PrintDocument

        ''' <summary>
        ''' Supplies the header details and the logo; OnBeginPrint fills it with a new Setup when
        ''' none was passed to the constructor.
        ''' </summary>
        Private Setup As Setup
        Private CashWithdrawal As CashWithdrawal

        Public Sub New(cashWithDrawal As CashWithdrawal, Optional setup As Setup = Nothing)
            Me.CashWithdrawal = cashWithDrawal
            Me.Setup = setup
        End Sub

        ''' <summary>
        ''' Runs before any page is drawn, so OnPrintPage can read Setup.Logo and Setup.Name without
        ''' a null check.
        ''' </summary>
        Protected Overrides Sub OnBeginPrint(e As PrintEventArgs)
            MyBase.OnBeginPrint(e)
            If Setup Is Nothing Then
                Setup = New Setup()
            End If
        End Sub

        Protected Overrides Sub OnPrintPage(e As PrintPageEventArgs)
            MyBase.OnPrintPage(e)
            ' Mono's libgdiplus places formatted text on a printer page in the wrong units (points for
            ' hundredths of an inch); the same hundredths given as points scaled by 0.72 come out right.
            If Type.GetType("Mono.Runtime") IsNot Nothing AndAlso Not PrintController.IsPreview Then
                e.Graphics.PageUnit = GraphicsUnit.Point
                e.Graphics.ScaleTransform(0.72F, 0.72F)
            End If
            ' Mirrors the drawn text line by line, so the log entry gets the receipt as
            ' CRLF-joined text.
            Dim PrintLines = New List(Of String)
            Dim I As Image = Setup.Logo
            Dim RecFormat As New StringFormat()
            RecFormat.Alignment = StringAlignment.Center
            RecFormat.FormatFlags = StringFormatFlags.NoWrap

            Dim RecFormatR As New StringFormat()
            RecFormatR.Alignment = StringAlignment.Far
            RecFormatR.FormatFlags = 0

            Dim RecFont As New Font("Arial", 10)

            ' A is the running vertical position, B and C are the left and right edges of a
            ' 280-unit-wide column, and H is the logo's target height.
            Dim A As Integer = 0
            Dim B As Integer = 0
            Dim C As Integer = 280
            Dim H As Integer = 80

            If Not I Is Nothing Then
                ' Scales the logo to 80 high, keeping its aspect ratio; if that makes it wider
                ' than 280, it is set to 260 wide instead. For example, a 400x100 logo gives
                ' W=320, so W becomes 260 and H becomes 65.
                Dim W As Integer = CInt(H * I.Width / I.Height)
                If W > 280 Then
                    W = 260
                    H = CInt(W * I.Height / I.Width)
                End If
                ' Left edge that centres the image in the column: with W=260 it is 140-130+0 = 10.
                Dim Center = CInt((C - B) / 2 - W / 2 + B)
                e.Graphics.DrawImage(I, New RectangleF(Center, A, W, H))
                A = A + H
            End If

            'Draw company and title
            PrintLines.Add(Setup.Name)
            ' Centred lines are drawn at the column middle B+C/2 = 140, and RecFormat's Center
            ' alignment puts the text's midpoint there.
            e.Graphics.DrawString(Setup.Name, RecFont, Brushes.Black, New PointF(B + C / 2, A), RecFormat)
            A = A + RecFont.Height
            PrintLines.Add(Setup.MailingAddress & ", " & Setup.MailingZip & " " & Setup.MailingCity)
            e.Graphics.DrawString(Setup.MailingAddress & ", " & Setup.MailingZip & " " & Setup.MailingCity, RecFont, Brushes.Black, New PointF(B + C / 2, A), RecFormat)
            A = A + RecFont.Height
            PrintLines.Add("Tlf: " & Setup.Telephone & " Fax: " & Setup.Telefax)
            e.Graphics.DrawString("Tlf: " & Setup.Telephone & " Fax: " & Setup.Telefax, RecFont, Brushes.Black, New PointF(B + C / 2, A), RecFormat)
            A = A + RecFont.Height
            PrintLines.Add("Org.nr: " & Setup.CompanyNo)
            e.Graphics.DrawString("Org.nr: " & Setup.CompanyNo, RecFont, Brushes.Black, New PointF(B + C / 2, A), RecFormat)
            A = A + RecFont.Height
            ' The drawn rule appears as 40 dashes in the log copy; A moves one unit past the line
            ' so the next text clears it.
            PrintLines.Add(StrDup(40, "-"))
            e.Graphics.DrawLine(Pens.Black, B, A, C, A)
            A = A + 1
            ' Date and employee lines are left-aligned at x=0.
            PrintLines.Add("Dato: " & CashWithdrawal.CashWithdrawalDate.ToString("dd.MM.yy kl. HH.mm"))
            e.Graphics.DrawString("Dato: " & CashWithdrawal.CashWithdrawalDate.ToString("dd.MM.yy kl. HH.mm"), RecFont, Brushes.Black, 0, A)
            A = A + RecFont.Height
            PrintLines.Add("Medarbeider: " & CashWithdrawal.Employee.Name)
            e.Graphics.DrawString("Medarbeider:" & CashWithdrawal.Employee.Name, RecFont, Brushes.Black, 0, A)
            A = A + RecFont.Height + 10

            ' GetDeposit picks the title, which is drawn in 15pt; A then advances by that font's
            ' height plus 10.
            If CashWithdrawal.GetDeposit() = True Then
                PrintLines.Add("Innskudd i kasse")
                e.Graphics.DrawString("Innskudd i kasse", New Font("Arial", 15), Brushes.Black, New PointF(B + C / 2, A), RecFormat)
            Else
                PrintLines.Add("Uttak i kasse")
                e.Graphics.DrawString("Uttak i kasse", New Font("Arial", 15), Brushes.Black, New PointF(B + C / 2, A), RecFormat)
            End If
            A = A + New Font("Arial", 15).Height + 10

            PrintLines.Add(StrDup(40, "-"))
            e.Graphics.DrawLine(Pens.Black, B, A, C, A)
            A = A + 1
            ' The label sits at x=0 and the amount at x=50 in "n" format, meaning culture grouping
            ' and two decimals; the log gets both as one line.
            PrintLines.Add("Beløp: " & CashWithdrawal.Amount.ToString("n"))
            e.Graphics.DrawString("Beløp:", RecFont, Brushes.Black, 0, A)
            e.Graphics.DrawString(CashWithdrawal.Amount.ToString("n"), RecFont, Brushes.Black, 50, A)
            A = A + RecFont.Height
            PrintLines.Add("Beløpet gjelder: " & CashWithdrawal.Description)
            e.Graphics.DrawString("Beløpet gjelder:", RecFont, Brushes.Black, 0, A)
            A = A + RecFont.Height
            e.Graphics.DrawString(CashWithdrawal.Description, RecFont, Brushes.Black, 0, A)
            A = A + RecFont.Height

            ' The 50-unit gap leaves room for a signature above the 150-unit rule. Under it go the
            ' employee name and the time of printing (Now), not the record's date.
            A = A + 50
            PrintLines.Add(StrDup(10, "-"))
            e.Graphics.DrawLine(Pens.Black, B, A, 150, A)
            A = A + 1
            PrintLines.Add(CashWithdrawal.Employee.Name & ", " & Now.ToString("dd.MM.yy kl. HH.mm"))
            e.Graphics.DrawString(CashWithdrawal.Employee.Name & ", " & Now.ToString("dd.MM.yy kl. HH.mm"), RecFont, Brushes.Black, 0, A)

            ' Logs the collected lines with the amount and the employee's current days-taking
            ' group ID. This runs every time the page is rendered, including a preview render.
            Log.WriteLog(LogTypeEnum.KontantUttak, My.Computer.Name, My.User.Name, CashWithdrawal.ID, CashWithdrawal.Employee.ID, CashWithdrawal.Employee.Name, 0, 0, Join(PrintLines.ToArray, Chr(13) & Chr(10)), CashWithdrawal.Amount, DaysTakingGroup.GetCurrentDtg(CashWithdrawal.Employee).ID, True, Nothing)
        End Sub

        ''' <summary>
        ''' Builds the whole receipt in one string and sends it in a single PrintNormal call to the
        ''' receipt station; a Nothing record prints and logs nothing.
        ''' </summary>
        Public Shared Sub PrintOPOS(p As Microsoft.PointOfService.PosPrinter, c As CashWithdrawal)
            If c Is Nothing Then Return

            ' RecLineChars is the printer's characters per line, so the signature rule spans the
            ' full paper width.
            Dim sLineChars = p.RecLineChars
            Dim SB = New System.Text.StringBuilder
            SB.Append(OposPrinter.PrintTopLogo)
            SB.AppendLine()

            If c.GetDeposit = True Then
                SB.AppendLine(OposPrinter.AlignC & OposPrinter.SizeHigh & "Innskudd i kasse")
            Else
                SB.AppendLine(OposPrinter.AlignC & OposPrinter.SizeHigh & "Uttak i kasse")
            End If
            SB.AppendLine()

            ' "g" gives the culture's short date plus short time.
            SB.AppendLine(OposPrinter.AlignC & OposPrinter.SizeNormal & c.CashWithdrawalDate.ToString("g"))
            SB.AppendLine(OposPrinter.Reset)
            SB.AppendLine("Medarbeider: " & c.Employee.Name)
            SB.AppendLine("Beløp:       " & c.Amount.ToString("n"))
            SB.AppendLine("Gjelder:     " & c.Description)
            SB.AppendLine()

            ' The blank lines leave space for a signature above the rule.
            SB.AppendLine()
            SB.AppendLine()
            SB.AppendLine(StrDup(sLineChars, "-"))
            SB.AppendLine(c.Employee.Name)
            SB.Append(OposPrinter.FeedCut)
            p.PrintNormal(Microsoft.PointOfService.PrinterStation.Receipt, SB.ToString)

            ' After printing, the same builder is reused for the log. The logo code becomes the
            ' two shared Setup names, because this Shared method has no Setup instance, and the
            ' size, reset and cut codes are stripped.
            SB.Replace(OposPrinter.PrintTopLogo, Setup.SharedName & vbCrLf & Setup.SharedName2)
            SB.Replace(OposPrinter.FeedCut, "")
            SB.Replace(OposPrinter.SizeHigh, "")
            SB.Replace(OposPrinter.SizeNormal, "")
            SB.Replace(OposPrinter.Reset, "")
            Log.WriteLog(LogTypeEnum.KontantUttak, My.Computer.Name, My.User.Name, c.ID, c.Employee.ID, c.Employee.Name, 0, 0, SB.ToString, c.Amount, DaysTakingGroup.GetCurrentDtg(c.Employee).ID, True, Nothing)
        End Sub

    End Class

    ''' <summary>
    ''' Load binds to this instance and reads its deposit flag, so the employee and deposit state
    ''' must be set on it before the form is shown.
    ''' </summary>
    Public ReadOnly Property CashWithdrawal As CashWithdrawal
        Get
            Return mCashWithdrawal
        End Get
    End Property
    Private mCashWithdrawal As New CashWithdrawal

    ''' <summary>
    ''' One Setup instance serves the form, giving both the print document's header and the
    ''' CashPrinter name.
    ''' </summary>
    Private setup As New Setup()

    Private Sub OrderCashWithdrawal_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' The employee name is bound one-way (Never writes back). Description and amount use the
        ' default two-way binding, so typed values reach the record when the control validates.
        Label2.DataBindings.Add("Text", mCashWithdrawal, "Employee.name", False, DataSourceUpdateMode.Never)
        Textbox1.DataBindings.Add("Text", mCashWithdrawal, "Description")
        Textbox2.DataBindings.Add("Text", mCashWithdrawal, "Amount")

        ' Only deposits change the caption; withdrawals keep the designer's caption.
        If mCashWithdrawal.GetDeposit() = True Then
            Me.Text = "Innskudd i kasse"
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click

        ' Ties the record to the employee's current days-taking group, then saves it before
        ' printing. A WarningException for an invalid printer is raised after Save, so the record
        ' stays saved while the dialog remains open.
        If mCashWithdrawal.IsValid Then
            CashWithdrawal.DaysTakingGroup.ID = PCKBO.DaysTakingGroup.GetCurrentDtg(mCashWithdrawal.Employee).ID

            CashWithdrawal.Save()
            If OposPrinter.IsActive Then
                CashWithdrawalPrintDocument.PrintOPOS(OposPrinter.Printer, Me.CashWithdrawal)
            Else
                Dim p As New CashWithdrawalPrintDocument(CashWithdrawal, setup)
                ' A blank CashPrinter leaves PrinterSettings on the system default printer.
                If Not String.IsNullOrWhiteSpace(setup.CashPrinter) Then
                    p.PrinterSettings.PrinterName = setup.CashPrinter
                End If
                If Not p.PrinterSettings.IsValid Then
                    Throw New WarningException("Ugyldig skriver:" & p.PrinterSettings.PrinterName)
                End If
                p.Print()
            End If
            ' The drawer opens only after printing. When it reports open, the event is logged and
            ' a modal wait form blocks until WaitForDrawerClose returns.
            If (PCKBO.CashDrawer.OpenDrawer()) Then
                Log.WriteLog(LogTypeEnum.KasseskuffPn, My.Computer.Name, My.User.Name, mCashWithdrawal.ID, mCashWithdrawal.Employee.ID, mCashWithdrawal.Employee.Name, 0, 0, If(mCashWithdrawal.GetDeposit(), "Innskudd", "Uttak") & " i kasse", mCashWithdrawal.Amount, PCKBO.DaysTakingGroup.GetCurrentDtg(mCashWithdrawal.Employee).ID, True, Nothing)
                Using f = New WaitForEventForm("Kasseskuff er åpen", Sub() PCKBO.CashDrawer.WaitForDrawerClose())
                    f.ShowDialog(Me)
                End Using
            End If

            Me.DialogResult = DialogResult.OK
            Me.Close()
        Else
            ' An invalid record shows its Error text and leaves the dialog open for correction.
            MsgBox(mCashWithdrawal.Error)
        End If
    End Sub

    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click
        ' Shows the numeric keypad for entering the amount.
        NewExNumPad1.Visible = True
    End Sub

    Private Sub OrderCashWithdrawal_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        ' Re-centres on the parent whenever the size changes.
        Me.CenterToParent()
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        ' Reprints a stored record without saving it or opening the drawer, and the print path
        ' logs it again. A negative amount sets the deposit flag, so the receipt title reads as a
        ' deposit.
        Using h = New GARSATOR.SmartSearch(Of CashWithdrawal)()

            If h.ShowDialog() = DialogResult.OK Then
                If h.SelectedItem.Amount < 0 Then
                    h.SelectedItem.SetDeposit(True)
                End If
                If OposPrinter.IsActive Then
                    CashWithdrawalPrintDocument.PrintOPOS(OposPrinter.Printer, h.SelectedItem)
                Else

                    Dim p As New CashWithdrawalPrintDocument(h.SelectedItem, setup)
                    If Not String.IsNullOrWhiteSpace(setup.CashPrinter) Then
                        p.PrinterSettings.PrinterName = setup.CashPrinter
                    End If
                    If Not p.PrinterSettings.IsValid Then
                        Throw New WarningException("Ugyldig skriver:" & p.PrinterSettings.PrinterName)
                    End If
                    p.Print()
                End If

            End If
        End Using

    End Sub
End Class
