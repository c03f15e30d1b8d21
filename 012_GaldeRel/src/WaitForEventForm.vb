Public Class WaitForEventForm
    Private mSub As mDelegate
    Delegate Sub mDelegate()
    Public Sub New(message As String, waitSub As mDelegate)
        InitializeComponent()
        Me.Label1.Text = message
        mSub = waitSub
    End Sub

    Private Sub BackgroundWorker1_DoWork(sender As System.Object, e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        ' Runs on a worker thread; the task must not touch form controls.
        mSub.Invoke()
        ' Under Mono the completion goes to the thread that made the first form, not to this dialog's; the dialog closes through its own handle.
        BeginInvoke(New MethodInvoker(AddressOf Close))
    End Sub

    Private Sub BackgroundWorker1_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted
        If e.Error IsNot Nothing Then
            MessageBox.Show(Me, e.Error.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.DialogResult = DialogResult.Abort
        End If
        Close()
    End Sub

    Private Sub WaitForEventForm_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' Started on Shown so the task begins only once the dialog is visible.
        BackgroundWorker1.RunWorkerAsync()
    End Sub
End Class
