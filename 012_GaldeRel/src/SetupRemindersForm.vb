' A settings form for payment reminders. A grid edits a list of Reminder rows, while text boxes
' and check boxes edit one SetupReminders object that holds the final notice and collection
' options. Load binds the controls to these two objects. OK and Apply save only when the reminder
' list reports itself valid. A fill button writes suggested texts into both objects.
Imports PELLANOR
Imports PCKBO


Public Class SetupRemindersForm

  ''' <summary>
  ''' The grid and TextBox4 share this list, so the text box shows the Text of whichever grid row is
  ''' current.
  ''' </summary>
  Private mReminders As New SmartList(Of Reminder)(True)
  Private mSetupReminders As New SetupReminders

  Private Sub SetupRemindersForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
    ' The maker call below builds the columns instead of generating them from the Reminder
    ' properties.
    DataGridViewRemap1.AutoGenerateColumns = False
    DataGridViewRemap1.DataSource = mReminders
    GARSATOR.DataGridViewMaker.GenerateColumns("", DataGridViewRemap1)

    TextBox4.DataBindings.Add("Text", mReminders, "Text")
    TextBox1.DataBindings.Add("Text", mSetupReminders, "NoticeDays")
    TextBox2.DataBindings.Add("Text", mSetupReminders, "NoticeName")
    TextBox3.DataBindings.Add("Text", mSetupReminders, "NoticeText")
    CheckBox1.DataBindings.Add("Checked", mSetupReminders, "ExternalCollection")
    CheckBox2.DataBindings.Add("Checked", mSetupReminders, "SkipCollectionNotice")
  End Sub

  Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
    ' Validate commits the focused control's pending edit. The loop then writes every binding of
    ' the controls placed directly in the three group boxes, so typed values reach the objects
    ' before the validity check.
    Me.Validate()
    For Each g As Control In {GroupBox1, GroupBox2, GroupBox3}
      For Each c As Control In g.Controls
        For Each b As Binding In c.DataBindings
          b.WriteValue()
        Next
      Next
    Next
    ' If the list is invalid, nothing is saved and the form stays open.
    If mReminders.IsValid Then
      mReminders.AcceptChanges()
      mSetupReminders.save()
      Me.Close()
    End If
  End Sub

  Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
    ' Apply saves like OK but skips the Validate and WriteValue step and keeps the form open.
    If mReminders.IsValid Then
      mReminders.AcceptChanges()
      mSetupReminders.save()
    End If
  End Sub

  Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
    Me.Close()
  End Sub

  Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
    Dim svar1 As DialogResult
    svar1 = MessageBox.Show("Denne funksjonen legger inn et forslag til purretekster og overskriver de du eventuelt har der" & vbCrLf & vbCrLf &
                  "Ønsker du å fortsette?", "Overskrive?", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
    If svar1 = DialogResult.Yes Then
      mSetupReminders.NoticeDays = 14
      mSetupReminders.NoticeName = "Inkassovarsel"
      mSetupReminders.NoticeText = "De har tidligere mottatt purrebrev fra oss, men til tross" & vbCrLf &
                                    "for dette har De ikke betalt. Hvis vi ikke innen 14 dager" & vbCrLf &
                                    "fra dette brevets dato har mottatt betaling, vil fordringen" & vbCrLf &
                                    "uten ytterligere varsel bli sendt til inkasso, noe som medfører" & vbCrLf &
                                    "ekstra omkostninger for Dem."

      ' The fixed indexes below need two rows. With an empty list both adds run, and with one row
      ' only the second add runs. With three rows, rows 0 and 1 are overwritten and the third is
      ' left unchanged.
      If mReminders.Count = 0 Then
        mReminders.AddNew()
      End If
      mReminders(0).Days = 14
      mReminders(0).Name = "Betalingsvarsel 1"
      mReminders(0).Text = "Vi tillater oss å minne om vårt tilgodehavende. Fakturaer" & vbCrLf &
                              "som er forfalt men ikke betalt, er spesifisert i dette brevet." & vbCrLf &
                              "Dersom De allerede har betalt vårt tilgodehavende, ber vi" & vbCrLf &
                              "Dem se bort fra dette varslet."

      If mReminders.Count < 2 Then
        mReminders.AddNew()
      End If
      mReminders(1).Days = 14
      mReminders(1).Name = "Betalingsvarsel 2"
      mReminders(1).Text = "Vi har tidligere minnet Dem om vårt tilgodehavende, men kan" & vbCrLf &
                              "ikke se å ha mottatt betaling. Vi ber Dem derfor om å betale" & vbCrLf &
                              "omgående, eventuelt kontakte oss for å avtale betalingen" & vbCrLf &
                              "nærmere, slik at De unngår ekstra omkostninger ved inkasso."
    End If
  End Sub

End Class
