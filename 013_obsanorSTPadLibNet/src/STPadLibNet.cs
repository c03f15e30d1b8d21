/*
 * Wraps a native signature-pad library in a managed, disposable class. Most members follow one
 * pattern: BeginCall on the native pad pointer, one native call, EndCall, then a negative result
 * is turned into an exception by CreateException, and a non-negative result is returned or
 * dropped. Device open and close, display erase, and signature confirm and cancel go through a
 * controller object instead when SetSTPadCtrlObject has stored one. Bitmaps are turned into GDI
 * bitmap handles before a native call and deleted right after it. Pad notifications reach
 * subscribers through the protected raise_ methods, and cleanup goes through the standard
 * Dispose/finalizer pair.
 */
using System;
using System.Runtime.ExceptionServices;
using System.Runtime.InteropServices;
using System.Security;
using System.Security.Cryptography.X509Certificates;
using System.Windows.Forms;
using System.Drawing;
using System.IO;

namespace obsanor.STPadLibNet
{
    /// <summary>Provides all functions to control signature pads in .NET</summary>
    public partial class STPadLib : IDisposable
    {
        /// <summary>
        /// Native pad object that almost every member passes to NativeMethods and brackets with
        /// BeginCall/EndCall. GetPointer hands it to other code as an untyped pointer.
        /// </summary>
        private unsafe CSTPad* m_pSTPad;
        /// <summary>
        /// Optional native controller, null until SetSTPadCtrlObject stores one. While it is
        /// non-null, DeviceOpen, DeviceClose, DisplayErase, SignatureConfirm and SignatureCancel
        /// call its Ctrl variants. Even then, BeginCall and EndCall are still called on m_pSTPad,
        /// not on this pointer.
        /// </summary>
        private unsafe CSTPadCtrl* m_pSTPadCtrl;
        /// <summary>
        /// GC handle kept as instance state. A GCHandle keeps its target reachable until Free is
        /// called on it.
        /// </summary>
        private GCHandle m_gchCallback;
        /// <summary>
        /// Second GC handle held by the instance, with the same lifetime rule as m_gchCallback.
        /// </summary>
        private GCHandle m_gchThis;
        /// <summary>
        /// Backing flag for IsDisposed.
        /// </summary>
        private bool m_bDisposed;

        /// <summary>Occurs when the device has been disconnected.</summary>
        public event DeviceDisconnectedEventHandler DeviceDisconnected;

        /// <summary>Raises the DeviceDisconnected event.</summary>
        protected void raise_DeviceDisconnected(object sender, DeviceDisconnectedEventArgs e)
        {
            // Copying the delegate to a local first means a subscriber removing itself on another
            // thread between the null test and the call cannot cause a NullReferenceException.
            DeviceDisconnectedEventHandler handler = DeviceDisconnected;
            if (handler != null)
                handler(sender, e);
        }

        /// <summary>Occurs when a hotspot has been pressed.</summary>
        public event SensorHotSpotPressedEventHandler SensorHotSpotPressed;

        /// <summary>Raises the SensorHotSpotPressed event.</summary>
        protected void raise_SensorHotSpotPressed(object sender, SensorHotSpotPressedEventArgs e)
        {
            // Same local-copy pattern as raise_DeviceDisconnected. With no subscribers, the event
            // is silently dropped.
            SensorHotSpotPressedEventHandler handler = SensorHotSpotPressed;
            if (handler != null)
                handler(sender, e);
        }

        /// <summary>Occurs when a sensor timer has run out.</summary>
        public event SensorTimeoutOccuredEventHandler SensorTimeoutOccured;

        /// <summary>Raises the SensorTimeoutOccured event.</summary>
        protected void raise_SensorTimeoutOccured(object sender, SensorTimeoutOccuredEventArgs e)
        {
            // Local copy of the delegate, so the null check and the invocation use the same list
            // of handlers.
            SensorTimeoutOccuredEventHandler handler = SensorTimeoutOccured;
            if (handler != null)
                handler(sender, e);
        }

        /// <summary>Occurs when the scroll position of the display has changed.</summary>
        public event DisplayScrollPosChangedEventHandler DisplayScrollPosChanged;

        /// <summary>Raises the DisplayScrollPosChanged event.</summary>
        protected void raise_DisplayScrollPosChanged(object sender, DisplayScrollPosChangedEventArgs e)
        {
            // Scroll-position notifications are only forwarded when at least one handler is
            // attached; otherwise nothing happens.
            DisplayScrollPosChangedEventHandler handler = DisplayScrollPosChanged;
            if (handler != null)
                handler(sender, e);
        }

        /// <summary>Occurs when signature data has been received.</summary>
        public event SignatureDataReceivedEventHandler SignatureDataReceived;

        /// <summary>Raises the SignatureDataReceived event.</summary>
        protected void raise_SignatureDataReceived(object sender, SignatureDataReceivedEventArgs e)
        {
            // Handlers run synchronously on the thread that calls this method, in subscription
            // order, so a slow handler delays the caller.
            SignatureDataReceivedEventHandler handler = SignatureDataReceived;
            if (handler != null)
                handler(sender, e);
        }

        /// <summary>
        /// Internal read-only view of m_bDisposed for other types in the assembly.
        /// </summary>
        internal bool IsDisposed
        {
            // Declares the boolean return as a one-byte value for interop marshalling.
            [return: MarshalAs(UnmanagedType.U1)]
            get
            {
                return m_bDisposed;
            }
        }

        /// <summary>Sets the log directory path.</summary>
        /// <param name="path">Path in which the log files should be placed.</param>
        public void ControlSetLogDirectory(string path)
        {
            // Convenience overload: forwards to the two-argument overload with LogFlag.STPadLibNet
            // as the flag.
            ControlSetLogDirectory(path, LogFlag.STPadLibNet);
        }

        /// <summary>Gets the physical port of the device.</summary>
        /// <param name="index">Device index, normally 0 for one device
        /// connected to the system.</param>
        /// <returns>The physical port of the device.</returns>
        public int DeviceGetComPort(int index)
        {
            unsafe
            {
                // BeginCall and EndCall always wrap the native call, and EndCall runs before the
                // result is checked, so the bracket is closed by the time CreateException throws.
                NativeMethods.BeginCall(m_pSTPad);
                int lReturn = NativeMethods.DeviceGetComPort(m_pSTPad, index);
                NativeMethods.EndCall(m_pSTPad);
                // Negative results are error codes. Zero and positive values are the port number
                // and are returned unchanged.
                if (lReturn < 0)
                    throw CreateException(lReturn);
                return lReturn;
            }
        }

