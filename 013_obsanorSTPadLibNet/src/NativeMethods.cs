/*
 * Thin static forwarders between the managed wrapper and the native pad objects. Create and
 * Destroy pairs allocate and free the pad, mirror-window and byte-buffer objects. BeginCall and
 * EndCall take and release a monitor on the pad's Session, which is also the object every pad
 * forwarder calls into. The forwarders take no lock themselves, so serializing a call is left to
 * the caller through BeginCall and EndCall. DeleteObject frees bitmap handles through GDI or GDI+.
 * The Ctrl forwarders call the mirror window's own methods and are not covered by that lock.
 */
using System;
using System.Runtime.InteropServices;

namespace obsanor.STPadLibNet
{
    /// <summary>
    /// The wrapper's binding to the pad's native library: each call goes to the native pad object
    /// (CSTPad) or mirror window (CSTPadCtrl). Negative results are the library's error codes.
    /// </summary>
    internal static unsafe class NativeMethods
    {
        /// <summary>
        /// Converts callback to a native function pointer. That pointer does not keep the delegate
        /// alive, so the caller must hold a reference to callback for as long as the native pad may
        /// call it. customPar is passed through unchanged.
        /// </summary>
        internal static CSTPad* CreateSTPad(STPadNativeCallback callback, IntPtr customPar) { return CSTPad.Create(Marshal.GetFunctionPointerForDelegate(callback), customPar); }
        /// <summary>
        /// BeginCall rejects only a null pointer. After this call, the caller's copy of the pointer
        /// has to be cleared so that later calls raise ObjectDisposedException instead of reaching
        /// freed memory.
        /// </summary>
        internal static void DestroySTPad(CSTPad* pSTPad) { CSTPad.Destroy(pSTPad); }
        /// <summary>
        /// The same delegate lifetime rule as CreateSTPad applies. Mirror-window objects are never
        /// locked by BeginCall, which takes only a CSTPad pointer.
        /// </summary>
        internal static CSTPadCtrl* CreateSTPadCtrl(STPadNativeCallback callback, IntPtr customPar) { return CSTPadCtrl.Create(Marshal.GetFunctionPointerForDelegate(callback), customPar); }
        internal static void DestroySTPadCtrl(CSTPadCtrl* pSTPadCtrl) { CSTPadCtrl.Destroy(pSTPadCtrl); }
        /// <summary>
        /// Byte buffers are created and destroyed by the caller. The forwarders below that take a
        /// CBytearray pointer pass it on as is and never free it.
        /// </summary>
        internal static CBytearray* CreateBytearray() { return CBytearray.Create(); }
        internal static void DestroyBytearray(CBytearray* pBuffer) { CBytearray.Destroy(pBuffer); }

        /// <summary>Calls into one pad object are serialized; a released pad is a disposed object.</summary>
        internal static void BeginCall(CSTPad* pSTPad)
        {
            // The null test runs before any lock is taken, so when it throws the caller holds no
            // monitor and must not call EndCall.
            if (pSTPad == null)
                throw new ObjectDisposedException("STPadLib");
            // Monitor.Enter is reentrant: a thread already inside may call BeginCall again, but
            // each entry needs its own EndCall before another thread can get in. Threads sharing
            // one pad object wait here in turn.
            System.Threading.Monitor.Enter(pSTPad->Session);
        }

        internal static void EndCall(CSTPad* pSTPad)
        {
            // Monitor.Exit throws SynchronizationLockException when the current thread does not
            // hold the Session monitor. EndCall therefore belongs on the same thread after a
            // successful BeginCall, typically in a finally block.
            System.Threading.Monitor.Exit(pSTPad->Session);
        }

        /// <summary>
        /// Imported under another managed name so the wrapper below can be called DeleteObject. It
        /// is reached only through that wrapper.
        /// </summary>
        [DllImport("gdi32.dll", EntryPoint = "DeleteObject")]
        private static extern int GdiDeleteObject(IntPtr hObject);

        /// <summary>
        /// Returns a GDI+ status, where 0 means success. It is used only as the fallback in
        /// DeleteObject.
        /// </summary>
        [DllImport("gdiplus.dll")]
        private static extern int GdipDisposeImage(IntPtr image);

