' Stand-in for DirectShowLib (the DirectShow.NET wrapper over Windows' DirectShow COM video API,
' which neither Mono nor any package registry has). Only the members GARSATOR's webcam class calls.
' A device: it offers one simulated capture device that delivers a test picture (a colour
' gradient) as 24-bit RGB frames, bottom-up like a DirectShow RGB24 buffer. Set the environment
' variable DIRECTSHOW_STUB_DEVICES=0 to have no camera.
Imports System.Runtime.InteropServices

Namespace DirectShowLib

    ''' <summary>
    ''' Empty, unlike DirectShow's COM IPin and IBaseFilter; pins and filters here meet only through
    ''' StubPin and IStubFilter.
    ''' </summary>
    Public Interface IPin
    End Interface

    Public Interface IBaseFilter
    End Interface

    Public Interface IGraphBuilder
        Function AddFilter(ByVal filter As IBaseFilter, ByVal name As String) As Integer
        Function Connect(ByVal output As IPin, ByVal input As IPin) As Integer
    End Interface

    Public Interface IMediaControl
        Function Run() As Integer
        Function StopWhenReady() As Integer
    End Interface

    Public Interface IVideoWindow
        Function put_Owner(ByVal owner As IntPtr) As Integer
        Function put_WindowStyle(ByVal style As WindowStyle) As Integer
        Function get_Height(ByRef height As Integer) As Integer
        Function get_Width(ByRef width As Integer) As Integer
        Function SetWindowPosition(ByVal left As Integer, ByVal top As Integer, ByVal width As Integer, ByVal height As Integer) As Integer
        Function put_Visible(ByVal visible As OABool) As Integer
    End Interface

    Public Interface ISampleGrabber
        Inherits IBaseFilter
        Function SetMediaType(ByVal mt As AMMediaType) As Integer
        Function SetBufferSamples(ByVal bufferThem As Boolean) As Integer
        Function GetCurrentBuffer(ByRef bufferSize As Integer, ByVal buffer As IntPtr) As Integer
        Function GetConnectedMediaType(ByVal mt As AMMediaType) As Integer
    End Interface

    <Flags>
    Public Enum WindowStyle
        Child = &H40000000
        ClipChildren = &H2000000
        ClipSiblings = &H4000000
    End Enum

    Public Enum OABool
        [False] = 0
        [True] = -1
    End Enum

    Public Enum PinDirection
        Input
        Output
    End Enum

    Public NotInheritable Class MediaType
        Public Shared ReadOnly Video As New Guid("73646976-0000-0010-8000-00aa00389b71")
    End Class

    Public NotInheritable Class MediaSubType
        Public Shared ReadOnly RGB24 As New Guid("e436eb7d-524f-11ce-9f53-0020af0ba770")
    End Class

    Public NotInheritable Class FormatType
        Public Shared ReadOnly VideoInfo As New Guid("05589f80-c356-11ce-bf01-00aa0055595a")
    End Class

    Public NotInheritable Class FilterCategory
        Public Shared ReadOnly VideoInputDevice As New Guid("860bb310-5d01-11d0-bd3b-00a0c911ce86")
    End Class

    Public NotInheritable Class PinCategory
        Public Shared ReadOnly Capture As New Guid("fb6c4281-0353-11d1-905f-0000c0cc16ba")
    End Class

    Public Class AMMediaType
        Public majorType As Guid
        Public subType As Guid
        Public formatType As Guid
        Public formatPtr As IntPtr
        Public formatSize As Integer
    End Class

    <StructLayout(LayoutKind.Sequential)>
    Public Structure BitmapInfoHeader
        Public Size As Integer
        Public Width As Integer
        Public Height As Integer
        Public Planes As Short
        Public BitCount As Short
        Public Compression As Integer
        Public ImageSize As Integer
        Public XPelsPerMeter As Integer
        Public YPelsPerMeter As Integer
        Public ClrUsed As Integer
        Public ClrImportant As Integer
    End Structure

    <StructLayout(LayoutKind.Sequential)>
    Public Structure VideoInfoHeader
        ''' <summary>
        ''' DirectShowLib uses DsRect here, which reads its four ints as left, top, right, bottom; a
        ''' Rectangle has the same four ints but reads them as x, y, width, height.
        ''' </summary>
        Public SrcRect As Rectangle
        Public TargetRect As Rectangle
        Public BitRate As Integer
        Public BitErrorRate As Integer
        Public AvgTimePerFrame As Long
        Public BmiHeader As BitmapInfoHeader
    End Structure

    ''' <summary>The simulated capture device's moniker.</summary>
    Public Class DeviceMoniker
        Friend ReadOnly Width As Integer
        Friend ReadOnly Height As Integer

        Friend Sub New(ByVal width As Integer, ByVal height As Integer)
            Me.Width = width
            Me.Height = height
        End Sub

        ''' <summary>
        ''' Ignores its arguments and always gives a new capture filter.
        ''' </summary>
        Public Sub BindToObject(ByVal bindCtx As Object, ByVal moniker As Object, ByRef iid As Guid, ByRef result As Object)
            result = New CaptureFilter(Me)
        End Sub
    End Class

    Public Class DsDevice
        Public Sub New(ByVal name As String, ByVal moniker As DeviceMoniker)
            Me.Name = name
            Me.Mon = moniker
        End Sub

        Public ReadOnly Property Name As String
        Public ReadOnly Property Mon As DeviceMoniker

        ''' <summary>
        ''' Enumerates no system devices: it gives one fixed 320 by 240 device for video input and
        ''' an empty array for any other category.
        ''' </summary>
        Public Shared Function GetDevicesOfCat(ByVal category As Guid) As DsDevice()
            If category <> FilterCategory.VideoInputDevice OrElse Environment.GetEnvironmentVariable("DIRECTSHOW_STUB_DEVICES") = "0" Then
                Return New DsDevice() {}
            End If
            Return New DsDevice() {New DsDevice("Simulated webcam", New DeviceMoniker(320, 240))}
        End Function
    End Class

    Friend Class StubPin
        Implements IPin
        Friend ReadOnly Owner As IBaseFilter
        Friend ReadOnly Direction As PinDirection
        Friend Connected As StubPin

        Friend Sub New(ByVal owner As IBaseFilter, ByVal direction As PinDirection)
            Me.Owner = owner
            Me.Direction = direction
        End Sub
    End Class

    Friend Interface IStubFilter
        Inherits IBaseFilter
        Function GetPin(ByVal direction As PinDirection, ByVal index As Integer) As StubPin
    End Interface

    ''' <summary>The simulated camera: paints a frame when asked.</summary>
    Friend Class CaptureFilter
        Implements IStubFilter
        Private ReadOnly mOut As StubPin
        Friend ReadOnly Moniker As DeviceMoniker
        Private mFrameNo As Integer

        Friend Sub New(ByVal moniker As DeviceMoniker)
            Me.Moniker = moniker
            mOut = New StubPin(Me, PinDirection.Output)
        End Sub

        Friend Function GetPin(ByVal direction As PinDirection, ByVal index As Integer) As StubPin Implements IStubFilter.GetPin
            Return If(direction = PinDirection.Output AndAlso index = 0, mOut, Nothing)
        End Function

        ''' <summary>A bottom-up RGB24 frame: red grows to the right, green upwards, blue with the frame number.</summary>
        Friend Function Frame() As Byte()
            ' Each call paints a new frame, so the picture changes with each read and not with
            ' time as a live camera's does; blue steps by 8 and returns to 0 on every 32nd call.
            mFrameNo += 1
            Dim stride As Integer = Moniker.Width * 3
            Dim data(stride * Moniker.Height - 1) As Byte
            For y As Integer = 0 To Moniker.Height - 1
                For x As Integer = 0 To Moniker.Width - 1
                    Dim p As Integer = y * stride + x * 3
                    data(p) = CByte((mFrameNo * 8) And &HFF)
                    data(p + 1) = CByte(y * 255 \ Math.Max(1, Moniker.Height - 1))
                    data(p + 2) = CByte(x * 255 \ Math.Max(1, Moniker.Width - 1))
                Next
            Next
            Return data
        End Function
    End Class

    Public Class SampleGrabber
        Implements ISampleGrabber, IStubFilter
        Private ReadOnly mIn As StubPin
        Private ReadOnly mOut As StubPin
        Private mWanted As AMMediaType
        Private mBuffer As Boolean
        Friend Running As Boolean

        Public Sub New()
            mIn = New StubPin(Me, PinDirection.Input)
            mOut = New StubPin(Me, PinDirection.Output)
        End Sub

        Friend Function GetPin(ByVal direction As PinDirection, ByVal index As Integer) As StubPin Implements IStubFilter.GetPin
            If index <> 0 Then Return Nothing
            Return If(direction = PinDirection.Input, mIn, mOut)
        End Function

        Private ReadOnly Property Source As CaptureFilter
            Get
                If mIn.Connected Is Nothing Then Return Nothing
                Return TryCast(mIn.Connected.Owner, CaptureFilter)
            End Get
        End Property

        Public Function SetMediaType(ByVal mt As AMMediaType) As Integer Implements ISampleGrabber.SetMediaType
            If mt Is Nothing Then Return DsError.E_POINTER
            ' DirectShow's grabber keeps any type to match when pins connect; this one turns down
            ' subtypes other than RGB24.
            If mt.subType <> Guid.Empty AndAlso mt.subType <> MediaSubType.RGB24 Then Return DsError.VFW_E_TYPE_NOT_ACCEPTED
            mWanted = mt
            Return 0
        End Function

        Public Function SetBufferSamples(ByVal bufferThem As Boolean) As Integer Implements ISampleGrabber.SetBufferSamples
            mBuffer = bufferThem
            Return 0
        End Function

        Public Function GetCurrentBuffer(ByRef bufferSize As Integer, ByVal buffer As IntPtr) As Integer Implements ISampleGrabber.GetCurrentBuffer
            Dim src As CaptureFilter = Source
            If src Is Nothing OrElse Not mBuffer OrElse Not Running Then Return DsError.VFW_E_WRONG_STATE
            Dim frame() As Byte = src.Frame()
            If buffer = IntPtr.Zero Then
                bufferSize = frame.Length
                Return 0
            End If
            ' A buffer that is too small is filled as far as it goes and still gets 0, where
            ' DirectShow's grabber returns E_OUTOFMEMORY.
            Marshal.Copy(frame, 0, buffer, Math.Min(bufferSize, frame.Length))
            Return 0
        End Function

        Public Function GetConnectedMediaType(ByVal mt As AMMediaType) As Integer Implements ISampleGrabber.GetConnectedMediaType
            Dim src As CaptureFilter = Source
            If src Is Nothing Then Return DsError.VFW_E_NOT_CONNECTED
            ' Always reports RGB24 at the camera's size, not a negotiated type.
            Dim vih As New VideoInfoHeader
            vih.BmiHeader.Size = Marshal.SizeOf(GetType(BitmapInfoHeader))
            vih.BmiHeader.Width = src.Moniker.Width
            vih.BmiHeader.Height = src.Moniker.Height
            vih.BmiHeader.Planes = 1
            vih.BmiHeader.BitCount = 24
            vih.BmiHeader.ImageSize = src.Moniker.Width * 3 * src.Moniker.Height
            mt.majorType = MediaType.Video
            mt.subType = MediaSubType.RGB24
            mt.formatType = FormatType.VideoInfo
            mt.formatSize = Marshal.SizeOf(GetType(VideoInfoHeader))
            mt.formatPtr = Marshal.AllocCoTaskMem(mt.formatSize)
            Marshal.StructureToPtr(vih, mt.formatPtr, False)
            Return 0
        End Function
    End Class

    Public Class VideoRendererDefault
        Implements IStubFilter
        Private ReadOnly mIn As StubPin

        Public Sub New()
            mIn = New StubPin(Me, PinDirection.Input)
        End Sub

        Friend Function GetPin(ByVal direction As PinDirection, ByVal index As Integer) As StubPin Implements IStubFilter.GetPin
            Return If(direction = PinDirection.Input AndAlso index = 0, mIn, Nothing)
        End Function
    End Class

    ''' <summary>The filter graph: holds the filters; the preview window calls are taken and do nothing.</summary>
    Public Class FilterGraph
        Implements IGraphBuilder, IMediaControl, IVideoWindow
        Private ReadOnly mFilters As New List(Of IBaseFilter)

        Public Function AddFilter(ByVal filter As IBaseFilter, ByVal name As String) As Integer Implements IGraphBuilder.AddFilter
            If filter Is Nothing Then Return DsError.E_POINTER
            mFilters.Add(filter)
            Return 0
        End Function

        ''' <summary>
        ''' Links the pins directly, with no type negotiation and none of the filters that
        ''' DirectShow's intelligent connect may add.
        ''' </summary>
        Public Function Connect(ByVal output As IPin, ByVal input As IPin) As Integer Implements IGraphBuilder.Connect
            Dim o As StubPin = TryCast(output, StubPin), i As StubPin = TryCast(input, StubPin)
            If o Is Nothing OrElse i Is Nothing Then Return DsError.E_POINTER
            If o.Direction <> PinDirection.Output OrElse i.Direction <> PinDirection.Input Then Return DsError.VFW_E_NO_ACCEPTABLE_TYPES
            o.Connected = i
            i.Connected = o
            Return 0
        End Function

        Private ReadOnly Property Camera As CaptureFilter
            Get
                Return mFilters.OfType(Of CaptureFilter).FirstOrDefault
            End Get
        End Property

        ''' <summary>
        ''' Only marks sample grabbers as running; no stream flows.
        ''' </summary>
        Public Function Run() As Integer Implements IMediaControl.Run
            For Each g As SampleGrabber In mFilters.OfType(Of SampleGrabber)
                g.Running = True
            Next
            Return 0
        End Function

        Public Function StopWhenReady() As Integer Implements IMediaControl.StopWhenReady
            For Each g As SampleGrabber In mFilters.OfType(Of SampleGrabber)
                g.Running = False
            Next
            Return 0
        End Function

        ''' <summary>
        ''' The window calls do nothing and succeed; get_Height and get_Width give the camera's
        ''' frame size, not a window's.
        ''' </summary>
        Public Function put_Owner(ByVal owner As IntPtr) As Integer Implements IVideoWindow.put_Owner
            Return 0
        End Function

        Public Function put_WindowStyle(ByVal style As WindowStyle) As Integer Implements IVideoWindow.put_WindowStyle
            Return 0
        End Function

        Public Function get_Height(ByRef height As Integer) As Integer Implements IVideoWindow.get_Height
            If Camera Is Nothing Then Return DsError.VFW_E_NOT_CONNECTED
            height = Camera.Moniker.Height
            Return 0
        End Function

        Public Function get_Width(ByRef width As Integer) As Integer Implements IVideoWindow.get_Width
            If Camera Is Nothing Then Return DsError.VFW_E_NOT_CONNECTED
            width = Camera.Moniker.Width
            Return 0
        End Function

        Public Function SetWindowPosition(ByVal left As Integer, ByVal top As Integer, ByVal width As Integer, ByVal height As Integer) As Integer Implements IVideoWindow.SetWindowPosition
            Return 0
        End Function

        Public Function put_Visible(ByVal visible As OABool) As Integer Implements IVideoWindow.put_Visible
            Return 0
        End Function
    End Class

    Public NotInheritable Class DsFindPin
        Public Shared Function ByCategory(ByVal filter As IBaseFilter, ByVal category As Guid, ByVal index As Integer) As IPin
            Dim f As IStubFilter = TryCast(filter, IStubFilter)
            ' Any category but capture gives Nothing; otherwise it gives the filter's output pin
            ' at index, with no pin properties read.
            If f Is Nothing OrElse category <> PinCategory.Capture Then Return Nothing
            Return f.GetPin(PinDirection.Output, index)
        End Function

        Public Shared Function ByDirection(ByVal filter As IBaseFilter, ByVal direction As PinDirection, ByVal index As Integer) As IPin
            Dim f As IStubFilter = TryCast(filter, IStubFilter)
            If f Is Nothing Then Return Nothing
            Return f.GetPin(direction, index)
        End Function
    End Class

    Public NotInheritable Class DsError
        Friend Const E_POINTER As Integer = &H80004003
        Friend Const VFW_E_NOT_CONNECTED As Integer = &H80040209
        Friend Const VFW_E_WRONG_STATE As Integer = &H80040227
        Friend Const VFW_E_TYPE_NOT_ACCEPTED As Integer = &H8004022A
        Friend Const VFW_E_NO_ACCEPTABLE_TYPES As Integer = &H80040207

        Public Shared Sub ThrowExceptionForHR(ByVal hr As Integer)
            If hr < 0 Then Marshal.ThrowExceptionForHR(hr)
        End Sub
    End Class

    Public NotInheritable Class DsUtils
        Public Shared Sub FreeAMMediaType(ByVal mt As AMMediaType)
            If mt Is Nothing Then Return
            If mt.formatPtr <> IntPtr.Zero Then
                Marshal.FreeCoTaskMem(mt.formatPtr)
                mt.formatPtr = IntPtr.Zero
            End If
            mt.formatSize = 0
        End Sub
    End Class

End Namespace