        /// <summary>Gets the connection type of the device.</summary>
        /// <param name="index">Device index, normally 0 for one device connected to the system.</param>
        /// <returns>The connection type of the device.</returns>
        public int DeviceGetConnectionType(int index)
        {
            unsafe
            {
                NativeMethods.BeginCall(m_pSTPad);
                // Same bracket-and-check pattern. The connection type comes back as a raw int with
                // no enum conversion.
                int lReturn = NativeMethods.DeviceGetConnectionType(m_pSTPad, index);
                NativeMethods.EndCall(m_pSTPad);
                if (lReturn < 0)
                    throw CreateException(lReturn);
                return lReturn;
            }
        }

        /// <summary>Gets the number of connected Signature Pads.</summary>
        /// <returns>The number of connected Signature Pads.</returns>
        public int DeviceGetCount()
        {
            unsafe
            {
                NativeMethods.BeginCall(m_pSTPad);
                // A count of zero is a valid result and is returned, not treated as an error. Only
                // negative values throw.
                int lReturn = NativeMethods.DeviceGetCount(m_pSTPad);
                NativeMethods.EndCall(m_pSTPad);
                if (lReturn < 0)
                    throw CreateException(lReturn);
                return lReturn;
            }
        }

        /// <summary>Gets the capabilities of the device.</summary>
        /// <param name="index">Device index, normally 0 for one device connected to the
        /// system.</param>
        /// <returns>The device capabilities.</returns>
        public PadCapabilities DeviceGetCapabilities(int index)
        {
            unsafe
            {
                NativeMethods.BeginCall(m_pSTPad);
                // The native call returns the capability set packed into one int.
                int lReturn = NativeMethods.DeviceGetCapabilities(m_pSTPad, index);
                NativeMethods.EndCall(m_pSTPad);
                if (lReturn < 0)
                    throw CreateException(lReturn);
                // The non-negative int is passed straight to the PadCapabilities constructor,
                // which interprets it.
                return new PadCapabilities(lReturn);
            }
        }

        /// <summary>
        /// Opens a Signature Pad for signature capture.
        /// </summary>
        /// <param name="index">Device index, normally 0 for one device connected to the
        /// system.</param>
        /// <param name="eraseDisplay">
        /// True if the Signature Pad display should be erased.
        /// </param>
        public void DeviceOpen(int index, [MarshalAs(UnmanagedType.U1)] bool eraseDisplay)
        {
            unsafe
            {
                // The bracket is opened on m_pSTPad even when the controller path below is taken.
                NativeMethods.BeginCall(m_pSTPad);
                int lReturn;
                // has cntrl?
                if (m_pSTPadCtrl != null)
                {
                    // The flag is built as int and cast to uint for the controller call. For
                    // example, eraseDisplay true gives 1, and false gives 0.
                    int flags = eraseDisplay ? 1 : 0;
                    lReturn = NativeMethods.CtrlDeviceOpen(this.m_pSTPadCtrl, index, (uint)flags, null);
                }
                else
                {
                    uint flags = eraseDisplay ? (uint)1 : (uint)0;
                    // Direct path: the same 1/0 flag is built as uint, and null is passed as the
                    // last argument, as on the controller path.
                    lReturn = NativeMethods.DeviceOpen(m_pSTPad, index, flags, null);
                }
                NativeMethods.EndCall(m_pSTPad);
                // Errors from either path are handled the same way: a negative code throws after
                // EndCall.
                if (lReturn < 0)
                {
                    throw CreateException(lReturn);
                }
            }
        }

        /// <summary>
        /// Opens a Signature Pad for signature capture.
        /// </summary>
        /// <param name="index">Device index, normally 0 for one device connected to the
        /// system.</param>
        /// <remarks>This overload uses eraseDisplay = true.</remarks>
        public void DeviceOpen(int index)
        {
            // Shorthand overload that always erases the display on open.
            DeviceOpen(index, true);
        }

        /// <summary>
        /// Closes the connection to a Signature Pad.
        /// </summary>
        /// <param name="index">Device index, normally 0 for one device connected to the system.</param>
        public void DeviceClose(int index)
        {
            unsafe
            {
                NativeMethods.BeginCall(m_pSTPad);
                int lReturn;
                // Uses the same routing rule as DeviceOpen, so a device opened through the
                // controller is also closed through it while m_pSTPadCtrl stays set.
                if (m_pSTPadCtrl != null)
                    lReturn = NativeMethods.CtrlDeviceClose(m_pSTPadCtrl, index);
                else
                    lReturn = NativeMethods.DeviceClose(m_pSTPad, index);
                NativeMethods.EndCall(m_pSTPad);

                if (lReturn < 0)
                {
                    throw CreateException(lReturn);
                }
            }
        }

        /// <summary>
        /// Sets the color of the the programmable LED(s).
        /// </summary>
        /// <param name="ledColor">The color of the LED(s).</param>
        public void DeviceSetLed(LedColorFlag ledColor)
        {
            unsafe
            {
                NativeMethods.BeginCall(m_pSTPad);
                // The LedColorFlag value is passed as its underlying int, so combined flag values
                // reach the native side as one bitwise-or'ed number.
                int lReturn = NativeMethods.DeviceSetLed(m_pSTPad, (int)ledColor);
                NativeMethods.EndCall(m_pSTPad);
                if (lReturn < 0)
                    throw CreateException(lReturn);
            }
        }

        /// <summary>
        /// Starts a service on a Signature Pad.
        /// </summary>
        /// <param name="type">Type of the service to start.</param>
        public void DeviceStartService(int type)
        {
            unsafe
            {
                NativeMethods.BeginCall(m_pSTPad);
                // The service type is an untyped int passed through unchecked; only the native
                // result decides success.
                int lReturn = NativeMethods.DeviceStartService(m_pSTPad, type);
                NativeMethods.EndCall(m_pSTPad);
                if (lReturn < 0)
                    throw CreateException(lReturn);
            }
        }

