Imports PCKBO.Convert

Public Class MustConvertForm

    ''' <summary>
    ''' The typed confirmation phrase is checked before any takings check. A wrong phrase shows an
    ''' error and leaves the form open for another try.
    ''' </summary>
    Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles OK_Button.Click
        ' Case is ignored, but spaces are not trimmed, so " jeg forstår" is rejected.
        If TextBox1.Text.ToLower <> "jeg forstår" Then
            MessageBox.Show("Feil kode tastet", String.Empty, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Else
            ' The status is fetched once and compared against four blocking values in turn. Any
            ' other value falls through to the approval branch. For example, OpenPayouts shows the
            ' payout warning and leaves DialogResult unset.
            Dim takingsStatus As OpenDaysTakings = CheckOpenDaysTakings()
            If takingsStatus = OpenDaysTakings.OpenOrders Then
                MessageBox.Show("Det finnes kontantordre som det ikke er gjort dagsoppgjør på.", "Kan ikke konvertere", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            ElseIf takingsStatus = OpenDaysTakings.OpenPayouts Then
                MessageBox.Show("Det finnes kasseuttak som det ikke er gjort dagsoppgjør på.", "Kan ikke konvertere", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            ElseIf takingsStatus = OpenDaysTakings.OpenArInvoices Then
                MessageBox.Show("Det finnes innbetalinger av fakturaer som det ikke er gjort dagsoppgjør på.", "Kan ikke konvertere", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            ElseIf takingsStatus = OpenDaysTakings.CanClose Then
                ' CanClose also blocks conversion here. Its message refers to started day
                ' settlements that have not been run out and approved.
                MessageBox.Show("Det finnes påbegynte dagsoppgjør som ikke er kjørt ut og godkjent.", "Kan ikke konvertere", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Else
                ' This is the only path that returns OK to the caller; every warning leaves the
                ' dialog open.
                Me.DialogResult = System.Windows.Forms.DialogResult.OK
                Me.Close()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Cancel runs no checks and sets Cancel explicitly, so the caller can tell it apart from the
    ''' approved OK path.
    ''' </summary>
    Private Sub Cancel_Button_Click(sender As Object, e As EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
End Class
