''' <summary>
''' Exposes its close button, text label and link label under stable names for HelperButton to fill
''' in. It can be dragged by its body and hides itself when closed.
''' </summary>
Public Class InfoPopup
    Public ReadOnly Property CloseBtn As Button
        Get
            Return Me.Button1
        End Get
    End Property
    Public ReadOnly Property InfoLabel As Label
        Get
            Return Me.Label1
        End Get
    End Property
    Public ReadOnly Property LinkLabel As LinkLabel
        Get
            Return Me.LinkLabel1
        End Get
    End Property

    Private Sub FakeCaptionMouseDown()
        ' Passing a caption hit to the default window procedure starts the system move loop, so
        ' the mouse drags the whole popup.
        Dim msg As Message = Message.Create(Me.Handle, &HA1, New IntPtr(2), IntPtr.Zero) 'WM_NCLBUTTONDOWN on caption (HTCAPTION) => Moving
        Me.DefWndProc(msg)
    End Sub

    Private Sub InfoPopup_MouseDown(sender As Object, e As MouseEventArgs) Handles Me.MouseDown
        If e.Button = MouseButtons.Left Then
            ' Capture is released first so the move loop can take over the mouse.
            Me.Capture = False
            FakeCaptionMouseDown()
        End If
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Me.Visible = False
    End Sub

    Private Sub LinkLabel1_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        Dim link As Uri = Nothing
        ' The link opens only when Tag holds an absolute http or https URL; anything else,
        ' including Nothing, does nothing.
        If Uri.TryCreate(TryCast(LinkLabel1.Tag, String), UriKind.Absolute, link) AndAlso
           (link.Scheme = Uri.UriSchemeHttp OrElse link.Scheme = Uri.UriSchemeHttps) Then
            Process.Start(link.AbsoluteUri)
        End If
    End Sub
End Class