        /// <summary>Returns the current NFC mode of the specified Signature Pad.</summary>
        /// <param name="index">Device index, normally 0 for one device connected to the system.</param>
        public NFCMode DeviceGetNFCMode(int index)
        {
            unsafe
            {
                NativeMethods.BeginCall(m_pSTPad);
                // Reads the mode for one device index. A non-negative result is taken as the mode
                // value.
                int lReturn = NativeMethods.DeviceGetNFCMode(m_pSTPad, index);
                NativeMethods.EndCall(m_pSTPad);
                if (lReturn < 0)
                    throw CreateException(lReturn);
                // Casting an int to an enum does not check that the value is defined, so an
                // unknown mode from the native side comes back as an unnamed NFCMode value.
                return (NFCMode)lReturn;
            }
        }

        /// <summary>Set the NFC mode of the specified Signature Pad.</summary>
        /// <param name="mode">The NFC mode</param>
        /// <param name="index">Device index, normally 0 for one device connected to the system.</param>
        public void DeviceSetNFCMode(NFCMode mode, int index)
        {
            unsafe
            {
                NativeMethods.BeginCall(m_pSTPad);
                // The native argument order is mode first, then index, matching this method's
                // parameter order.
                int lReturn = NativeMethods.DeviceSetNFCMode(m_pSTPad, (int)mode, index);
                NativeMethods.EndCall(m_pSTPad);
                if (lReturn < 0)
                    throw CreateException(lReturn);
            }
        }


        /// <summary>
        /// Flag to enable/disable default LED behavior.
        /// </summary>
        public bool DeviceLedDefaultFlag
        {
            [return: MarshalAs(UnmanagedType.U1)]
            get
            {
                unsafe
                {
                    NativeMethods.BeginCall(m_pSTPad);
                    // This getter does no error check: whatever boolean the native side returns is
                    // passed on.
                    bool lReturn = NativeMethods.GetDeviceLedDefaultFlag(m_pSTPad);
                    NativeMethods.EndCall(m_pSTPad);
                    return lReturn;
                }
            }
            // The setter's value is marshalled as a one-byte boolean, and the native setter's
            // result, if any, is not examined.
            [param: MarshalAs(UnmanagedType.U1)]
            set
            {
                unsafe
                {
                    NativeMethods.BeginCall(m_pSTPad);
                    // Writes the flag without any result check, so a failure here is not reported
                    // to the caller.
                    NativeMethods.SetDeviceLedDefaultFlag(m_pSTPad, value);
                    NativeMethods.EndCall(m_pSTPad);
                }
            }
        }

        /// <summary>Sets the target for subsequent display operations.</summary>
        /// <param name="target">The display target.</param>
        /// <returns>The target that was set.</returns>
        public DisplayTarget DisplaySetTarget(DisplayTarget target)
        {
            unsafe
            {
                NativeMethods.BeginCall(m_pSTPad);
                // The native call returns the target it actually selected, or a negative error
                // code.
                int lReturn = NativeMethods.DisplaySetTarget(m_pSTPad, (int)target);
                NativeMethods.EndCall(m_pSTPad);
                if (lReturn < 0)
                    throw CreateException(lReturn);
                // Returns the target reported by the native side, not the argument, cast back to
                // DisplayTarget without range checking.
                return (DisplayTarget)lReturn;
            }
        }

        /// <summary>Erases the display.</summary>
        public void DisplayErase()
        {
            unsafe
            {
                NativeMethods.BeginCall(m_pSTPad);
                int lReturn;
                // Erase follows the controller routing used by DeviceOpen and DeviceClose. Only
                // the full erase does; DisplayEraseRect below always uses the pad object.
                if (m_pSTPadCtrl != null)
                    lReturn = NativeMethods.CtrlDisplayErase(m_pSTPadCtrl);
                else
                    lReturn = NativeMethods.DisplayErase(m_pSTPad);
                NativeMethods.EndCall(m_pSTPad);
                if (lReturn < 0)
                    throw CreateException(lReturn);
            }
        }

        /// <summary>Erases a rectangle of the display.</summary>
        public void DisplayEraseRect(int left, int top, int width, int height)
        {
            unsafe
            {
                NativeMethods.BeginCall(m_pSTPad);
                // Coordinates are passed through unchanged; bounds checking is left to the native
                // side.
                int lReturn = NativeMethods.DisplayEraseRect(m_pSTPad, left, top, width, height);
                NativeMethods.EndCall(m_pSTPad);
                if (lReturn < 0)
                    throw CreateException(lReturn);
            }
        }

        /// <summary>Sets the font color.</summary>
        /// <param name="fontColor">The font color.</param>
        public void DisplaySetFontColor(Color fontColor)
        {
            unsafe
            {
                NativeMethods.BeginCall(m_pSTPad);
                // Packs the color as 0x00BBGGRR with red in the low byte. For example, R=0x12,
                // G=0x34, B=0x56 gives 0x00563412; the alpha channel is dropped.
                uint color = (uint)fontColor.R | ((uint)fontColor.B << 16) | ((uint)fontColor.G << 8);
                int lReturn = NativeMethods.DisplaySetFontColor(m_pSTPad, color);
                NativeMethods.EndCall(m_pSTPad);
                if (lReturn < 0)
                    throw CreateException(lReturn);
            }
        }

        /// <summary>Writes text into a rectangle of the display.</summary>
        public int DisplaySetTextInRect(int left, int top, int width, int height, TextAlignment alignment, string text)
        {
            // Forwards to the full overload with TextFlag.None and returns whatever int that
            // overload returns.
            return DisplaySetTextInRect(left, top, width, height, alignment, text, TextFlag.None);
        }

        /// <summary>Draws an image on the display.</summary>
        public void DisplaySetImage(int xPos, int yPos, Bitmap bitmap)
        {
            unsafe
            {
                // The bitmap is converted to a native handle before the bracket opens, using white
                // as the second argument to CreateHbitmapFromBitmap.
                HBITMAP__* hBitmap = CreateHbitmapFromBitmap(bitmap, Color.White);
                NativeMethods.BeginCall(m_pSTPad);
                int lReturn = NativeMethods.DisplaySetImage(m_pSTPad, xPos, yPos, hBitmap);
                NativeMethods.EndCall(m_pSTPad);
                // The handle is deleted right after the call and before the error check, so it is
                // released whether or not the native call failed.
                NativeMethods.DeleteObject(hBitmap);
                if (lReturn < 0)
                    throw CreateException(lReturn);
            }
        }

