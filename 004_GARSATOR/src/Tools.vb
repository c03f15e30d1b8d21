' Applies a translucent acrylic blur behind a window. EnableBlur fills an AccentPolicy, copies it
' into unmanaged memory and passes a pointer to it inside a WindowCompositionAttributeData to the
' user32 SetWindowCompositionAttribute function, then frees that memory. The enums and structures
' mirror native layouts, so their field order and integer sizes must stay as written.
Imports System.Runtime.InteropServices

Public Class Tools

#Region "Blur eller Glass"

    ''' <summary>
    ''' BLUR vinduteksjon - Ikke altfor tung på maskinen. Kan tas av med ACCENT_DISABLED
    ''' </summary>
    Enum DWM_BB
        ''' <summary>
        ''' The values are separate bits (1, 2, 4), so they can be combined with Or in a flags
        ''' field.
        ''' </summary>
        Enable = 1
        BlurRegion = 2
        TransitionMaximized = 4
    End Enum
    Enum DWMWINDOWATTRIBUTE
        ''' <summary>
        ''' Only the first member has a value; each later member counts up by one, so DWMWA_LAST is
        ''' 16.
        ''' </summary>
        DWMWA_NCRENDERING_ENABLED = 1
        DWMWA_NCRENDERING_POLICY
        DWMWA_TRANSITIONS_FORCEDISABLED
        DWMWA_ALLOW_NCPAINT
        DWMWA_CAPTION_BUTTON_BOUNDS
        DWMWA_NONCLIENT_RTL_LAYOUT
        DWMWA_FORCE_ICONIC_REPRESENTATION
        DWMWA_FLIP3D_POLICY
        DWMWA_EXTENDED_FRAME_BOUNDS
        DWMWA_HAS_ICONIC_BITMAP
        DWMWA_DISALLOW_PEEK
        DWMWA_EXCLUDED_FROM_PEEK
        DWMWA_CLOAK
        DWMWA_CLOAKED
        DWMWA_FREEZE_REPRESENTATION
        DWMWA_LAST
    End Enum
    Enum AccentState
        ACCENT_DISABLED = 0
        ACCENT_ENABLE_GRADIENT = 1
        ACCENT_ENABLE_TRANSPARENTGRADIENT = 2
        ACCENT_ENABLE_BLURBEHIND = 3
        ACCENT_ENABLE_ACRYLICBLURBEHIND = 4
        ACCENT_INVALID_STATE = 5
    End Enum
    ''' <summary>
    ''' Four Integer-sized fields in sequential order, so Marshal.SizeOf gives 16 bytes, which is
    ''' the size passed as SizeOfData.
    ''' </summary>
    Structure AccentPolicy
        Dim AccentState As AccentState
        Dim AccentFlags As Integer
        Dim GradientColor As Integer
        Dim AnimationId As Integer
    End Structure
    Enum WindowCompositionAttribute
        WCA_ACCENT_POLICY = 19
    End Enum
    Structure WindowCompositionAttributeData
        Dim Attribute As WindowCompositionAttribute
        Dim Data As IntPtr
        Dim SizeOfData As Integer
    End Structure
    Structure DWM_BLURBEHIND
        Public dwFlags As DWM_BB
        Public fEnable As Boolean
        Public hRgnBlur As IntPtr
        Public fTransitionOnMaximized As Boolean
    End Structure

    Public Declare Auto Function SetWindowCompositionAttribute Lib "user32" (ByVal hwnd As IntPtr, ByRef data As WindowCompositionAttributeData) As Integer
    Public Shared Sub EnableBlur(ByVal hwnd As IntPtr)
        Dim accent = New AccentPolicy()
        Dim accentStructSize = Marshal.SizeOf(accent)
        accent.AccentState = AccentState.ACCENT_ENABLE_ACRYLICBLURBEHIND '3 funker og 4 funker, men 4 er "dypere" enn 3. 1 er FÆL, 0 skal utløse en zero i if.
        ' The alpha is 1 and the red, green and blue come from the active caption colour, so the
        ' tint is almost fully transparent.
        Dim g As Color = Color.FromArgb(1, SystemColors.ActiveCaption)

        accent.GradientColor = g.ToArgb
        accent.AccentFlags = 0 ' Må være null eller funker ikke
        ' The native call takes the policy by pointer, so a copy is placed in unmanaged memory
        ' that lives only for this call.
        Dim accentPtr = Marshal.AllocHGlobal(accentStructSize)
        Marshal.StructureToPtr(accent, accentPtr, False)
        Dim [data] = New WindowCompositionAttributeData()
        [data].Attribute = WindowCompositionAttribute.WCA_ACCENT_POLICY
        [data].SizeOfData = accentStructSize
        [data].Data = accentPtr
        SetWindowCompositionAttribute(hwnd, [data])
        ' Freed right after the call returns, so each call to EnableBlur allocates and releases
        ' its own buffer.
        Marshal.FreeHGlobal(accentPtr)
    End Sub

#End Region


End Class
