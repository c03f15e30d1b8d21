''' <summary>
''' A modal date picker that keeps a calendar and a masked date editor in sync and hands back a
''' nullable date. The caller sets Value, Nullable, Description and Format before showing it. Load
''' applies them to the editor. Today and Clear change the editor, and OK copies the editor's value
''' into Result and closes with DialogResult.OK.
''' </summary>
Public Class DateInput
    Public Result As Date?
    Public Value As Date?
    Public Nullable As Boolean
    Public Description As String
    Public Format As String
    ''' <summary>
    ''' Writing to the editor raises its ValueChanged event, which writes the same date back to the
    ''' calendar, so each control mirrors the other.
    ''' </summary>
    Private Sub MonthCalendar1_DateClicked(sender As Object, e As EventArgs) Handles MonthCalendar1.DateClicked
        C1DateEdit1.Value = MonthCalendar1.SelectedDate
    End Sub

    Private Sub C1DateEdit1_ValueChanged(sender As Object, e As EventArgs) Handles C1DateEdit1.ValueChanged
        If C1DateEdit1.ValueIsDbNull Then
            MonthCalendar1.SelectedDate = Nothing
        Else
            MonthCalendar1.SelectedDate = C1DateEdit1.Value
        End If
    End Sub

    Private Sub DateInput_Load(sender As Object, e As EventArgs) Handles Me.Load
        C1DateEdit1.ValueChangedBehavior = C1.Win.C1Input.ValueChangedBehaviorEnum.ByMask
        If String.IsNullOrWhiteSpace(Format) Then
            C1DateEdit1.FormatType = C1.Win.C1Input.FormatTypeEnum.GeneralDate
        Else
            C1DateEdit1.CustomFormat = Format
            C1DateEdit1.FormatType = C1.Win.C1Input.FormatTypeEnum.CustomFormat
        End If
        If Not Nullable Then
            ClearBtn.Visible = False
        End If
        ' A supplied Value wins. Without one, a nullable dialog starts empty, and a non-nullable
        ' one starts at the current date and time.
        If Value IsNot Nothing Then
            C1DateEdit1.Value = Value
        Else
            If Nullable Then
                C1DateEdit1.ValueIsDbNull = True
            Else
                C1DateEdit1.Value = Date.Now
            End If

        End If

        Label1.Text = Description
    End Sub

    Private Sub TodayBtn_Click(sender As Object, e As EventArgs) Handles TodayBtn.Click
        If C1DateEdit1.ValueIsDbNull Then
            C1DateEdit1.Value = Date.Now.Date
        Else
            ' Only the date part is replaced. For example, an editor holding 14:30 on any day
            ' becomes today at 14:30.
            C1DateEdit1.Value = Date.Now.Date.Add(C1DateEdit1.Value.TimeOfDay)
        End If
        C1DateEdit1.Focus()
    End Sub

    Private Sub ClearBtn_Click(sender As Object, e As EventArgs) Handles ClearBtn.Click
        C1DateEdit1.ValueIsDbNull = True
        C1DateEdit1.Focus()
    End Sub

    ''' <summary>
    ''' Result is assigned only here, so closing any other way leaves it at its earlier value.
    ''' </summary>
    Private Sub OkBtn_Click(sender As Object, e As EventArgs) Handles OkBtn.Click
        If C1DateEdit1.ValueIsDbNull Then
            Result = Nothing
        Else
            Result = C1DateEdit1.Value
        End If
        DialogResult = DialogResult.OK
    End Sub

End Class