        /// <summary>Draws a page of the loaded PDF document on the display.</summary>
        public void DisplaySetPDF(int xPos, int yPos, int page, double scale, PdfFlag options)
        {
            unsafe
            {
                NativeMethods.BeginCall(m_pSTPad);
                // Draws from the document loaded earlier by PDFLoad. The PdfFlag options are
                // passed as their int value, and scale is passed through as a double.
                int lReturn = NativeMethods.DisplaySetPDF(m_pSTPad, xPos, yPos, page, scale, (int)options);
                NativeMethods.EndCall(m_pSTPad);
                if (lReturn < 0)
                    throw CreateException(lReturn);
            }
        }

        /// <summary>Draws an image from an image store on the display.</summary>
        public int DisplaySetImageFromStore(DisplayTarget storeId)
        {
            unsafe
            {
                NativeMethods.BeginCall(m_pSTPad);
                // Unlike most display setters, the non-negative native result is returned to the
                // caller.
                int lReturn = NativeMethods.DisplaySetImageFromStore(m_pSTPad, (int)storeId);
                NativeMethods.EndCall(m_pSTPad);
                if (lReturn < 0)
                    throw CreateException(lReturn);
                return lReturn;
            }
        }

        /// <summary>Sets the overlay rectangle of the display.</summary>
        public void DisplaySetOverlayRect(int left, int top, int width, int height)
        {
            unsafe
            {
                NativeMethods.BeginCall(m_pSTPad);
                // Plain pass-through of the rectangle; any negative result throws after EndCall.
                int lReturn = NativeMethods.DisplaySetOverlayRect(m_pSTPad, left, top, width, height);
                NativeMethods.EndCall(m_pSTPad);
                if (lReturn < 0)
                    throw CreateException(lReturn);
            }
        }

        /// <summary>Sets the scroll position of the display.</summary>
        public void DisplaySetScrollPos(int xPos, int yPos)
        {
            unsafe
            {
                NativeMethods.BeginCall(m_pSTPad);
                // Scroll position is sent as given; changes reported back by the pad arrive
                // through DisplayScrollPosChanged.
                int lReturn = NativeMethods.DisplaySetScrollPos(m_pSTPad, xPos, yPos);
                NativeMethods.EndCall(m_pSTPad);
                if (lReturn < 0)
                    throw CreateException(lReturn);
            }
        }

        /// <summary>Sets the standby image; null removes it.</summary>
        public void DisplaySetStandbyImage(Bitmap bitmap)
        {
            unsafe
            {
                // Starts as null so that a null bitmap is sent to the native side as a null
                // handle, which this overload documents as removing the image.
                HBITMAP__* hBitmap = null;
                if (bitmap != null)
                    hBitmap = CreateHbitmapFromBitmap(bitmap, Color.White);
                NativeMethods.BeginCall(m_pSTPad);
                // A duration of 0 is passed; DisplaySetStandbyImageEx is the overload that lets
                // the caller choose it.
                int lReturn = NativeMethods.DisplaySetStandbyImage(m_pSTPad, hBitmap, 0);
                NativeMethods.EndCall(m_pSTPad);
                // The handle is deleted only if one was created, and this happens before the error
                // check so the handle is freed on failure too.
                if (hBitmap != null)
                    NativeMethods.DeleteObject(hBitmap);
                if (lReturn < 0)
                    throw CreateException(lReturn);
            }
        }

        /// <summary>Sets the standby image with a display duration; null removes it.</summary>
        public void DisplaySetStandbyImageEx(Bitmap bitmap, int duration)
        {
            unsafe
            {
                HBITMAP__* hBitmap = null;
                if (bitmap != null)
                    hBitmap = CreateHbitmapFromBitmap(bitmap, Color.White);
                NativeMethods.BeginCall(m_pSTPad);
                // Same flow as DisplaySetStandbyImage, except the caller's duration is passed
                // instead of 0.
                int lReturn = NativeMethods.DisplaySetStandbyImage(m_pSTPad, hBitmap, duration);
                NativeMethods.EndCall(m_pSTPad);
                if (hBitmap != null)
                    NativeMethods.DeleteObject(hBitmap);
                if (lReturn < 0)
                    throw CreateException(lReturn);
            }
        }

        /// <summary>Sets the pen width and color.</summary>
        public void DisplayConfigPen(int width, Color penColor)
        {
            unsafe
            {
                NativeMethods.BeginCall(m_pSTPad);
                // Same 0x00BBGGRR packing as DisplaySetFontColor. For example, pure blue (0,0,255)
                // becomes 0x00FF0000.
                uint color = (uint)penColor.R | ((uint)penColor.B << 16) | ((uint)penColor.G << 8);
                int lReturn = NativeMethods.DisplayConfigPen(m_pSTPad, width, color);
                NativeMethods.EndCall(m_pSTPad);
                if (lReturn < 0)
                    throw CreateException(lReturn);
            }
        }

        /// <summary>Sets the backlight mode.</summary>
        public void DisplaySetBacklight(BacklightMode mode)
        {
            unsafe
            {
                NativeMethods.BeginCall(m_pSTPad);
                // The managed enum is cast to the native backlightMode enum, so the two must keep
                // the same numeric values.
                int lReturn = NativeMethods.DisplaySetBacklight(m_pSTPad, (CSTPad.backlightMode)mode);
                NativeMethods.EndCall(m_pSTPad);
                if (lReturn < 0)
                    throw CreateException(lReturn);
            }
        }

        /// <summary>Gets the display width.</summary>
        public int DisplayWidth
        {
            get
            {
                unsafe
                {
                    NativeMethods.BeginCall(m_pSTPad);
                    // Width is read from the native side on every access; nothing is cached here.
                    int lReturn = NativeMethods.DisplayGetWidth(m_pSTPad);
                    NativeMethods.EndCall(m_pSTPad);
                    if (lReturn < 0)
                        throw CreateException(lReturn);
                    return lReturn;
                }
            }
        }

        /// <summary>Gets the display height.</summary>
        public int DisplayHeight
        {
            get
            {
                unsafe
                {
                    NativeMethods.BeginCall(m_pSTPad);
                    // Same as DisplayWidth: read on every access, and a negative result throws.
                    int lReturn = NativeMethods.DisplayGetHeight(m_pSTPad);
                    NativeMethods.EndCall(m_pSTPad);
                    if (lReturn < 0)
                        throw CreateException(lReturn);
                    return lReturn;
                }
            }
        }

