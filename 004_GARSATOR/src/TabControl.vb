' Extends the WinForms tab control in two ways: pan gestures become a Pan event, and the native
' up-down that scrolls overflowing tabs is replaced. For pans, the gesture-notify branch asks
' Windows for gesture id 4, and each later gesture message is read with GetGestureInfo and
' compared with the stored begin point. For scrolling, the create notice for an up-down child
' triggers two steps. NativeUpDown subclasses that child and shifts it right by its own width. A
' TabScroller with two buttons is then parented to this control and pinned to its right edge.
' Button clicks become WM_HSCROLL messages built from the first visible tab, and font or size
' changes resize and reposition the scroller.
Imports System.Runtime.InteropServices
Imports System.Text
Imports System.ComponentModel

Public Class TabControl
  Inherits System.Windows.Forms.TabControl
#Region "Pan Gesture"
  ''' <summary>
  ''' Two 16-bit coordinates, so that GESTUREINFO's field layout lines up with what GetGestureInfo
  ''' writes into it.
  ''' </summary>
  Private Structure POINTS
    Public x As Short
    Public y As Short
  End Structure
  Private Structure GESTUREINFO
    Public cbSize As UInt16
    Public dwFlags As UInt32
    Public dwID As UInt32
    Public hwndTarget As IntPtr
    Public ptsLocation As POINTS  ' shold use ullArguments when != BEGIN
    Public dwInstanceID As UInt32
    Public dwSequenceID As UInt32
    Public ullArguments As UInt64
    Public cbExtraArgs As UInt16
  End Structure
  ''' <summary>Contains information that can be used to configure a gesture.</summary>
  Private Structure GESTURECONFIG
    ''' <summary>Identifies the gesture to be configured.</summary>
    Public id As UInt32
    ' What to enable / Disable
    ''' <summary>Specifies the gesture settings enabled for the gesture, identified by the id member of the structure.</summary>
    Public want As UInt32
    ''' <summary>Specifies the gesture settings to block for the gesture identified by the id member of the structure.</summary>
    Public block As UInt32
  End Structure
  <DllImport("user32", EntryPoint:="SetGestureConfig", SetLastError:=True, CharSet:=System.Runtime.InteropServices.CharSet.Auto)>
  Private Shared Function SetGestureConfig(ByVal window As IntPtr, ByVal reserved As UInt32, ByVal ids As Int64, ByRef config As GESTURECONFIG, ByVal size As Int64) As Boolean
  End Function

  <DllImport("user32", EntryPoint:="GetGestureInfo", SetLastError:=True, CharSet:=System.Runtime.InteropServices.CharSet.Auto)>
  Private Shared Function GetGestureInfo(ByVal hGestureInfo As IntPtr, ByRef pGestureInfo As GESTUREINFO) As Boolean
  End Function

  <DllImport("user32", EntryPoint:="CloseGestureInfoHandle", SetLastError:=True)>
  Private Shared Function CloseGestureInfoHandle(ByVal hGestureInfo As IntPtr) As Boolean
  End Function
