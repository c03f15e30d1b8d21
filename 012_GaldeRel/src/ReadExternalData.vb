Imports System.Runtime.InteropServices
Imports PCKBO
Imports System.Text
Imports System.ComponentModel

''' <summary>
''' Reads values from the edit boxes of another running process's window through user32 calls and
''' adds them to an Order as info text and order lines.
''' </summary>
Public Class ReadExternalData

    ' Some definitions to use for the dynamic info exchange
    Private Const WM_SETTEXT As Integer = &HC
    Private Const WM_GETTEXT As Integer = &HD
    Private Const WM_GETTEXTLENGTH As Integer = &HE
    Private Const GWL_ID As Integer = (-12)

    Private Delegate Function EnumChildProcDelegate(hwnd As IntPtr, lParam As IntPtr) As IntPtr

    Private Shared Function EnumChildProc(hwnd As IntPtr, lParam As IntPtr) As IntPtr
        Return (-1)

    End Function

    ' Important Win32 API calls
    Private Declare Function FindWindowEx _
        Lib "user32" Alias "FindWindowExA" (
        ByVal hWnd1 As IntPtr,
        ByVal hWnd2 As IntPtr,
        ByVal lpsz1 As String, ByVal lpsz2 As String) As IntPtr

    Private Declare Function GetWindowText _
      Lib "user32" Alias "GetWindowTextA" (
      ByVal hwnd As IntPtr,
      ByVal lpString As StringBuilder,
      ByVal cch As Integer) As Integer

    Private Declare Function SendMessage _
      Lib "user32" Alias "SendMessageA" (
      ByVal hWnd As IntPtr,
      ByVal Msg As Integer,
      ByVal wParam As IntPtr,
      ByRef lParam As IntPtr) As IntPtr

    ''' <summary>
    ''' Uses the same SendMessageA entry point as above, but declared with a StringBuilder so that
    ''' WM_GETTEXT can copy the control's text into its buffer.
    ''' </summary>
    Private Declare Function SendMessageString _
      Lib "user32" Alias "SendMessageA" (
      ByVal hWnd As IntPtr,
      ByVal Msg As Integer,
      ByVal wParam As IntPtr,
      ByVal lParam As StringBuilder) As IntPtr

    ''' <summary>
    ''' With GWL_ID this returns a child control's identifier, which ReadBringValues uses to tell
    ''' the edit boxes apart.
    ''' </summary>
    Private Declare Function GetWindowLong _
      Lib "user32" Alias "GetWindowLongA" (
      ByVal hwnd As IntPtr, ByVal nIndex As Integer) As IntPtr

    Private Declare Function GetClassName _
       Lib "User32" Alias "GetClassNameA" (
       ByVal hWnd As IntPtr,
       ByVal lpClassName As System.Text.StringBuilder,
       ByVal nMaxCount As Integer) As IntPtr

    Private Declare Function EnumChildWindows _
       Lib "User32" (
       ByVal hWndParent As IntPtr,
       ByVal lpEnumFunc As EnumChildProcDelegate,
       ByVal lParam As IntPtr) As IntPtr

    ''' <summary>
    ''' Asks for the text length first and sizes the buffer one larger for the terminating null; for
    ''' example, a length of 6 gives capacity 7, and WM_GETTEXT copies the 6 characters. A length of
    ''' zero or less returns an empty string without sending the second message.
    ''' </summary>
    Private Shared Function GetText(Handle As IntPtr) As String

        Dim capacity As IntPtr = SendMessage(Handle, WM_GETTEXTLENGTH, IntPtr.Zero, Nothing)
        Dim retstring As String

        If capacity.ToInt32 > 0 Then
            Dim retval As New StringBuilder(capacity.ToInt32() + 1)
            SendMessageString(Handle, WM_GETTEXT, retval.Capacity, retval)
            retstring = retval.ToString
        Else
            retstring = String.Empty

        End If
        Return retstring

    End Function
    Public Shared Sub ReadBringValues(Order As Order)


        ' Only the first process with this name is examined; if none is running, or its main
        ' window title is not the expected one, the method throws and leaves Order untouched.
        Dim processes() As Process = System.Diagnostics.Process.GetProcessesByName("BRING3")
        If processes.Length > 0 AndAlso processes(0).MainWindowTitle = "Ny Ordre" Then

            Dim UniqueHandle_Window_Result As IntPtr = processes(0).MainWindowHandle

            ' 2: Search for all window controls
            Dim UniqueHandle_Window_Result2 As IntPtr = FindWindowEx(UniqueHandle_Window_Result, IntPtr.Zero, "wxWindowClassNR", vbNullString)
            Dim UniqueHandle_Window_Result3 As IntPtr = FindWindowEx(UniqueHandle_Window_Result2, IntPtr.Zero, "_wx_SysTabCtl32", vbNullString)

            ' 3: Search for specified window control
            Dim UniqueHandle_Edit_Result As IntPtr = FindWindowEx(UniqueHandle_Window_Result3, IntPtr.Zero, "wxWindowClassNR", vbNullString)
            Dim FirstEditBox As Boolean = False
            While UniqueHandle_Edit_Result <> IntPtr.Zero
                ' FindWindowEx with a zero child handle returns the first match under the parent;
                ' passing the previous handle returns the next sibling, which is how both loops
                ' advance until zero comes back.
                Dim UniqueHandle_Edit_Result1 As IntPtr = FindWindowEx(UniqueHandle_Edit_Result, IntPtr.Zero, "Edit", vbNullString)

                While UniqueHandle_Edit_Result1 <> IntPtr.Zero
                    Dim DataHandle As IntPtr = GetWindowLong(UniqueHandle_Edit_Result1, GWL_ID)
                    If DataHandle = (6077 And FirstEditBox = False) Then
                        Order.Info &= "Levert " & GetText(UniqueHandle_Edit_Result1)
                        FirstEditBox = True
                    ElseIf DataHandle = 6054 Then
                        ' Each price field maps to a fixed article number and description.
                        ' TryParse uses the current culture and yields 0 when the text does not
                        ' parse, and a zero price adds no line; for example, text 150 adds one
                        ' line with Count 1 and Price 150, while an empty box adds nothing.
                        Dim bringLine As New OrderLine(Order)
                        bringLine.ArticleNo = "100001"
                        Decimal.TryParse(GetText(UniqueHandle_Edit_Result1), bringLine.Price)
                        If bringLine.Price <> 0 Then
                            bringLine.Count = 1
                            bringLine.SetDescription("Blomster")
                            Order.OrderLines.Add(bringLine)
                        End If
                    ElseIf DataHandle = 6055 Then
                        Dim bringLine As New OrderLine(Order)
                        bringLine.ArticleNo = "100002"
                        Decimal.TryParse(GetText(UniqueHandle_Edit_Result1), bringLine.Price)
                        If bringLine.Price <> 0 Then
                            bringLine.Count = 1
                            bringLine.SetDescription("Frakt")
                            Order.OrderLines.Add(bringLine)
                        End If
                    ElseIf DataHandle = 6056 Then
                        Dim bringLine As New OrderLine(Order)
                        bringLine.ArticleNo = "100003"
                        Decimal.TryParse(GetText(UniqueHandle_Edit_Result1), bringLine.Price)
                        If bringLine.Price <> 0 Then
                            bringLine.Count = 1
                            bringLine.SetDescription("Formidling")
                            Order.OrderLines.Add(bringLine)
                        End If
                    ElseIf DataHandle = 6057 Then
                        Dim bringLine As New OrderLine(Order)
                        bringLine.ArticleNo = "100004"
                        Decimal.TryParse(GetText(UniqueHandle_Edit_Result1), bringLine.Price)
                        If bringLine.Price <> 0 Then
                            bringLine.Count = 1
                            bringLine.SetDescription("Annet")
                            Order.OrderLines.Add(bringLine)
                        End If

                    End If

                    ' Moves to the next Edit sibling inside the same page.
                    UniqueHandle_Edit_Result1 = FindWindowEx(UniqueHandle_Edit_Result, UniqueHandle_Edit_Result1, "Edit", vbNullString)
                End While

                ' Moves to the next page under the tab control; the outer loop ends when none
                ' remain.
                UniqueHandle_Edit_Result = FindWindowEx(UniqueHandle_Window_Result3, UniqueHandle_Edit_Result, "wxWindowClassNR", vbNullString)
            End While

        Else
            ' Raised both for a missing process and for a different window title, with the same
            ' message.
            Throw New WarningException("Ny Ordre i Bring er ikke åpnet")

        End If

    End Sub
End Class
