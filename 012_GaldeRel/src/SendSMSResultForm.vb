''' <summary>
''' Shows the status of one SMS batch: on load it asks the SMS web service about BatchId, appends
''' the send time or a fixed text to Label1's designer text, shows the service message and lists the
''' receivers; the button closes the form.
''' </summary>
Public Class SendSMSResultForm

    ''' <summary>
    ''' Must be set before the form is shown, because Load queries this batch.
    ''' </summary>
    Public BatchId As Integer

    Private Sub SendSMSResultForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim smsService As New PCKBO.no.galderel.www.SMS
        Dim CheckBatchStatus As PCKBO.no.galderel.www.CheckBatchStatusResult
        CheckBatchStatus = smsService.CheckBatchStatus(PCKBO.Setup.SharedLicenceNo, PCKBO.Setup.GetSMSPassword(), BatchId)

        ' SendTime is empty when the batch has no scheduled time, so fixed text is appended
        ' instead.
        If (CheckBatchStatus.SendTime.HasValue) Then
            Label1.Text &= " " & CheckBatchStatus.SendTime.Value.ToString("dd.MM.yyyy HH:mm:ss")
        Else
            Label1.Text &= " med en gang"
        End If

        Label2.Text = CheckBatchStatus.Message

        ' Only the designer-defined columns are shown.
        DataGridView1.AutoGenerateColumns = False
        DataGridView1.DataSource = CheckBatchStatus.Receivers


    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Me.Close()
    End Sub
End Class
