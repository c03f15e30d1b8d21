Imports PCKBO

''' <summary>
''' Sender en SMS til ett eller flere mobilnumre gjennom SMS-tjenesten, straks eller på et valgt
''' tidspunkt. Numrene gjøres om til E.164 etter de regionale innstillingene. Etter sending vises
''' status for bunken (SendSMSResultForm).
''' </summary>
Public Class SendSMSForm
    Inherits Form

    ''' <summary>
    ''' The controls are created in code, and WithEvents lets the Handles clauses below attach to
    ''' the check box and the Send button.
    ''' </summary>
    Private WithEvents Label1 As New Label
    Private WithEvents TextBox1 As New TextBox
    Private WithEvents Label2 As New Label
    Private WithEvents TextBox2 As New TextBox
    Private WithEvents CheckBox1 As New CheckBox
    Private WithEvents DateTimePicker1 As New DateTimePicker
    Private WithEvents Button1 As New Button
    Private WithEvents Button2 As New Button

    ''' <summary>
    ''' Lays out the dialog: recipients on the left, the message on the right, the delayed-send
    ''' option under the message and the buttons at the bottom.
    ''' </summary>
    Public Sub New()
        Text = "Send SMS"
        ShowInTaskbar = False
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New System.Drawing.Size(520, 400)
        Label1.SetBounds(12, 12, 200, 16)
        Label1.Text = "Mottakere (ett nr. per linje)"
        TextBox1.SetBounds(12, 30, 160, 320)
        Label2.SetBounds(184, 12, 200, 16)
        Label2.Text = "Melding"
        TextBox2.SetBounds(184, 30, 324, 280)
        ' Both boxes take several lines, and AcceptsReturn makes Enter add a new line instead of
        ' going to a default button, which the one-number-per-line list depends on.
        For Each t In {TextBox1, TextBox2}
            t.Multiline = True
            t.ScrollBars = ScrollBars.Vertical
            t.AcceptsReturn = True
        Next
        CheckBox1.SetBounds(184, 320, 110, 24)
        CheckBox1.Text = "Send senere"
        DateTimePicker1.SetBounds(300, 320, 208, 24)
        DateTimePicker1.Format = DateTimePickerFormat.Custom
        DateTimePicker1.CustomFormat = "dd.MM.yyyy HH:mm"
        ' The suggested send time starts one hour from now and is used only when Send later is
        ' checked.
        DateTimePicker1.Value = Date.Now.AddHours(1)
        DateTimePicker1.Enabled = False
        Button1.SetBounds(316, 362, 92, 28)
        Button1.Text = "Send"
        Button2.SetBounds(416, 362, 92, 28)
        Button2.Text = "Avbryt"
        ' With this DialogResult and the CancelButton set below, both a click and Esc close the
        ' dialog as Cancel without sending anything.
        Button2.DialogResult = DialogResult.Cancel
        Controls.AddRange(New Control() {Label1, TextBox1, Label2, TextBox2, CheckBox1, DateTimePicker1, Button1, Button2})
        CancelButton = Button2
    End Sub

    ''' <summary>
    ''' Åpner med mottakerne fylt inn.
    ''' </summary>
    Public Sub New(ByVal Numbers As List(Of String))
        ' The layout constructor runs first so the text box exists before the numbers go in; the
        ' numbers are not checked until Send.
        Me.New()
        TextBox1.Lines = Numbers.ToArray
    End Sub

    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox1.CheckedChanged
        ' Keeps the picker usable only while delayed sending is chosen.
        DateTimePicker1.Enabled = CheckBox1.Checked
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' Each line becomes an E.164 number using the regional number length and country code.
        ' Lines that give an empty string are dropped, and lines that end as the same number are
        ' sent to only once.
        Dim numbers = TextBox1.Lines.Select(Function(n) SMS.MakeE164Number(n, RegionalInfo.MobileNumberLength, RegionalInfo.CountryCallingCode)).Where(Function(n) n <> String.Empty).Distinct.ToList
        ' When no usable number is left, the dialog stays open so the list can be corrected.
        If numbers.Count = 0 Then
            MessageBox.Show("Du må legge inn minst ett mobilnr.", "Ingen mottakere", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        If String.IsNullOrWhiteSpace(TextBox2.Text) Then
            MessageBox.Show("Du må skrive en melding", "Ingen melding", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        Dim batchId As Integer
        Try
            ' CType(Nothing, Date?) gives the If expression the type Date?, so an immediate send
            ' passes no time at all; a plain Nothing would be typed as Date and pass the default
            ' date instead.
            batchId = New PCKBO.no.galderel.www.SMS().SendBatch(Setup.SharedLicenceNo, Setup.GetSMSPassword(), TextBox2.Text, numbers, If(CheckBox1.Checked, DateTimePicker1.Value, CType(Nothing, Date?)))
        Catch ex As Exception
            ' A failure from the service leaves the dialog open with the text intact, so the send
            ' can be tried again.
            MessageBox.Show(ex.Message, "Kunne ikke sende SMS", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End Try
        ' The result form reports status for the returned batch id. It is shown modally before
        ' this dialog closes.
        Using f As New SendSMSResultForm With {.BatchId = batchId}
            f.ShowDialog(Me)
        End Using
        ' Ends ShowDialog with OK for the caller once the batch has been sent.
        DialogResult = DialogResult.OK
    End Sub
End Class