        /// <summary>Frees an HBITMAP made by Bitmap.GetHbitmap. Mono's gdi32 (libgdiplus) has no
        /// DeleteObject; there the handle is a GDI+ image and is freed as one.</summary>
        internal static int DeleteObject(HBITMAP__* hObject)
        {
            try
            {
                // GDI's DeleteObject returns nonzero on success and 0 on failure, and this method
                // keeps that convention on both paths.
                return GdiDeleteObject((IntPtr)hObject);
            }
            catch (EntryPointNotFoundException)
            {
                // The missing export surfaces as EntryPointNotFoundException when the call is
                // made. The GDI+ status is mapped to the GDI convention: status 0 gives 1, and any
                // other status, such as 2, gives 0.
                return GdipDisposeImage((IntPtr)hObject) == 0 ? 1 : 0;
            }
        }

        /// <summary>
        /// The name and version calls pass straight to the session and return no status code.
        /// </summary>
        internal static string GetAppName(CSTPad* pSTPad) { return pSTPad->Session.GetAppName(); }
        internal static void SetAppName(CSTPad* pSTPad, string name) { pSTPad->Session.SetAppName(name); }
        internal static string GetVersion(CSTPad* pSTPad) { return pSTPad->Session.GetVersion(); }
        internal static int SetLogDirectory(CSTPad* pSTPad, string path, int options) { return pSTPad->Session.SetLogDirectory(path, options); }
        /// <summary>
        /// The flags word is reduced to a bool: 0 gives false and any other value, such as 4, gives
        /// true, so individual flag bits are not passed on. The reserved pointer is ignored.
        /// </summary>
        internal static int DeviceOpen(CSTPad* pSTPad, int index, uint flags, void* reserved) { return pSTPad->Session.DeviceOpen(index, flags != 0); }
        internal static int DeviceGetComPort(CSTPad* pSTPad, int index) { return pSTPad->Session.DeviceGetComPort(index); }
        internal static int DeviceGetConnectionType(CSTPad* pSTPad, int index) { return pSTPad->Session.DeviceGetConnectionType(index); }
        internal static int DeviceGetCount(CSTPad* pSTPad) { return pSTPad->Session.DeviceGetCount(); }
        internal static int DeviceGetCapabilities(CSTPad* pSTPad, int index) { return pSTPad->Session.DeviceGetCapabilities(index); }
        /// <summary>
        /// The device index is passed again on close; this class does not remember it from
        /// DeviceOpen.
        /// </summary>
        internal static int DeviceClose(CSTPad* pSTPad, int index) { return pSTPad->Session.DeviceClose(index); }
        internal static int DeviceSetLed(CSTPad* pSTPad, int color) { return pSTPad->Session.DeviceSetLed(color); }
        internal static int DeviceStartService(CSTPad* pSTPad, int type) { return pSTPad->Session.DeviceStartService(type); }
        internal static int DeviceGetNFCMode(CSTPad* pSTPad, int index) { return pSTPad->Session.DeviceGetNFCMode(index); }
        /// <summary>
        /// Mode comes before index here, while DeviceGetNFCMode takes only the index. The arguments
        /// are passed on in this order.
        /// </summary>
        internal static int DeviceSetNFCMode(CSTPad* pSTPad, int mode, int index) { return pSTPad->Session.DeviceSetNFCMode(mode, index); }
        /// <summary>
        /// The LED default flag is a plain bool, and neither accessor returns a status.
        /// </summary>
        internal static bool GetDeviceLedDefaultFlag(CSTPad* pSTPad) { return pSTPad->Session.GetDeviceLedDefaultFlag(); }
        internal static void SetDeviceLedDefaultFlag(CSTPad* pSTPad, bool value) { pSTPad->Session.SetDeviceLedDefaultFlag(value); }
        internal static int DeviceSetComPort(CSTPad* pSTPad, string portList) { return pSTPad->Session.DeviceSetComPort(portList); }
        /// <summary>
        /// The out string is whatever the session assigns; the forwarder adds no default.
        /// </summary>
        internal static int DeviceGetIPAddress(CSTPad* pSTPad, int index, out string address) { return pSTPad->Session.DeviceGetIPAddress(index, out address); }
        /// <summary>
        /// The device index is the last argument here, after the two out values, unlike the other
        /// Device forwarders.
        /// </summary>
        internal static int DeviceGetInfo(CSTPad* pSTPad, out string serial, out int type, int index) { return pSTPad->Session.DeviceGetInfo(out serial, out type, index); }
        internal static int DeviceGetVersion(CSTPad* pSTPad, int index, out string version) { return pSTPad->Session.DeviceGetVersion(index, out version); }
        internal static int DeviceDisableFeature(CSTPad* pSTPad, string feature) { return pSTPad->Session.DeviceDisableFeature(feature); }
        internal static int DeviceSetPassword(CSTPad* pSTPad, string key, string currentPassword, string newPassword) { return pSTPad->Session.DeviceSetPassword(key, currentPassword, newPassword); }
        internal static int DisplaySetTarget(CSTPad* pSTPad, int target) { return pSTPad->Session.DisplaySetTarget(target); }
        internal static int DisplayErase(CSTPad* pSTPad) { return pSTPad->Session.DisplayErase(); }
        internal static int DisplayEraseRect(CSTPad* pSTPad, int left, int top, int width, int height) { return pSTPad->Session.DisplayEraseRect(left, top, width, height); }
        internal static int DisplaySetFont(CSTPad* pSTPad, string family, float size, int style) { return pSTPad->Session.DisplaySetFont(family, size, style); }
        internal static int DisplaySetFontColor(CSTPad* pSTPad, uint color) { return pSTPad->Session.DisplaySetFontColor(color); }
        internal static int DisplaySetText(CSTPad* pSTPad, int xPos, int yPos, int alignment, string text) { return pSTPad->Session.DisplaySetText(xPos, yPos, alignment, text); }
        internal static int DisplaySetTextInRect(CSTPad* pSTPad, int left, int top, int width, int height, int alignment, string text, int options) { return pSTPad->Session.DisplaySetTextInRect(left, top, width, height, alignment, text, options); }
        /// <summary>
        /// The bitmap handle is passed as is; this forwarder neither copies nor frees it.
        /// </summary>
        internal static int DisplaySetImage(CSTPad* pSTPad, int xPos, int yPos, HBITMAP__* hBitmap) { return pSTPad->Session.DisplaySetImage(xPos, yPos, hBitmap); }
        internal static int DisplaySetPDF(CSTPad* pSTPad, int xPos, int yPos, int page, double scale, int options) { return pSTPad->Session.DisplaySetPDF(xPos, yPos, page, scale, options); }
        internal static int DisplaySetImageFromStore(CSTPad* pSTPad, int storeId) { return pSTPad->Session.DisplaySetImageFromStore(storeId); }
        internal static int DisplaySetOverlayRect(CSTPad* pSTPad, int left, int top, int width, int height) { return pSTPad->Session.DisplaySetOverlayRect(left, top, width, height); }
        internal static int DisplaySetScrollPos(CSTPad* pSTPad, int xPos, int yPos) { return pSTPad->Session.DisplaySetScrollPos(xPos, yPos); }
        internal static int DisplayGetScrollPos(CSTPad* pSTPad, out int xPos, out int yPos) { return pSTPad->Session.DisplayGetScrollPos(out xPos, out yPos); }
        internal static int DisplaySetStandbyImage(CSTPad* pSTPad, HBITMAP__* hBitmap, int duration) { return pSTPad->Session.DisplaySetStandbyImage(hBitmap, duration); }
        internal static int DisplayGetStandbyId(CSTPad* pSTPad, out string id) { return pSTPad->Session.DisplayGetStandbyId(out id); }
        internal static int DisplayConfigSlideShow(CSTPad* pSTPad, string slideList, string durationList) { return pSTPad->Session.DisplayConfigSlideShow(slideList, durationList); }
        internal static int DisplaySaveImage(CSTPad* pSTPad, CBytearray* buffer, int options) { return pSTPad->Session.DisplaySaveImage(buffer, options); }
        internal static int DisplayConfigPen(CSTPad* pSTPad, int width, uint color) { return pSTPad->Session.DisplayConfigPen(width, color); }
        internal static int DisplaySetBacklight(CSTPad* pSTPad, CSTPad.backlightMode mode) { return pSTPad->Session.DisplaySetBacklight(mode); }
        internal static int DisplayGetWidth(CSTPad* pSTPad) { return pSTPad->Session.DisplayGetWidth(); }
        internal static int DisplayGetHeight(CSTPad* pSTPad) { return pSTPad->Session.DisplayGetHeight(); }
        internal static double DisplayGetResolution(CSTPad* pSTPad) { return pSTPad->Session.DisplayGetResolution(); }
        internal static int DisplayGetTargetWidth(CSTPad* pSTPad) { return pSTPad->Session.DisplayGetTargetWidth(); }
        internal static int DisplayGetTargetHeight(CSTPad* pSTPad) { return pSTPad->Session.DisplayGetTargetHeight(); }
        internal static int DisplayGetScrollSpeed(CSTPad* pSTPad) { return pSTPad->Session.DisplayGetScrollSpeed(); }
        /// <summary>
        /// The scroll-speed and rotation setters return void, so a rejected value cannot be seen
        /// from their result.
        /// </summary>
        internal static void DisplaySetScrollSpeed(CSTPad* pSTPad, int speed) { pSTPad->Session.DisplaySetScrollSpeed(speed); }
        internal static int DisplayGetRotation(CSTPad* pSTPad) { return pSTPad->Session.DisplayGetRotation(); }
        internal static void DisplaySetRotation(CSTPad* pSTPad, int rotation) { pSTPad->Session.DisplaySetRotation(rotation); }
        /// <summary>
        /// Data, path and password are all passed on unchanged, and nothing here requires either
        /// data or path to be set.
        /// </summary>
        internal static int PDFLoad(CSTPad* pSTPad, byte[] data, string path, string password) { return pSTPad->Session.PDFLoad(data, path, password); }
        internal static int PDFGetPageCount(CSTPad* pSTPad) { return pSTPad->Session.PDFGetPageCount(); }
        internal static double PDFGetWidth(CSTPad* pSTPad, int page, CPdfDocument.measurementUnit unit) { return pSTPad->Session.PDFGetWidth(page, unit); }
        internal static double PDFGetHeight(CSTPad* pSTPad, int page, CPdfDocument.measurementUnit unit) { return pSTPad->Session.PDFGetHeight(page, unit); }
        internal static int PDFSelectRect(CSTPad* pSTPad, int page, double left, double top, double width, double height, CPdfDocument.measurementUnit unit) { return pSTPad->Session.PDFSelectRect(page, left, top, width, height, unit); }
        internal static int PDFAddImage(CSTPad* pSTPad, int page, int left, int top, HBITMAP__* hBitmap) { return pSTPad->Session.PDFAddImage(page, left, top, hBitmap); }
        internal static int PDFRemoveImage(CSTPad* pSTPad, int page, int id) { return pSTPad->Session.PDFRemoveImage(page, id); }
        internal static int SignatureSetSecureMode(CSTPad* pSTPad, bool enable) { return pSTPad->Session.SignatureSetSecureMode(enable); }
        internal static int SignatureStart(CSTPad* pSTPad) { return pSTPad->Session.SignatureStart(); }
        internal static int SignatureRetry(CSTPad* pSTPad) { return pSTPad->Session.SignatureRetry(); }
        internal static int SignatureStop(CSTPad* pSTPad) { return pSTPad->Session.SignatureStop(); }
        internal static int SignatureConfirm(CSTPad* pSTPad) { return pSTPad->Session.SignatureConfirm(); }
        internal static int SignatureCancel(CSTPad* pSTPad, CSTPad.eraseOption erase) { return pSTPad->Session.SignatureCancel(erase); }
        internal static int SignatureScaleToDisplay(CSTPad* pSTPad, int sensorValue) { return pSTPad->Session.SignatureScaleToDisplay(sensorValue); }
        /// <summary>
        /// Returns a bool, not a status code, so the negative-error convention does not apply to
        /// it.
        /// </summary>
        internal static bool SignatureGetState(CSTPad* pSTPad) { return pSTPad->Session.SignatureGetState(); }
        /// <summary>
        /// All sizing and pen arguments pass through unchanged, with no range checks in this class.
        /// </summary>
        internal static int SignatureSaveAsStream(CSTPad* pSTPad, CBytearray* buffer, int resolution, int width, int height, int penWidth, uint penColor, int options) { return pSTPad->Session.SignatureSaveAsStream(buffer, resolution, width, height, penWidth, penColor, options); }
        internal static int SignatureGetBounds(CSTPad* pSTPad, out int left, out int top, out int right, out int bottom, int options) { return pSTPad->Session.SignatureGetBounds(out left, out top, out right, out bottom, options); }
        internal static int SignatureGetSignData(CSTPad* pSTPad, CBytearray* buffer) { return pSTPad->Session.SignatureGetSignData(buffer); }
        /// <summary>
        /// customDataBlocks is passed separately and is not derived from the length of customData
        /// here, so the caller has to keep the two consistent.
        /// </summary>
        internal static int SignatureGetIsoData(CSTPad* pSTPad, CBytearray* buffer, int options, byte[] customData, int customDataBlocks) { return pSTPad->Session.SignatureGetIsoData(buffer, options, customData, customDataBlocks); }
        internal static int SensorGetSampleRateMode(CSTPad* pSTPad) { return pSTPad->Session.SensorGetSampleRateMode(); }
        internal static int SensorSetSampleRateMode(CSTPad* pSTPad, int mode) { return pSTPad->Session.SensorSetSampleRateMode(mode); }
        internal static int SensorStartTimer(CSTPad* pSTPad, int waitBeforeAction, int waitAfterAction, int options) { return pSTPad->Session.SensorStartTimer(waitBeforeAction, waitAfterAction, options); }
        internal static int SensorStopTimer(CSTPad* pSTPad) { return pSTPad->Session.SensorStopTimer(); }
        internal static int SensorSetScrollArea(CSTPad* pSTPad, int left, int top, int width, int height) { return pSTPad->Session.SensorSetScrollArea(left, top, width, height); }
        internal static int SensorSetPenScrollingEnabled(CSTPad* pSTPad, bool enable) { return pSTPad->Session.SensorSetPenScrollingEnabled(enable); }
        internal static int SensorSetSignRect(CSTPad* pSTPad, int left, int top, int width, int height, bool unused) { return pSTPad->Session.SensorSetSignRect(left, top, width, height, unused); }
        internal static int SensorClearSignRect(CSTPad* pSTPad) { return pSTPad->Session.SensorClearSignRect(); }
        internal static int SensorAddHotSpot(CSTPad* pSTPad, int left, int top, int width, int height) { return pSTPad->Session.SensorAddHotSpot(left, top, width, height); }
        internal static int SensorAddScrollHotSpot(CSTPad* pSTPad, int left, int top, int width, int height, CSTPad.hotspotType type) { return pSTPad->Session.SensorAddScrollHotSpot(left, top, width, height, type); }
        internal static int SensorAddKeypadHotSpot(CSTPad* pSTPad, int left, int top, int width, int height, string chars) { return pSTPad->Session.SensorAddKeypadHotSpot(left, top, width, height, chars); }
        internal static int SensorClearHotSpots(CSTPad* pSTPad) { return pSTPad->Session.SensorClearHotSpots(); }
        internal static int SensorSetHotspotMode(CSTPad* pSTPad, CSTPad.hotspotMode mode, int hotSpotId) { return pSTPad->Session.SensorSetHotspotMode(mode, hotSpotId); }
        internal static int SensorGetKeypadEntries(CSTPad* pSTPad, out string entries, int maxEntries) { return pSTPad->Session.SensorGetKeypadEntries(out entries, maxEntries); }
        internal static int SensorClearKeypadEntries(CSTPad* pSTPad) { return pSTPad->Session.SensorClearKeypadEntries(); }
        /// <summary>
        /// Certificate and password arguments are handed on by this class without copying or
        /// clearing them.
        /// </summary>
        internal static int RSAGenerateSigningCert(CSTPad* pSTPad, int keyLen, int validity, string devicePassword) { return pSTPad->Session.RSAGenerateSigningCert(keyLen, validity, devicePassword); }
        internal static int RSASetSigningCert(CSTPad* pSTPad, byte[] cert, string password, string devicePassword) { return pSTPad->Session.RSASetSigningCert(cert, password, devicePassword); }
        internal static int RSASaveSigningCert(CSTPad* pSTPad, CBytearray* buffer, int type) { return pSTPad->Session.RSASaveSigningCert(buffer, type); }
        internal static int RSASetHash(CSTPad* pSTPad, byte[] data, CSTPad.hashAlgo algorithm, int options) { return pSTPad->Session.RSASetHash(data, algorithm, options); }
        internal static int RSACreateDisplayHash(CSTPad* pSTPad, CBytearray* buffer, CSTPad.hashAlgo algorithm, int source) { return pSTPad->Session.RSACreateDisplayHash(buffer, algorithm, source); }
        internal static int RSACreateHashedImage(CSTPad* pSTPad, CBytearray* buffer, byte[] imageData, uint backColor, int modelType) { return pSTPad->Session.RSACreateHashedImage(buffer, imageData, backColor, modelType); }
        internal static int RSASign(CSTPad* pSTPad, CBytearray* buffer, int scheme, int hashValue, int options, string signPassword) { return pSTPad->Session.RSASign(buffer, scheme, hashValue, options, signPassword); }
        internal static int RSASetEncryptionCert(CSTPad* pSTPad, byte[] cert, string devicePassword) { return pSTPad->Session.RSASetEncryptionCert(cert, devicePassword); }
        internal static int RSAGetEncryptionCertId(CSTPad* pSTPad, out string id) { return pSTPad->Session.RSAGetEncryptionCertId(out id); }
        internal static int RSAGetSignData(CSTPad* pSTPad, CBytearray* buffer, int options) { return pSTPad->Session.RSAGetSignData(buffer, options); }
        /// <summary>
        /// extraData is passed by reference, so the session can read the caller's value and replace
        /// it.
        /// </summary>
        internal static int RSADecryptSignData(CSTPad* pSTPad, CBytearray* buffer, byte[] encrypted, byte[] cert, string password, ref int extraData) { return pSTPad->Session.RSADecryptSignData(buffer, encrypted, cert, password, ref extraData); }
        internal static int RSASetSignPassword(CSTPad* pSTPad, string newPassword, string oldPassword, int maxWrongEntries) { return pSTPad->Session.RSASetSignPassword(newPassword, oldPassword, maxWrongEntries); }
        internal static int RSAGetSignPasswordLength(CSTPad* pSTPad) { return pSTPad->Session.RSAGetSignPasswordLength(); }
        internal static void RSASetSignPasswordLength(CSTPad* pSTPad, int length) { pSTPad->Session.RSASetSignPasswordLength(length); }
        internal static int RSAExtractExtraData(CSTPad* pSTPad, CSTPad.hashAlgo algorithm, byte[] signData) { return pSTPad->Session.RSAExtractExtraData(algorithm, signData); }

