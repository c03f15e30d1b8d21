Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports DirectShowLib
Imports System.Windows.Forms

''' <summary>
''' Only one instance may be live at a time. The shared InUse flag makes a second constructor throw
''' until the first is disposed or fails to start.
''' </summary>
Public Class webcam
    Implements IDisposable

    Private BaseFilter As IBaseFilter
    Private FilterGraph As IGraphBuilder
    Private VideoRenderer As IBaseFilter
    Private MediaControl As IMediaControl
    Private VideoWindow As IVideoWindow
    Private SampleGrabber As ISampleGrabber
    Private Shared InUse As Boolean

    Public Shared Function IsDeviceInUse() As Boolean
        Return InUse
    End Function

    ''' <summary>
    ''' For å starte opptak.
    ''' </summary>
    ''' <param name="Preview">Kontrollen du vil skal vises, for eksempel en panel</param>
    Public Sub New(ByVal Preview As Control)
        If InUse Then Throw New WarningException("Webcam is in use")
        InUse = True
        Try
            Dim Devices() As DsDevice = DsDevice.GetDevicesOfCat(FilterCategory.VideoInputDevice)
            If Devices.Length = 0 Then Throw New WarningException("Fant ingen webkameraer")

            Dim iid As Guid = GetType(IBaseFilter).GUID
            ' Only the first video input device is used.
            Devices(0).Mon.BindToObject(Nothing, Nothing, iid, Me.BaseFilter)
            If Me.BaseFilter Is Nothing Then Throw New WarningException("Kunne ikke koble til webkamera")

            Me.FilterGraph = New FilterGraph()
            DsError.ThrowExceptionForHR(Me.FilterGraph.AddFilter(Me.BaseFilter, "Webcam"))

            Me.SampleGrabber = New SampleGrabber()
            ' Query for a stills frame while live
            Dim mt As New AMMediaType()
            ' The grabber is limited to RGB24 before its pins connect, and GetStillImage relies on
            ' this for its 24-bit bitmap.
            mt.majorType = MediaType.Video
            mt.subType = MediaSubType.RGB24
            mt.formatType = FormatType.VideoInfo
            DsError.ThrowExceptionForHR(Me.SampleGrabber.SetMediaType(mt))
            DsUtils.FreeAMMediaType(mt)
            mt = Nothing

            ' Without buffering, GetCurrentBuffer has no frame to return.
            DsError.ThrowExceptionForHR(Me.SampleGrabber.SetBufferSamples(True))

            DsError.ThrowExceptionForHR(Me.FilterGraph.AddFilter(Me.SampleGrabber, "Grabber"))

            Me.VideoRenderer = New VideoRendererDefault()
            DsError.ThrowExceptionForHR(Me.FilterGraph.AddFilter(Me.VideoRenderer, "Renderer"))

            Dim cap As IPin = DsFindPin.ByCategory(Me.BaseFilter, PinCategory.Capture, 0)
            Dim vgIn As IPin = DsFindPin.ByDirection(Me.SampleGrabber, PinDirection.Input, 0)
            Dim vgOut As IPin = DsFindPin.ByDirection(Me.SampleGrabber, PinDirection.Output, 0)
            Dim ren As IPin = DsFindPin.ByDirection(Me.VideoRenderer, PinDirection.Input, 0)

            ' Capture feeds the grabber and the grabber feeds the renderer, so every previewed
            ' frame passes through the grabber.
            DsError.ThrowExceptionForHR(Me.FilterGraph.Connect(cap, vgIn))
            DsError.ThrowExceptionForHR(Me.FilterGraph.Connect(vgOut, ren))

            Me.VideoWindow = CType(Me.FilterGraph, IVideoWindow)

            DsError.ThrowExceptionForHR(Me.VideoWindow.put_Owner(Preview.Handle))
            DsError.ThrowExceptionForHR(Me.VideoWindow.put_WindowStyle(WindowStyle.Child Or WindowStyle.ClipChildren))

            Dim x, y As Integer
            ' x holds the video height and y holds the width.
            DsError.ThrowExceptionForHR(Me.VideoWindow.get_Height(x))
            DsError.ThrowExceptionForHR(Me.VideoWindow.get_Width(y))


            ' Fits the video inside the preview and keeps its ratio. For example, 480 by 640 video
            ' in a 600 high, 400 wide panel gives 0.75 < 1.5, so it fills the width at 300 high
            ' and starts at 150.
            If (x / y) < Preview.Height / Preview.ClientRectangle.Width Then
                DsError.ThrowExceptionForHR(Me.VideoWindow.SetWindowPosition(0, (Preview.ClientRectangle.Height - x / y * Preview.Width) / 2, Preview.Width, (x / y * Preview.Width)))
            Else
                DsError.ThrowExceptionForHR(Me.VideoWindow.SetWindowPosition((Preview.Width - y / x * Preview.ClientRectangle.Height) / 2, 0, (y / x * Preview.ClientRectangle.Height), Preview.ClientRectangle.Height))
            End If

            Me.MediaControl = CType(Me.FilterGraph, IMediaControl)
            DsError.ThrowExceptionForHR(Me.MediaControl.Run())
        Catch ex As Exception
            ' Resetting the flag and releasing what was built keeps a failed start from blocking
            ' later instances.
            InUse = False
            Me.CleanUp()
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Use this method to retrieve the captured video image.
    ''' </summary>
    Public Function GetStillImage() As Bitmap
        ' Read the current buffer so that the bitmap will be correctly sized
        Dim bufferSize As Integer
        ' A zero pointer only asks for the buffer size. The second call copies the frame. With no
        ' frame buffered yet there is no size, so the error is shown and passed on to the caller
        ' instead of building a picture from an empty buffer.
        Dim hr As Integer = SampleGrabber.GetCurrentBuffer(bufferSize, 0)
        Try
            DsError.ThrowExceptionForHR(hr)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
            Throw
        End Try

        ' Read the pixels from buffer
        Dim buffer As IntPtr = Marshal.AllocCoTaskMem(bufferSize)
        hr = SampleGrabber.GetCurrentBuffer(bufferSize, buffer)

        ' Read and format grabber Input type
        Dim mt As New AMMediaType()

        Dim videoInfoHeader As VideoInfoHeader
        DsError.ThrowExceptionForHR(Me.SampleGrabber.GetConnectedMediaType(mt))

        If (mt.formatType <> FormatType.VideoInfo) OrElse (mt.formatPtr = IntPtr.Zero) Then Throw New NotSupportedException("Unknown Grabber Media Format")

        ' Grab the Width, Height, and Pixel format.
        videoInfoHeader = CType(Marshal.PtrToStructure(mt.formatPtr, GetType(VideoInfoHeader)), VideoInfoHeader)
        Dim imgWidth As Object = videoInfoHeader.BmiHeader.Width
        Dim imgHeight As Object = videoInfoHeader.BmiHeader.Height
        ' Bytes per row, for example 640 × 24 / 8 = 1920.
        Dim imgPixelLen As Object = imgWidth * (videoInfoHeader.BmiHeader.BitCount / 8)

        DsUtils.FreeAMMediaType(mt)
        mt = Nothing

        ' Create a bitmap 'drawing area' for the frame to be displayed in
        ' The rows are copied into the bitmap's own memory, since the buffer is freed below.
        Dim bitmap As New Bitmap(CType(imgWidth, Integer), CType(imgHeight, Integer), Imaging.PixelFormat.Format24bppRgb)
        Dim bits As Imaging.BitmapData = bitmap.LockBits(New Rectangle(0, 0, bitmap.Width, bitmap.Height), Imaging.ImageLockMode.WriteOnly, Imaging.PixelFormat.Format24bppRgb)
        Dim row(CType(imgPixelLen, Integer) - 1) As Byte
        For y As Integer = 0 To bitmap.Height - 1
            Marshal.Copy(IntPtr.Add(buffer, y * row.Length), row, 0, row.Length)
            Marshal.Copy(row, 0, IntPtr.Add(bits.Scan0, y * bits.Stride), row.Length)
        Next
        bitmap.UnlockBits(bits)
        ' Frames arrive bottom-up, so flipping Y puts the first row at the top.
        bitmap.RotateFlip(RotateFlipType.RotateNoneFlipY) ' Flip the buffer image
        Marshal.FreeCoTaskMem(buffer)
        Return bitmap
    End Function

    Private Sub CleanUp()
        Try
            InUse = False
            If Me.MediaControl IsNot Nothing Then
                ' The graph is stopped and the window is detached from the preview before any COM
                ' object is released. Errors are swallowed so that disposal never throws.
                Me.MediaControl.StopWhenReady()
            End If

            If Me.VideoWindow IsNot Nothing Then
                Me.VideoWindow.put_Visible(OABool.False)
                Me.VideoWindow.put_Owner(IntPtr.Zero)
            End If
            If Me.MediaControl IsNot Nothing Then
                Marshal.ReleaseComObject(Me.MediaControl)
            End If
            If Me.VideoWindow IsNot Nothing Then
                Marshal.ReleaseComObject(Me.VideoWindow)
            End If
            If Me.FilterGraph IsNot Nothing Then
                Marshal.ReleaseComObject(Me.FilterGraph)
            End If
            If Me.VideoRenderer IsNot Nothing Then
                Marshal.ReleaseComObject(Me.VideoRenderer)
            End If
            If Me.BaseFilter IsNot Nothing Then
                Marshal.ReleaseComObject(Me.BaseFilter)
            End If
            If Me.SampleGrabber IsNot Nothing Then
                Marshal.ReleaseComObject(Me.SampleGrabber)
            End If
        Catch ex As Exception
        End Try
    End Sub

#Region "IDisposable Support"
    Private disposedValue As Boolean

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' CleanUp runs only on the first Dispose. There is no finalizer, so an instance that is
        ' never disposed leaves InUse set.
        If Not Me.disposedValue Then
            If disposing Then
                CleanUp()
            End If
        End If
        Me.disposedValue = True
    End Sub

#Region " IDisposable Support "
    ' Do not change or add Overridable to these methods.
    ' Put cleanup code in Dispose(ByVal disposing As Boolean).
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

#End Region

End Class
