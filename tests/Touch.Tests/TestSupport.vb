<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Module UI
    Private mReady As Boolean

    <Runtime.InteropServices.DllImport("libX11")> Private Function XOpenDisplay(name As IntPtr) As IntPtr
    End Function
    <Runtime.InteropServices.DllImport("libX11")> Private Function XInternAtom(d As IntPtr, name As String, onlyIfExists As Boolean) As IntPtr
    End Function
    <Runtime.InteropServices.DllImport("libX11")> Private Function XDefaultRootWindow(d As IntPtr) As IntPtr
    End Function
    <Runtime.InteropServices.DllImport("libX11")> Private Function XChangeProperty(d As IntPtr, w As IntPtr, prop As IntPtr, type As IntPtr, format As Integer, mode As Integer, ByRef data As IntPtr, n As Integer) As Integer
    End Function
    <Runtime.InteropServices.DllImport("libX11")> Private Function XFlush(d As IntPtr) As Integer
    End Function
    Private mDisplay As IntPtr

    ''' <summary>
    ''' Makes the form the active window. Xvfb runs no window manager, so the test marks the
    ''' window active on the root window (_NET_ACTIVE_WINDOW) as a window manager would; the
    ''' on-screen keys' SendKeys go to the active window.
    ''' </summary>
    Public Sub Activate(f As Form)
        If mDisplay = IntPtr.Zero Then mDisplay = XOpenDisplay(IntPtr.Zero)
        Dim h = f.Handle
        XChangeProperty(mDisplay, XDefaultRootWindow(mDisplay), XInternAtom(mDisplay, "_NET_ACTIVE_WINDOW", False), New IntPtr(33), 32, 0, h, 1)
        XFlush(mDisplay)
        Pump()
    End Sub

    ''' <summary>The last error raised on the UI thread (an event handler's exception).</summary>
    Public LastError As Exception

    ''' <summary>
    ''' Errors in event handlers are kept in LastError instead of opening Mono's modal error dialog
    ''' (which would hang the test run).
    ''' </summary>
    Public Sub Prepare()
        LastError = Nothing
        If mReady Then Return
        mReady = True
        AddHandler Application.ThreadException, Sub(s, e) LastError = e.Exception
    End Sub

    Public Sub Pump(Optional times As Integer = 10)
        For i As Integer = 1 To times
            Application.DoEvents()
            Threading.Thread.Sleep(5)
        Next
    End Sub

    Public Function Find(Of T As Control)(parent As Control, name As String) As T
        Return CType(parent.Controls.Find(name, True)(0), T)
    End Function

    ''' <summary>Presses on-screen keys (they type into the focused field with SendKeys).</summary>
    Public Sub Press(parent As Control, ParamArray keys() As String)
        For Each k In keys
            Click(Find(Of Control)(parent, k))
        Next
    End Sub

    ''' <summary>
    ''' Clicks a key as the mouse does. The keys can't take the focus, so PerformClick (which
    ''' only clicks selectable buttons) does nothing on them.
    ''' </summary>
    Public Sub Click(key As Control)
        GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(key, New Object() {EventArgs.Empty})
        Pump()
    End Sub

    ''' <summary>Runs action on the second timer tick that finds a shown TForm (its modal loop runs by then).</summary>
    Public Sub WhenShown(Of TForm As Form)(action As Action(Of TForm))
        Dim t As New Timer With {.Interval = 50}
        Dim seen As Integer = 0
        AddHandler t.Tick, Sub()
                               Dim f = Application.OpenForms.OfType(Of TForm).FirstOrDefault(Function(x) x.Visible)
                               If f IsNot Nothing Then seen += 1
                               If seen >= 2 Then
                                   t.Stop()
                                   t.Dispose()
                                   action(f)
                               End If
                           End Sub
        t.Start()
    End Sub
End Module