        /// <summary>Gets the display resolution.</summary>
        public double DisplayResolution
        {
            get
            {
                unsafe
                {
                    NativeMethods.BeginCall(m_pSTPad);
                    // The resolution is a double, so the error test compares against 0.0.
                    double lReturn = NativeMethods.DisplayGetResolution(m_pSTPad);
                    NativeMethods.EndCall(m_pSTPad);
                    if (lReturn < 0d)
                        throw CreateException((int)lReturn);
                    return lReturn;
                }
            }
        }

        /// <summary>Gets the width of the current display target.</summary>
        public int DisplayTargetWidth
        {
            get
            {
                unsafe
                {
                    NativeMethods.BeginCall(m_pSTPad);
                    // Size of the current display target, so the result depends on the last
                    // DisplaySetTarget call.
                    int lReturn = NativeMethods.DisplayGetTargetWidth(m_pSTPad);
                    NativeMethods.EndCall(m_pSTPad);
                    if (lReturn < 0)
                        throw CreateException(lReturn);
                    return lReturn;
                }
            }
        }

        /// <summary>Gets the height of the current display target.</summary>
        public int DisplayTargetHeight
        {
            get
            {
                unsafe
                {
                    NativeMethods.BeginCall(m_pSTPad);
                    // Height of the current target, read through the same bracket-and-check
                    // pattern as DisplayTargetWidth.
                    int lReturn = NativeMethods.DisplayGetTargetHeight(m_pSTPad);
                    NativeMethods.EndCall(m_pSTPad);
                    if (lReturn < 0)
                        throw CreateException(lReturn);
                    return lReturn;
                }
            }
        }

        /// <summary>Gets or sets the scroll speed.</summary>
        public int DisplayScrollSpeed
        {
            get
            {
                unsafe
                {
                    NativeMethods.BeginCall(m_pSTPad);
                    // Unlike the size getters, this result is returned without a negativity check,
                    // so a negative value reaches the caller unchanged.
                    int lReturn = NativeMethods.DisplayGetScrollSpeed(m_pSTPad);
                    NativeMethods.EndCall(m_pSTPad);
                    return lReturn;
                }
            }
            set
            {
                unsafe
                {
                    NativeMethods.BeginCall(m_pSTPad);
                    // The setter ignores any native result, so an invalid speed produces no
                    // exception here.
                    NativeMethods.DisplaySetScrollSpeed(m_pSTPad, value);
                    NativeMethods.EndCall(m_pSTPad);
                }
            }
        }

        /// <summary>Gets or sets the display rotation.</summary>
        public int DisplayRotation
        {
            get
            {
                unsafe
                {
                    NativeMethods.BeginCall(m_pSTPad);
                    // Rotation is returned unchecked, as in DisplayScrollSpeed.
                    int lReturn = NativeMethods.DisplayGetRotation(m_pSTPad);
                    NativeMethods.EndCall(m_pSTPad);
                    return lReturn;
                }
            }
            set
            {
                unsafe
                {
                    NativeMethods.BeginCall(m_pSTPad);
                    // Any native result from setting the rotation is discarded.
                    NativeMethods.DisplaySetRotation(m_pSTPad, value);
                    NativeMethods.EndCall(m_pSTPad);
                }
            }
        }

        /// <summary>Loads a PDF document from a file.</summary>
        public void PDFLoad(string document)
        {
            // The cast to SecureString picks the overload that takes a SecureString password, so
            // the file is loaded with no password.
            PDFLoad(document, (SecureString)null);
        }

        /// <summary>Loads a PDF document from memory.</summary>
        public void PDFLoad(byte[] document)
        {
            // Same overload selection for an in-memory document: a null SecureString means no
            // password.
            PDFLoad(document, (SecureString)null);
        }

        /// <summary>Unloads the PDF document.</summary>
        public void PDFLoad()
        {
            unsafe
            {
                NativeMethods.BeginCall(m_pSTPad);
                // Passing null for all three pointers unloads the current document.
                int lReturn = NativeMethods.PDFLoad(m_pSTPad, null, null, null);
                NativeMethods.EndCall(m_pSTPad);
                // Any non-zero result throws here, positive values included, which is stricter
                // than the negative-only test used elsewhere.
                if (lReturn != 0)
                    throw CreateException(lReturn);
            }
        }

        /// <summary>Gets the number of pages of the loaded PDF document.</summary>
        public int PDFGetPageCount()
        {
            unsafe
            {
                NativeMethods.BeginCall(m_pSTPad);
                // Page count of the loaded document. Zero is returned rather than treated as an
                // error.
                int lReturn = NativeMethods.PDFGetPageCount(m_pSTPad);
                NativeMethods.EndCall(m_pSTPad);
                if (lReturn < 0)
                    throw CreateException(lReturn);
                return lReturn;
            }
        }

        /// <summary>Gets the width of a page of the loaded PDF document.</summary>
        public double PDFGetWidth(int page, MeasurementUnit unit)
        {
            unsafe
            {
                NativeMethods.BeginCall(m_pSTPad);
                // The managed unit enum is cast to the native measurementUnit enum, and a negative
                // double is truncated to an int error code, as in DisplayResolution.
                double lReturn = NativeMethods.PDFGetWidth(m_pSTPad, page, (CPdfDocument.measurementUnit)unit);
                NativeMethods.EndCall(m_pSTPad);
                if (lReturn < 0d)
                    throw CreateException((int)lReturn);
                return lReturn;
            }
        }

        /// <summary>Gets the height of a page of the loaded PDF document.</summary>
        public double PDFGetHeight(int page, MeasurementUnit unit)
        {
            unsafe
            {
                NativeMethods.BeginCall(m_pSTPad);
                // Same unit cast and double error handling as PDFGetWidth.
                double lReturn = NativeMethods.PDFGetHeight(m_pSTPad, page, (CPdfDocument.measurementUnit)unit);
                NativeMethods.EndCall(m_pSTPad);
                if (lReturn < 0d)
                    throw CreateException((int)lReturn);
                return lReturn;
            }
        }

        /// <summary>Selects a rectangle of a page of the loaded PDF document.</summary>
        public void PDFSelectRect(int page, double left, double top, double width, double height, MeasurementUnit unit)
        {
            unsafe
            {
                NativeMethods.BeginCall(m_pSTPad);
                // Rectangle values stay doubles and are interpreted in the given unit on the
                // native side.
                int lReturn = NativeMethods.PDFSelectRect(m_pSTPad, page, left, top, width, height, (CPdfDocument.measurementUnit)unit);
                NativeMethods.EndCall(m_pSTPad);
                if (lReturn < 0)
                    throw CreateException(lReturn);
            }
        }