        /// <summary>
        /// Mirror-window forwarders call the CSTPadCtrl object directly rather than a session, and
        /// take no lock. The flags word is passed whole here, unlike in the pad's DeviceOpen, and
        /// the reserved pointer is replaced by 0.
        /// </summary>
        internal static int CtrlDeviceOpen(CSTPadCtrl* pSTPadCtrl, int index, uint flags, void* reserved) { return pSTPadCtrl->STPadCtrlDeviceOpen(index, flags, 0); }
        internal static int CtrlDeviceClose(CSTPadCtrl* pSTPadCtrl, int index) { return pSTPadCtrl->STPadCtrlDeviceClose(index); }
        internal static int CtrlDisplayErase(CSTPadCtrl* pSTPadCtrl) { return pSTPadCtrl->STPadCtrlDisplayErase(); }
        /// <summary>
        /// The names differ from the native methods: SignatureConfirm and SignatureCancel map to
        /// STPadCtrlSignConfirm and STPadCtrlSignCancel.
        /// </summary>
        internal static int CtrlSignatureConfirm(CSTPadCtrl* pSTPadCtrl) { return pSTPadCtrl->STPadCtrlSignConfirm(); }
        internal static int CtrlSignatureCancel(CSTPadCtrl* pSTPadCtrl, CSTPad.eraseOption erase) { return pSTPadCtrl->STPadCtrlSignCancel(erase); }
    }
}
