' Shows extra amounts for a date-time range, with takings groups and employees in two grids and
' the total in a label, starting from the opening interval that contains the given time and
' reloading whenever either picker changes.
Imports GARSATOR
Public Class ExtraAmountReportForm
 Private mFromDateTime As DateTime
 Private mToDateTime As DateTime
 Public Sub New(ByVal timeOfDay As Date)
  InitializeComponent()
  ' The interval's Key becomes the range start and its Value the end; they reach the pickers only
  ' in Load.
  With PCKBO.OpeningHour.GetOpeningInterval(timeOfDay)
   mFromDateTime = .Key
   mToDateTime = .Value
  End With
 End Sub
 Private Sub ExtraAmountReportForm_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
  ' Joining the culture's short date and short time patterns lets the pickers show and edit the
  ' time of day too.
  DateTimePicker1.CustomFormat = System.Globalization.CultureInfo.CurrentCulture.DateTimeFormat.ShortDatePattern & " " & System.Globalization.CultureInfo.CurrentCulture.DateTimeFormat.ShortTimePattern
  DateTimePicker1.Value = mFromDateTime
  DateTimePicker2.CustomFormat = System.Globalization.CultureInfo.CurrentCulture.DateTimeFormat.ShortDatePattern & " " & System.Globalization.CultureInfo.CurrentCulture.DateTimeFormat.ShortTimePattern
  DateTimePicker2.Value = mToDateTime
  ' Setting the picker values may already raise ValueChanged and fetch, but this call fills the
  ' grids even when neither value changed.
  Fetch()
 End Sub
 ''' <summary>
 ''' Both pickers share this handler, so changing either end of the range reloads everything.
 ''' </summary>
 Private Sub DateTimePicker1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DateTimePicker1.ValueChanged, DateTimePicker2.ValueChanged
  Fetch()
 End Sub
 Private Sub Fetch()
  Dim LExtra As PCKBO.ExtraAmount = PCKBO.CashPayment.GetExtra(DateTimePicker1.Value, DateTimePicker2.Value)
  DataGridViewRemap1.DataSource = LExtra.DaysTakingGroups
  DataGridViewRemap2.DataSource = LExtra.Employees
  Label4.Text = LExtra.Amount.ToString("n") ' Format Number and decimal points
 End Sub
 Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
  Close()
 End Sub
End Class