        /// <summary>Adds an image to a page of the loaded PDF document.</summary>
        /// <returns>The id of the added image.</returns>
        public int PDFAddImage(int page, int left, int top, Bitmap bitmap)
        {
            unsafe
            {
                // This conversion passes black as the second argument, whereas the display methods
                // pass white.
                HBITMAP__* hBitmap = CreateHbitmapFromBitmap(bitmap, Color.Black);
                NativeMethods.BeginCall(m_pSTPad);
                int lReturn = NativeMethods.PDFAddImage(m_pSTPad, page, left, top, hBitmap);
                NativeMethods.EndCall(m_pSTPad);
                // The handle is released before the result is checked, so it is freed even when
                // adding the image fails.
                if (hBitmap != null)
                    NativeMethods.DeleteObject(hBitmap);
                if (lReturn < 0)
                    throw CreateException(lReturn);
                // The returned id is what PDFRemoveImage expects later, together with the same
                // page number.
                return lReturn;
            }
        }

        /// <summary>Removes an image from a page of the loaded PDF document.</summary>
        public void PDFRemoveImage(int page, int id)
        {
            unsafe
            {
                NativeMethods.BeginCall(m_pSTPad);
                // Removes by page and id. An unknown id is reported only through a negative native
                // result.
                int lReturn = NativeMethods.PDFRemoveImage(m_pSTPad, page, id);
                NativeMethods.EndCall(m_pSTPad);
                if (lReturn < 0)
                    throw CreateException(lReturn);
            }
        }

        /// <summary>Enables or disables the secure signature mode.</summary>
        public void SignatureSetSecureMode([MarshalAs(UnmanagedType.U1)] bool enable)
        {
            unsafe
            {
                NativeMethods.BeginCall(m_pSTPad);
                // The boolean is marshalled as a single byte.
                int lReturn = NativeMethods.SignatureSetSecureMode(m_pSTPad, enable);
                NativeMethods.EndCall(m_pSTPad);
                if (lReturn < 0)
                    throw CreateException(lReturn);
            }
        }

        /// <summary>Starts the signature capture.</summary>
        public void SignatureStart()
        {
            unsafe
            {
                NativeMethods.BeginCall(m_pSTPad);
                // Starts capture. Captured data is delivered later through SignatureDataReceived,
                // not returned here.
                int lReturn = NativeMethods.SignatureStart(m_pSTPad);
                NativeMethods.EndCall(m_pSTPad);
                if (lReturn < 0)
                    throw CreateException(lReturn);
            }
        }

        /// <summary>Restarts the signature capture.</summary>
        public void SignatureRetry()
        {
            unsafe
            {
                NativeMethods.BeginCall(m_pSTPad);
                int lReturn = NativeMethods.SignatureRetry(m_pSTPad);
                NativeMethods.EndCall(m_pSTPad);
                if (lReturn < 0)
                    throw CreateException(lReturn);
            }
        }

        /// <summary>Stops the signature capture.</summary>
        public int SignatureStop()
        {
            unsafe
            {
                NativeMethods.BeginCall(m_pSTPad);
                // The non-negative native result is returned to the caller as the method's value.
                int lReturn = NativeMethods.SignatureStop(m_pSTPad);
                NativeMethods.EndCall(m_pSTPad);
                if (lReturn < 0)
                    throw CreateException(lReturn);
                return lReturn;
            }
        }

        /// <summary>Confirms the captured signature.</summary>
        public int SignatureConfirm()
        {
            unsafe
            {
                NativeMethods.BeginCall(m_pSTPad);
                int lReturn;
                // Confirm uses controller routing; Start, Retry and Stop above always call the pad
                // object directly.
                if (m_pSTPadCtrl != null)
                    lReturn = NativeMethods.CtrlSignatureConfirm(m_pSTPadCtrl);
                else
                    lReturn = NativeMethods.SignatureConfirm(m_pSTPad);
                NativeMethods.EndCall(m_pSTPad);
                if (lReturn < 0)
                    throw CreateException(lReturn);
                return lReturn;
            }
        }

        /// <summary>Cancels the signature capture.</summary>
        public void SignatureCancel(EraseOption erase)
        {
            unsafe
            {
                NativeMethods.BeginCall(m_pSTPad);
                int lReturn;
                if (m_pSTPadCtrl != null)
                    lReturn = NativeMethods.CtrlSignatureCancel(m_pSTPadCtrl, (CSTPad.eraseOption)erase);
                else
                    lReturn = NativeMethods.SignatureCancel(m_pSTPad, (CSTPad.eraseOption)erase);
                NativeMethods.EndCall(m_pSTPad);
                if (lReturn < 0)
                    throw CreateException(lReturn);
            }
        }

        /// <summary>Cancels the signature capture and erases completely.</summary>
        public void SignatureCancel()
        {
            // Parameterless overload that always cancels with EraseOption.Complete.
            SignatureCancel(EraseOption.Complete);
        }

        /// <summary>Scales a sensor value to display coordinates.</summary>
        public int SignatureScaleToDisplay(int sensorValue)
        {
            unsafe
            {
                NativeMethods.BeginCall(m_pSTPad);
                // Converts one sensor value through the native side. A negative result is treated
                // as an error, so negative display coordinates cannot be returned.
                int lReturn = NativeMethods.SignatureScaleToDisplay(m_pSTPad, sensorValue);
                NativeMethods.EndCall(m_pSTPad);
                if (lReturn < 0)
                    throw CreateException(lReturn);
                return lReturn;
            }
        }

        /// <summary>Gets whether a signature capture is running.</summary>
        public bool SignatureState
        {
            [return: MarshalAs(UnmanagedType.U1)]
            get
            {
                unsafe
                {
                    NativeMethods.BeginCall(m_pSTPad);
                    // Returns the native boolean directly, with no error path.
                    bool lReturn = NativeMethods.SignatureGetState(m_pSTPad);
                    NativeMethods.EndCall(m_pSTPad);
                    return lReturn;
                }
            }
        }

        /// <summary>Gets the sample rate mode.</summary>
        public SampleRate SensorGetSampleRateMode()
        {
            unsafe
            {
                NativeMethods.BeginCall(m_pSTPad);
                // The native int is cast to SampleRate without validating that it is a defined
                // member.
                int lReturn = NativeMethods.SensorGetSampleRateMode(m_pSTPad);
                NativeMethods.EndCall(m_pSTPad);
                if (lReturn < 0)
                    throw CreateException(lReturn);
                return (SampleRate)lReturn;
            }
        }

