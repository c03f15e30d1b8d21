' Shows a status dialog on its own background thread and message loop while other threads update,
' hide, show or close it. The constructor starts that thread with the text and an optional icon
' packed in a KeyValuePair. OpenDialog builds the form and blocks in Application.Run until the
' form closes. mDialogStatus tracks the form's lifecycle. Public methods send work through
' BeginInvoke only when the status is Shown; otherwise they just store the request in mStatusText,
' mHideDialog or mCloseDialog. StatusDialogShown applies those stored requests when the form first
' appears, so callers need not wait for startup.
Imports System.Threading
Imports System.Runtime.InteropServices

' iStatus interface (PELLANOR) implementation

Public Class Status
    Implements PELLANOR.iStatus

    Private mDialog As StatusDialog
    Private Delegate Sub ActivateDialog()
    Private Delegate Sub CloseDialog()
    Private Delegate Sub DisplayText_Delegate(ByVal text As String)
    ''' <summary>
    ''' Latest requested text; any thread may write it, and the dialog thread reads it when the form
    ''' first appears.
    ''' </summary>
    Private mStatusText As String

    Private Enum DialogStatus
        NotCreated
        Initializing
        Shown
        Closing
        Closed
    End Enum
    ''' <summary>
    ''' Only the dialog thread moves this to Shown or Closed, and callers test it before using
    ''' mDialog through BeginInvoke.
    ''' </summary>
    Private mDialogStatus As DialogStatus

    Private mCloseDialog As Boolean
    Private mHideDialog As Boolean

    ' Constructors

    Public Sub New(ByVal InitialStatus As String)
        Dim lThread As Thread = New Thread(AddressOf OpenDialog)

        ' As a background thread, the dialog's message loop does not keep the process alive once
        ' foreground threads end.
        lThread.IsBackground = True
        Dim lData As New KeyValuePair(Of String, Image)(InitialStatus, Nothing)
        lThread.Start(lData)
    End Sub

    Public Sub New(ByVal InitialStatus As String, ByVal Icon As Image)
        Dim lThread As Thread = New Thread(AddressOf OpenDialog)

        lThread.IsBackground = True
        Dim lData As New KeyValuePair(Of String, Image)(InitialStatus, Icon)
        lThread.Start(lData)
    End Sub

    ' Class Functions

    Private Sub OpenDialog(ByVal OpenDialogData As Object)
        mStatusText = DirectCast(OpenDialogData, KeyValuePair(Of String, Image)).Key
        mDialogStatus = DialogStatus.Initializing

        If DirectCast(OpenDialogData, KeyValuePair(Of String, Image)).Value Is Nothing Then
            mDialog = New StatusDialog(mStatusText)
        Else
            mDialog = New StatusDialog(mStatusText, DirectCast(OpenDialogData, KeyValuePair(Of String, Image)).Value)
        End If
        If mCloseDialog Then
            ' The parent thread wanted to close the dialog while initializing
            mDialog = Nothing
            ' Resetting to NotCreated means later calls only store state, because no form will
            ' ever reach Shown.
            mDialogStatus = DialogStatus.NotCreated
            Exit Sub
        End If
        AddHandler mDialog.Shown, AddressOf StatusDialogShown
        AddHandler mDialog.FormClosed, AddressOf StatusDialogClosed
        ' Application.Run shows the form and keeps this thread in its message loop until the form
        ' closes.
        Application.Run(mDialog)
    End Sub

    Private Sub StatusDialogShown(ByVal sender As Object, ByVal e As EventArgs)
        mDialogStatus = DialogStatus.Shown

        If mCloseDialog Then
            ' Hack in case the closing command has come smack
            ' in the middle of the opening command
            unload()
            Exit Sub
        End If

        ' Applies text set before the form appeared, since DisplayText only stored it then.
        DisplayText(mStatusText)
        If mHideDialog Then mDialog.BeginInvoke(New ThreadStart(Sub()
                                                                    mDialog.Visible = False
                                                                End Sub))
    End Sub

    Public Sub DisplayText(ByVal text As String) Implements PELLANOR.iStatus.DisplayText
        ' No need to initialize...
        mStatusText = text
        If mDialogStatus = DialogStatus.Shown Then
            ' BeginInvoke queues work on the dialog thread and returns at once; the text update
            ' and BringToFront run in queue order.
            mDialog.BeginInvoke(New DisplayText_Delegate(AddressOf mDialog.DisplayText), text)
            mDialog.BeginInvoke(New ThreadStart(Sub()
                                                    mDialog.BringToFront()
                                                End Sub))
        End If
    End Sub

    Public Sub unload() Implements PELLANOR.iStatus.unload
        ' No need to initialize...
        mCloseDialog = True
        If mDialogStatus = DialogStatus.Shown Then
            ' Moving to Closing before queuing Close means a second unload sees a status other
            ' than Shown and queues nothing more.
            mDialogStatus = DialogStatus.Closing

            mDialog.BeginInvoke(New CloseDialog(AddressOf mDialog.Close))
        End If
    End Sub

    Public Sub Hide()
        ' No need to initialize...
        mHideDialog = True
        If mDialogStatus = DialogStatus.Shown Then
            mDialog.BeginInvoke(New ThreadStart(Sub()
                                                    mDialog.Visible = False
                                                End Sub))
        End If
    End Sub

    Public Sub Show()
        ' No need to initialize...
        mHideDialog = False
        If mDialogStatus = DialogStatus.Shown Then
            mDialog.BeginInvoke(New ThreadStart(Sub()
                                                    mDialog.Visible = True
                                                End Sub))
        End If
    End Sub

    Private Sub StatusDialogClosed(ByVal sender As Object, ByVal e As Windows.Forms.FormClosedEventArgs)
        ' Once Closed, every public method only stores state; this Status instance cannot show its
        ' dialog again.
        mDialogStatus = DialogStatus.Closed
        mDialog = Nothing
    End Sub

End Class
