''' <summary>
''' Hosts a browser at the given size and URL and turns page elements into buttons. After the
''' top-level document loads, each element whose name matches an entry in the comma-separated BtnId
''' list loses its inline style and gets an onclick handler. A click hides the form, raises
''' BtnClicked with the element and browser, then closes the form.
''' </summary>
Public Class WebForm
    Public Event BtnClicked As EventHandler(Of BtnClickedEventArgs)
    Dim mBtnId As String
    Sub New(ByVal width As Integer, ByVal height As Integer, ByVal Url As String, Optional ByVal BtnId As String = Nothing)
        ' This call is required by the designer.
        InitializeComponent()
        Me.Height = height
        Me.Width = width
        mBtnId = BtnId
        WebBrowser1.Url = New Uri(Url)
        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Private Sub WebBrowser1_DocumentCompleted(sender As Object, e As WebBrowserDocumentCompletedEventArgs) Handles WebBrowser1.DocumentCompleted
        ' Frames raise this event too; attach only once the top-level document has completed.
        If e.Url <> WebBrowser1.Url Then Return

        If String.IsNullOrEmpty(mBtnId) = False Then
            ' Entries are not trimmed, so "a, b" searches for the name " b"; a missing name simply
            ' matches no elements.
            Dim BtnIds() As String = mBtnId.Split(",")
            For Each m In BtnIds
                For Each subElement As HtmlElement In WebBrowser1.Document.All.GetElementsByName(m)
                    subElement.Style = Nothing
                    subElement.AttachEventHandler("onclick", Sub() ItsClicked(subElement))
                Next
            Next
        End If
    End Sub
    Private Sub ItsClicked(btn As HtmlElement)
        Dim e As New BtnClickedEventArgs
        e.btn = btn
        e.webBrowser = WebBrowser1
        Hide()
        ' Raised after Hide but before Close, so handlers can still read the element and the
        ' browser's document.
        RaiseEvent BtnClicked(Me, e)
        Close()
    End Sub
    Public Class BtnClickedEventArgs
        Inherits EventArgs
        Public webBrowser As WebBrowser
        Public btn As HtmlElement
    End Class
End Class
