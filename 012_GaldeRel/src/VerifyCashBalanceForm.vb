''' <summary>
''' Asks the user to confirm the machine's recorded cash balance, optionally after opening the
''' drawer and counting the cash. An accepted count above zero is stored in NewBalance and closes
''' the form with Yes when it matches the recorded balance, or No otherwise. Every close first shows
''' a modal wait form that runs WaitForDrawerClose.
''' </summary>
Public Class VerifyCashBalanceForm
    ''' <summary>
    ''' Kept between counts so the counting dialog reopens with the previous tally.
    ''' </summary>
    Private Counts As New Dictionary(Of Decimal, Integer)

    ''' <summary>
    ''' Stays zero unless a count was accepted.
    ''' </summary>
    Public NewBalance As Decimal

    Private Sub VerifyCashBalanceForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Label2.Text = String.Format("Er beholdningen {0}?", PCKBO.DaysTakingGroup.MachineDtg.CashBalance.ToString("n"))
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        OpenCashDrawer()
    End Sub

    Private Sub OpenCashDrawer()
        Dim drawerIsOpen As Boolean = PCKBO.CashDrawer.OpenDrawer()
        If drawerIsOpen Then
            PCKBO.Log.WriteLog(PCKBO.LogTypeEnum.Debug, My.Computer.Name, My.User.Name, 0, 0, "* Bekreft beholdningsdialog *", 0, 0, String.Empty, 0, PCKBO.DaysTakingGroup.MachineDtg.ID, True, Nothing)
        End If
    End Sub
    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        Using c As New CashCountingForm(PCKBO.RegionalInfo.Denominations, Counts, PCKBO.RegionalInfo.LargestCoin)
            ' A cancelled or zero count changes nothing, so the form stays open.
            If c.ShowDialog() = Windows.Forms.DialogResult.OK And c.Value > 0 Then
                Counts = c.Counts
                NewBalance = c.Value
                ' Setting DialogResult closes the form: a recorded 1500 counted as 1500 gives Yes,
                ' counted as 1450 gives No.
                If PCKBO.DaysTakingGroup.MachineDtg.CashBalance = c.Value Then
                    DialogResult = Windows.Forms.DialogResult.Yes
                Else
                    DialogResult = Windows.Forms.DialogResult.No
                End If
            End If
        End Using
    End Sub

    Private Sub VerifyCashBalanceForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Using w As New WaitForEventForm("Kasseskuff er åpen", Sub() PCKBO.CashDrawer.WaitForDrawerClose())
            w.ShowDialog(Me)
        End Using
    End Sub
End Class