#End Region
  ''' <summary>
  ''' Never arrives as a message here; it is compared with the low word of WM_PARENTNOTIFY's WParam.
  ''' </summary>
  Private Const WM_Create As Integer = &H1
  Private Const WM_PARENTNOTIFY As Integer = &H210
  Public Const WM_HSCROLL As Integer = &H114
  <DllImport("user32", EntryPoint:="SetParent", SetLastError:=True, CharSet:=System.Runtime.InteropServices.CharSet.Auto)>
  Private Shared Function SetParent(ByVal hWndChild As IntPtr, ByVal hWndNewParent As IntPtr) As IntPtr
  End Function

  <System.Runtime.InteropServices.DllImport("user32.dll", EntryPoint:="SendMessage", SetLastError:=True, CharSet:=System.Runtime.InteropServices.CharSet.Auto)>
  Private Shared Function SendMessage(ByVal hWnd As IntPtr, ByVal msg As Int32, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As IntPtr
  End Function

  <System.Runtime.InteropServices.DllImport("user32", EntryPoint:="RealGetWindowClass", SetLastError:=True, CharSet:=System.Runtime.InteropServices.CharSet.Auto)>
  Private Shared Function RealGetWindowClass(ByVal hwnd As IntPtr, ByVal pszType As StringBuilder, ByVal cchType As Integer) As Integer
  End Function

  ''' <summary>
  ''' Handler for PanEvent.
  ''' </summary>
  ''' <param name="left">true if the detected direction is left, false if right.</param>
  Public Delegate Sub PanEventHandler(ByVal left As Boolean)
  ''' <summary>
  ''' Fires when the user pans on the control.
  ''' </summary>
  Public Event Pan As PanEventHandler

  ''' <summary>
  ''' Begin point of the current pan, where an x of 0 means no pan is being tracked. A begin that
  ''' really lands at x 0 is therefore ignored.
  ''' </summary>
  Private start As POINTS
  Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
    ' Configures one GESTURECONFIG entry (ids = 1 is the entry count) asking for gesture id 4 with
    ' want flags 20, sized with Marshal.SizeOf.
    If m.Msg = &H11A Then
      Dim gc As New GESTURECONFIG
      gc.id = 4
      gc.want = 20
      SetGestureConfig(m.HWnd, 0, 1, gc, System.Runtime.InteropServices.Marshal.SizeOf(gc))
    ElseIf m.Msg = &H119 Then
      Dim gi As New GESTUREINFO
      ' GetGestureInfo needs cbSize filled in before the call.
      gi.cbSize = CType(System.Runtime.InteropServices.Marshal.SizeOf(gi), UInt16)
      If GetGestureInfo(m.LParam, gi) Then
        Dim handled As Boolean = False
        Select Case gi.dwID
          Case 4
            Select Case gi.dwFlags
              Case &H3
              Case &H4
              Case &H5
              Case &H6
              Case &H1
                start = gi.ptsLocation
              Case &H0, &H2
                ' Update or end messages compare the current x with the stored begin. For example,
                ' start 100 and now 450 gives 350 > 300, so Pan(False) is raised and start.x is
                ' reset to 0, and the rest of that gesture raises nothing more. Any tracked
                ' gesture counts as handled, even below the threshold.
                If (start.x = 0) = False Then
                  Dim newpoint As Short = CType(gi.ptsLocation.x - start.x, Short)
                  If newpoint > 300 Then
                    start.x = 0
                    RaiseEvent Pan(False)
                  ElseIf newpoint < -300 Then
                    start.x = 0
                    RaiseEvent Pan(True)
                  End If
                  handled = True
                End If
              Case Else
            End Select
          Case Else
        End Select

        ' Handled gestures close their info handle here and skip the base class. Unhandled ones
        ' fall through to MyBase.WndProc.
        If handled Then
          CloseGestureInfoHandle(m.LParam)
          m.Result = IntPtr.Zero
          Return
        End If
      End If
    ElseIf m.Msg = WM_PARENTNOTIFY Then
      ' For WM_PARENTNOTIFY, the low word of WParam is the child event, and on creation LParam is
      ' the new child's window handle.
      Dim e As Integer = m.WParam.ToInt32 And 65535
      If e = WM_Create Then
        ' Sixteen characters fit "msctls_updown32" plus its terminator. Longer class names are cut
        ' off and cannot match.
        Dim win As New StringBuilder(16)
        Try
          RealGetWindowClass(m.LParam, win, 16)
        Catch ex As EntryPointNotFoundException
          ' Mono's user32 has no window classes: its tab control has no native up-down to replace.
        End Try
        If win.ToString = "msctls_updown32" Then
          ' Any earlier hook is released first, so only one up-down is subclassed at a time.
          If UPDown Is Nothing = False Then UPDown.ReleaseHandle()
          UPDown = New NativeUpDown
          UPDown.AssignHandle(m.LParam)
          If Not Scroller Is Nothing Then Scroller.Dispose()
          Scroller = New TabScroller
          ' SetParent makes the scroller a native child of the tab control so it sits over the tab
          ' row. setScrollerPosition then places it.
          SetParent(Scroller.Handle, Me.Handle)
          setScrollerPosition()
        End If
      End If
    End If
    ' Parent notifications also reach the base class, so it still learns about the up-down it
    ' created.
    MyBase.WndProc(m)
  End Sub
  Private UPDown As NativeUpDown
  Private WithEvents Scroller As TabScroller


  ''' <summary>
  ''' ReleaseHandle only unhooks the subclass and leaves the native up-down window alive. The
  ''' scroller is a real control, so it is disposed.
  ''' </summary>
  Protected Overrides Sub Dispose(disposing As Boolean)
    If disposing AndAlso Not UPDown Is Nothing Then
      UPDown.ReleaseHandle()
    End If
    If disposing AndAlso Not Scroller Is Nothing Then
      Scroller.Dispose()
    End If
    MyBase.Dispose(disposing)
  End Sub

  Protected Overrides Sub OnFontChanged(e As EventArgs)
    MyBase.OnFontChanged(e)
    If Not Scroller Is Nothing Then
      ' Scroller height follows the tab row and its width is double that. For example,
      ' ItemSize.Height 20 gives 40×20, and TabScroller_Resize gives each button 20. OnResize then
      ' repositions it.
      Scroller.Font = New Font("Marlett", Me.Font.SizeInPoints, FontStyle.Regular, GraphicsUnit.Point)
      Scroller.Height = Me.ItemSize.Height
      Scroller.Width = Me.ItemSize.Height * 2
      Me.OnResize(EventArgs.Empty)
    End If
  End Sub

  Protected Overrides Sub OnResize(e As EventArgs)
    MyBase.OnResize(e)
    ' Invalidate(True) also repaints child windows such as the scroller.
    Me.Invalidate(True)
    setScrollerPosition()
  End Sub

  Private Sub setScrollerPosition()
    If Scroller Is Nothing = False Then
      If Me.Alignment = TabAlignment.Top Then
        ' Pinned to the right edge: Width 400 with a scroller 40 wide puts it at x 360, 2 pixels
        ' from the top, or 2 from the bottom for other alignments.
        Scroller.Location = New Point(Me.Width - Scroller.Width, 2)
      Else
        Scroller.Location = New Point(Me.Width - Scroller.Width, Me.Height - Scroller.Height - 2)
      End If
    End If
  End Sub

  ''' <summary>
  ''' Index of the first tab whose rectangle starts at or right of x 0. Tabs scrolled off to the
  ''' left report negative Left values.
  ''' </summary>
  Private ReadOnly Property ScrollPosition() As Integer
    Get
      Dim i = -1
      Do
        Dim r = GetTabRect(i + 1)
        i += 1
        If r.Left >= 0 Then Return i
      Loop While i < MyBase.TabCount
      Return i
    End Get
  End Property

  Private Sub Scroller_ScrollLeft(sender As Object, e As EventArgs) Handles Scroller.ScrollLeft
    If TabCount = 0 Then Exit Sub
    ' Target index goes into the high word, clamped at 0, and is followed by low-word codes 4 then
    ' 8. For example, ScrollPosition 3 gives p = 131072, so wParam is 131076 then 131080.
    Dim p As Integer = Math.Max(0, (ScrollPosition - 1) * 65536)
    SendMessage(Me.Handle, WM_HSCROLL, CType(p Or 4, IntPtr), IntPtr.Zero)
    SendMessage(Me.Handle, WM_HSCROLL, CType(p Or 8, IntPtr), IntPtr.Zero)
  End Sub

  Private Sub Scroller_ScrollRight(sender As Object, e As EventArgs) Handles Scroller.ScrollRight
    If TabCount = 0 Then Exit Sub
    ' Scrolls only while the last tab's right edge reaches under the scroller, meaning some tab is
    ' still hidden.
    If GetTabRect(MyBase.TabCount - 1).Right > Scroller.Left Then
      Dim p As Integer = Math.Max(0, (ScrollPosition + 1) * 65536)
      SendMessage(Me.Handle, WM_HSCROLL, CType(p Or 4, IntPtr), IntPtr.Zero)
      SendMessage(Me.Handle, WM_HSCROLL, CType(p Or 8, IntPtr), IntPtr.Zero)
    End If
  End Sub
  Friend Class NativeUpDown
    Inherits NativeWindow
    Friend Const WM_DESTROY As Integer = 2
    Friend Const WM_NCDESTROY As Integer = 130
    Friend Const WM_WINDOWPOSCHANGING As Integer = 70

    <System.Security.Permissions.PermissionSet(System.Security.Permissions.SecurityAction.Demand, Name:="FullTrust")>
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
      ' Unhooks on destruction so the NativeWindow does not outlive the handle.
      If m.Msg = WM_DESTROY OrElse m.Msg = WM_NCDESTROY Then
        Me.ReleaseHandle()
      ElseIf m.Msg = WM_WINDOWPOSCHANGING Then
        'Move the superflous control outside the tabrun
        Dim pos As WINDOWPOS = CType(m.GetLParam(GetType(WINDOWPOS)), WINDOWPOS)
        ' Shifted by its own width, so x 300 and cx 40 becomes 340. Writing it back to LParam
        ' makes Windows use the shifted position, and Bounds records it.
        pos.x += pos.cx
        Marshal.StructureToPtr(pos, m.LParam, True)
        _bounds = New Rectangle(pos.x, pos.y, pos.cx, pos.cy)
      End If
      MyBase.WndProc(m)
    End Sub

    ''' <summary>
    ''' Stays empty until the first position change passes through WndProc.
    ''' </summary>
    Private _bounds As Rectangle
    Friend ReadOnly Property Bounds() As Rectangle
      Get
        Return _bounds
      End Get
    End Property

    <StructLayout(LayoutKind.Sequential)>
    Friend Structure WINDOWPOS
      Implements IDisposable
      Dim hwnd As IntPtr
      Dim hwndInsertAfter As IntPtr
      Dim x, y, cx, cy, flags As Integer

      ''' <summary>
      ''' Clears only this copy's handle fields; it owns no native resource.
      ''' </summary>
      Public Sub Dispose() Implements IDisposable.Dispose
        hwnd = Nothing
        hwndInsertAfter = Nothing
      End Sub
    End Structure 'WINDOWPOS
  End Class
  ''' <summary>
  ''' Two buttons docked right whose clicks are re-raised as ScrollLeft and ScrollRight for the
  ''' owning tab control.
  ''' </summary>
  Friend Class TabScroller
    Inherits Control

    Private components As System.ComponentModel.IContainer

    Public Sub New()
      InitializeComponent()
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
      If disposing Then
        If Not components Is Nothing Then
          components.Dispose()
        End If
      End If
      MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents LeftScroller As System.Windows.Forms.Button
    Friend WithEvents RightScroller As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
      Me.LeftScroller = New System.Windows.Forms.Button()
      Me.RightScroller = New System.Windows.Forms.Button()
      Me.SuspendLayout()
      '
      'LeftScroller
      '
      Me.LeftScroller.Dock = System.Windows.Forms.DockStyle.Right
      Me.LeftScroller.FlatStyle = System.Windows.Forms.FlatStyle.System
      Me.LeftScroller.Location = New System.Drawing.Point(0, 0)
      Me.LeftScroller.Name = "LeftScroller"
      Me.LeftScroller.Size = New System.Drawing.Size(40, 40)
      Me.LeftScroller.TabIndex = 0
      Me.LeftScroller.Text = "3"
      '
      'RightScroller
      '
      Me.RightScroller.Dock = System.Windows.Forms.DockStyle.Right
      Me.RightScroller.FlatStyle = System.Windows.Forms.FlatStyle.System
      Me.RightScroller.Location = New System.Drawing.Point(40, 0)
      Me.RightScroller.Name = "RightScroller"
      Me.RightScroller.Size = New System.Drawing.Size(40, 40)
      Me.RightScroller.TabIndex = 1
      Me.RightScroller.Text = "4"
      '
      'TabScroller
      '
      Me.Controls.Add(Me.LeftScroller)
      Me.Controls.Add(Me.RightScroller)
      Me.Font = New System.Drawing.Font("Marlett", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
      Me.Name = "TabScroller"
      Me.Size = New System.Drawing.Size(80, 40)
      Me.ResumeLayout(False)

    End Sub
    Public Event ScrollLeft As EventHandler
    Public Event ScrollRight As EventHandler

    Private Sub TabScroller_Resize(sender As Object, e As EventArgs) Handles Me.Resize
      ' Integer division, so an odd width leaves one pixel uncovered.
      LeftScroller.Width = Me.Width \ 2
      RightScroller.Width = Me.Width \ 2
    End Sub

    Private Sub LeftScroller_Click(sender As Object, e As EventArgs) Handles LeftScroller.Click
      RaiseEvent ScrollLeft(Me, EventArgs.Empty)
    End Sub
    Private Sub RightScroller_Click(sender As Object, e As EventArgs) Handles RightScroller.Click
      RaiseEvent ScrollRight(Me, EventArgs.Empty)
    End Sub
  End Class
End Class