        /// <summary>Sets the sample rate mode.</summary>
        public void SensorSetSampleRateMode(SampleRate mode)
        {
            unsafe
            {
                NativeMethods.BeginCall(m_pSTPad);
                // The sample-rate enum is sent as its int value.
                int lReturn = NativeMethods.SensorSetSampleRateMode(m_pSTPad, (int)mode);
                NativeMethods.EndCall(m_pSTPad);
                if (lReturn < 0)
                    throw CreateException(lReturn);
            }
        }

        /// <summary>Starts the sensor timer.</summary>
        public void SensorStartTimer(int waitBeforeAction, int waitAfterAction, TimerOption options)
        {
            unsafe
            {
                NativeMethods.BeginCall(m_pSTPad);
                // Both wait values and the option flags are passed as ints. Timer expiry is
                // reported through SensorTimeoutOccured.
                int lReturn = NativeMethods.SensorStartTimer(m_pSTPad, waitBeforeAction, waitAfterAction, (int)options);
                NativeMethods.EndCall(m_pSTPad);
                if (lReturn < 0)
                    throw CreateException(lReturn);
            }
        }

        /// <summary>Stops the sensor timer.</summary>
        public void SensorStopTimer()
        {
            unsafe
            {
                NativeMethods.BeginCall(m_pSTPad);
                int lReturn = NativeMethods.SensorStopTimer(m_pSTPad);
                NativeMethods.EndCall(m_pSTPad);
                if (lReturn < 0)
                    throw CreateException(lReturn);
            }
        }

        /// <summary>Sets the scroll area.</summary>
        public void SensorSetScrollArea(int left, int top, int width, int height)
        {
            unsafe
            {
                NativeMethods.BeginCall(m_pSTPad);
                // The area is passed through unchanged. Scrolling results are reported through
                // DisplayScrollPosChanged.
                int lReturn = NativeMethods.SensorSetScrollArea(m_pSTPad, left, top, width, height);
                NativeMethods.EndCall(m_pSTPad);
                if (lReturn < 0)
                    throw CreateException(lReturn);
            }
        }

        /// <summary>Enables or disables scrolling with the pen.</summary>
        public void SensorSetPenScrollingEnabled([MarshalAs(UnmanagedType.U1)] bool enable)
        {
            unsafe
            {
                NativeMethods.BeginCall(m_pSTPad);
                // Enable flag marshalled as a one-byte boolean.
                int lReturn = NativeMethods.SensorSetPenScrollingEnabled(m_pSTPad, enable);
                NativeMethods.EndCall(m_pSTPad);
                if (lReturn < 0)
                    throw CreateException(lReturn);
            }
        }

        /// <summary>Sets the signature rectangle.</summary>
        public void SensorSetSignRect(int left, int top, int width, int height)
        {
            unsafe
            {
                NativeMethods.BeginCall(m_pSTPad);
                // The last native argument is always false here; this overload gives callers no
                // way to set it.
                int lReturn = NativeMethods.SensorSetSignRect(m_pSTPad, left, top, width, height, false);
                NativeMethods.EndCall(m_pSTPad);
                if (lReturn < 0)
                    throw CreateException(lReturn);
            }
        }

        /// <summary>Clears the signature rectangle.</summary>
        public void SensorClearSignRect()
        {
            unsafe
            {
                NativeMethods.BeginCall(m_pSTPad);
                // Clears the rectangle set by SensorSetSignRect.
                int lReturn = NativeMethods.SensorClearSignRect(m_pSTPad);
                NativeMethods.EndCall(m_pSTPad);
                if (lReturn < 0)
                    throw CreateException(lReturn);
            }
        }

        /// <summary>Adds a hotspot.</summary>
        /// <returns>The id of the hotspot.</returns>
        public int SensorAddHotSpot(int left, int top, int width, int height)
        {
            unsafe
            {
                NativeMethods.BeginCall(m_pSTPad);
                // Returns the new hotspot's id. Presses on it are reported through
                // SensorHotSpotPressed, and the id is what SensorSetHotspotMode takes.
                int lReturn = NativeMethods.SensorAddHotSpot(m_pSTPad, left, top, width, height);
                NativeMethods.EndCall(m_pSTPad);
                if (lReturn < 0)
                    throw CreateException(lReturn);
                return lReturn;
            }
        }

        /// <summary>Adds a scroll hotspot.</summary>
        /// <returns>The id of the hotspot.</returns>
        public int SensorAddScrollHotSpot(int left, int top, int width, int height, ScrollOption type)
        {
            unsafe
            {
                NativeMethods.BeginCall(m_pSTPad);
                // ScrollOption is cast to the native hotspotType enum, so the two enums must keep
                // the same numeric values.
                int lReturn = NativeMethods.SensorAddScrollHotSpot(m_pSTPad, left, top, width, height, (CSTPad.hotspotType)type);
                NativeMethods.EndCall(m_pSTPad);
                if (lReturn < 0)
                    throw CreateException(lReturn);
                return lReturn;
            }
        }

        /// <summary>Removes all hotspots.</summary>
        public void SensorClearHotSpots()
        {
            unsafe
            {
                NativeMethods.BeginCall(m_pSTPad);
                // Removes all hotspots, so ids returned earlier by SensorAddHotSpot and
                // SensorAddScrollHotSpot no longer refer to anything.
                int lReturn = NativeMethods.SensorClearHotSpots(m_pSTPad);
                NativeMethods.EndCall(m_pSTPad);
                if (lReturn < 0)
                    throw CreateException(lReturn);
            }
        }

        /// <summary>Sets the mode of a hotspot.</summary>
        public void SensorSetHotspotMode(HotSpotMode mode, int hotSpotId)
        {
            unsafe
            {
                NativeMethods.BeginCall(m_pSTPad);
                // Note the argument order: mode first, then the hotspot id.
                int lReturn = NativeMethods.SensorSetHotspotMode(m_pSTPad, (CSTPad.hotspotMode)mode, hotSpotId);
                NativeMethods.EndCall(m_pSTPad);
                if (lReturn < 0)
                    throw CreateException(lReturn);
            }
        }

        /// <summary>Clears the keypad entries.</summary>
        public void SensorClearKeypadEntries()
        {
            unsafe
            {
                // This call runs without the BeginCall/EndCall bracket that the other wrappers
                // use, though its result is still checked.
                int lReturn = NativeMethods.SensorClearKeypadEntries(m_pSTPad);
                if (lReturn < 0)
                    throw CreateException(lReturn);
            }
        }

        /// <summary>Generates a signing certificate.</summary>
        public void RSAGenerateSigningCert(int keyLen, int validity)
        {
            // Generates a certificate with no password by passing a null SecureString to the
            // password overload.
            RSAGenerateSigningCertPw(keyLen, validity, (SecureString)null);
        }

        /// <summary>Sets the signing certificate.</summary>
        [Obsolete("Please use RSASetSigningCert(String cert, SecureString password)")]
        public void RSASetSigningCert(string cert, string password)
        {
            // Obsolete path that keeps the password as a plain string; the cast selects the string
            // overload of RSASetSigningCertPw.
            RSASetSigningCertPw(cert, password, (string)null);
        }

        /// <summary>Sets the signing certificate.</summary>
        public void RSASetSigningCert(string cert, SecureString password)
        {
            // Preferred overload: forwards the SecureString password with a null SecureString as
            // the third argument.
            RSASetSigningCertPw(cert, password, (SecureString)null);
        }

        /// <summary>Sets the signing certificate.</summary>
        [Obsolete("Please use RSASetSigningCert(X509Certificate2 cert, SecureString password)")]
        public void RSASetSigningCert(X509Certificate2 cert, string password)
        {
            // Obsolete certificate-object path with a plain-string password, forwarded with a null
            // string as the third argument.
            RSASetSigningCertPw(cert, password, (string)null);
        }

        /// <summary>Sets the signing certificate.</summary>
        public void RSASetSigningCert(X509Certificate2 cert, SecureString password)
        {
            // Preferred certificate-object overload, forwarded with a null SecureString as the
            // third argument.
            RSASetSigningCertPw(cert, password, (SecureString)null);
        }

        /// <summary>Sets the hash algorithm.</summary>
        public void RSASetHash(HashAlgo algorithm)
        {
            unsafe
            {
                NativeMethods.BeginCall(m_pSTPad);
                // Passes null and 0 for the other native parameters. Any non-zero result throws,
                // not only negative ones.
                int lReturn = NativeMethods.RSASetHash(m_pSTPad, null, (CSTPad.hashAlgo)algorithm, 0);
                NativeMethods.EndCall(m_pSTPad);
                if (lReturn != 0)
                    throw CreateException(lReturn);
            }
        }

        /// <summary>Sets the encryption certificate.</summary>
        public void RSASetEncryptionCert(string cert)
        {
            RSASetEncryptionCertPw(cert, (SecureString)null);
        }

        /// <summary>Sets the encryption certificate.</summary>
        public void RSASetEncryptionCert(X509Certificate2 cert)
        {
            RSASetEncryptionCertPw(cert, (SecureString)null);
        }

        /// <summary>Removes the encryption certificate.</summary>
        public void RSASetEncryptionCert()
        {
            unsafe
            {
                NativeMethods.BeginCall(m_pSTPad);
                // Passing null for both pointers removes the encryption certificate.
                int lReturn = NativeMethods.RSASetEncryptionCert(m_pSTPad, null, null);
                NativeMethods.EndCall(m_pSTPad);
                if (lReturn < 0)
                    throw CreateException(lReturn);
            }
        }

        /// <summary>Decrypts the signature data.</summary>
        public byte[] RSADecryptSignData(ref SignDataDecryptFlag extraData)
        {
            // Forwards with null data, certificate and password. extraData is passed by reference,
            // so whatever the full overload writes to it reaches the caller.
            return RSADecryptSignData((byte[])null, (string)null, (SecureString)null, ref extraData);
        }

        /// <summary>Gets or sets the sign password length.</summary>
        public int RSASignPasswordLength
        {
            get
            {
                unsafe
                {
                    NativeMethods.BeginCall(m_pSTPad);
                    // Returned without an error check, like the other simple property getters.
                    int lReturn = NativeMethods.RSAGetSignPasswordLength(m_pSTPad);
                    NativeMethods.EndCall(m_pSTPad);
                    return lReturn;
                }
            }
            set
            {
                unsafe
                {
                    NativeMethods.BeginCall(m_pSTPad);
                    // The new length is sent without checking the native result.
                    NativeMethods.RSASetSignPasswordLength(m_pSTPad, value);
                    NativeMethods.EndCall(m_pSTPad);
                }
            }
        }

        /// <summary>Extracts the extra data.</summary>
        public ExtraData RSAExtractExtraData()
        {
            // Defaults to SHA-1 and null data when extracting.
            return RSAExtractExtraData(HashAlgo.SHA1, (byte[])null);
        }

        /// <summary>
        /// Exposes only the pad pointer, not the controller pointer.
        /// </summary>
        internal unsafe void* GetPointer()
        {
            return m_pSTPad;
        }

        /// <summary>
        /// Storing a non-null controller switches the routed operations to it; storing null
        /// switches them back to m_pSTPad.
        /// </summary>
        internal unsafe void SetSTPadCtrlObject(CSTPadCtrl* pSTPadCtrl)
        {
            m_pSTPadCtrl = pSTPadCtrl;
        }

        private unsafe Bitmap CreateBitmapFromBuffer(CBytearray* pbtarrBuffer)
        {
            // The MemoryStream is not disposed because a Bitmap created from a stream needs that
            // stream for as long as the Bitmap exists.
            return new Bitmap(new MemoryStream(CreateArrayFromBuffer(pbtarrBuffer)));
        }

        /// <summary>
        /// On .NET Framework, this attribute lets corrupted-state exceptions be caught inside this
        /// method.
        /// </summary>
        [HandleProcessCorruptedStateExceptions]
        protected virtual void Dispose([MarshalAs(UnmanagedType.U1)] bool disposing)
        {
            // Exactly one branch runs: an explicit Dispose runs only DisposeManaged, and the
            // finalizer runs only DisposeUnmanaged.
            if (disposing)
                DisposeManaged();
            else
                DisposeUnmanaged();
        }

        public void Dispose()
        {
            // Disposes along the managed path, then SuppressFinalize stops the finalizer from
            // running later for this instance.
            Dispose(true);
            GC.SuppressFinalize(this);
        }

        /// <summary>
        /// Runs only if Dispose() was never called, and takes the unmanaged path.
        /// </summary>
        ~STPadLib()
        {
            Dispose(false);
        }
    }
}
