/*
 * Wraps a native pad object behind managed methods and events. The constructor creates it with a
 * static callback and a weak handle to this instance; native events return through Callback, which
 * recovers the instance, decodes 32-bit values with ReadData and raises the matching event. Most
 * methods bracket one native function with BeginCall and EndCall and turn an error return into
 * STPadException, through Call or, for byte results, CallWithBuffer, which owns a native byte
 * array for one call. SecureString and certificate overloads convert their arguments and delegate.
 * DisposeUnmanaged destroys the object and frees both handles once.
 */
using System;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Runtime.InteropServices;
using System.Security;
using System.Security.Cryptography.X509Certificates;

namespace obsanor.STPadLibNet
{
    /// <summary>The members of STPadLib that create, release and call the native pad object.</summary>
    public partial class STPadLib
    {
        // Native event ids of the pad's callback.
        private const int EventDeviceDisconnected = 0;
        private const int EventSensorHotSpotPressed = 1;
        private const int EventSensorTimeoutOccured = 2;
        private const int EventDisplayScrollPosChanged = 3;
        private const int EventSignatureDataReceived = 4;

        /// <summary>Creates the native pad object and registers for its events.</summary>
        public STPadLib()
        {
            unsafe
            {
                // Callback is static, so this delegate references no instance and holding it does
                // not keep the STPadLib alive.
                STPadNativeCallback callback = Callback;
                // The strong handle keeps the delegate reachable, and so its native entry point
                // callable, until DisposeUnmanaged frees it.
                m_gchCallback = GCHandle.Alloc(callback);
                // A weak handle: its IntPtr is handed to the native object and comes back as
                // pCustomPar in Callback, yet it does not stop this instance from being collected.
                m_gchThis = GCHandle.Alloc(this, GCHandleType.Weak);
                m_pSTPad = NativeMethods.CreateSTPad(callback, GCHandle.ToIntPtr(m_gchThis));
                // On failure both handles are freed before throwing, since the constructor's
                // exception leaves no instance for Dispose to clean up.
                if (m_pSTPad == null)
                {
                    m_gchCallback.Free();
                    m_gchThis.Free();
                    throw new STPadException(-118);
                }
            }
        }

        /// <summary>
        /// Native code calls this with an event id and a block of nDataSize bytes. If the weak
        /// handle's target has been collected, or is not an STPadLib, the event is dropped; ids
        /// outside 0 to 4 fall through the switch and raise nothing.
        /// </summary>
        private static void Callback(int nEvent, IntPtr pData, int nDataSize, IntPtr pCustomPar)
        {
            STPadLib stPadLib = GCHandle.FromIntPtr(pCustomPar).Target as STPadLib;
            if (stPadLib == null)
                return;
            switch (nEvent)
            {
                case EventDeviceDisconnected:
                    stPadLib.raise_DeviceDisconnected(stPadLib, new DeviceDisconnectedEventArgs(ReadData(pData, nDataSize, 0)));
                    break;
                case EventSensorHotSpotPressed:
                    stPadLib.raise_SensorHotSpotPressed(stPadLib, new SensorHotSpotPressedEventArgs(ReadData(pData, nDataSize, 0)));
                    break;
                case EventSensorTimeoutOccured:
                    stPadLib.raise_SensorTimeoutOccured(stPadLib, new SensorTimeoutOccuredEventArgs(ReadData(pData, nDataSize, 0)));
                    break;
                case EventDisplayScrollPosChanged:
                    // Slot 0 becomes the x and slot 1 the y scroll position.
                    stPadLib.raise_DisplayScrollPosChanged(stPadLib, new DisplayScrollPosChangedEventArgs(ReadData(pData, nDataSize, 0), ReadData(pData, nDataSize, 1)));
                    break;
                case EventSignatureDataReceived:
                    // The four slots map in order to x, y, pressure and timestamp; with nDataSize
                    // 8 only x and y are read, and pressure and timestamp are 0.
                    stPadLib.raise_SignatureDataReceived(stPadLib, new SignatureDataReceivedEventArgs(ReadData(pData, nDataSize, 0), ReadData(pData, nDataSize, 1), ReadData(pData, nDataSize, 2), ReadData(pData, nDataSize, 3)));
                    break;
            }
        }

        /// <summary>
        /// Slot index sits at byte offset index * 4 and is read only if the block reaches its end:
        /// index 2 needs nDataSize of at least 12 and is read at offset 8, while a smaller block
        /// yields 0 instead of reading past it.
        /// </summary>
        private static int ReadData(IntPtr pData, int nDataSize, int index)
        {
            return (index + 1) * 4 <= nDataSize ? Marshal.ReadInt32(pData, index * 4) : 0;
        }

        private void DisposeManaged()
        {
            // No managed resources of its own: the native object is released the same way.
            DisposeUnmanaged();
        }

        private void DisposeUnmanaged()
        {
            unsafe
            {
                // The flag is set before anything is destroyed, so a second call returns at once.
                if (m_bDisposed)
                    return;
                m_bDisposed = true;
                // Both native pointers are cleared after the object is destroyed, so later calls
                // pass null rather than a freed address.
                NativeMethods.DestroySTPad(m_pSTPad);
                m_pSTPad = null;
                m_pSTPadCtrl = null;
                if (m_gchCallback.IsAllocated)
                    m_gchCallback.Free();
                if (m_gchThis.IsAllocated)
                    m_gchThis.Free();
            }
        }

        /// <summary>Disposes an instance the control created for itself.</summary>
        internal void DisposeInternal()
        {
            Dispose();
        }

        /// <summary>
        /// The single point where an error code becomes an exception; the code stays available as
        /// STPadException.ErrorCode.
        /// </summary>
        internal Exception CreateException(int errorCode)
        {
            return new STPadException(errorCode);
        }

        private unsafe HBITMAP__* CreateHbitmapFromBitmap(Bitmap bitmap, Color background)
        {
            // Null is rejected before GetHbitmap, which creates a GDI bitmap with transparent
            // pixels blended onto background; the caller receives that handle and owns its
            // release.
            if (bitmap == null)
                throw new ArgumentNullException("bitmap");
            return (HBITMAP__*)bitmap.GetHbitmap(background).ToPointer();
        }

        private unsafe byte[] CreateArrayFromBuffer(CBytearray* pbtarrBuffer)
        {
            // Called by CallWithBuffer before the buffer is destroyed, so the bytes are read while
            // the native array still exists.
            return pbtarrBuffer->GetData();
        }

        private static string ToUnsecureString(SecureString value)
        {
            if (value == null)
                return null;
            // The unmanaged UTF-16 copy is zeroed and freed in finally even if conversion throws;
            // the managed string returned is an ordinary string and is not zeroed.
            IntPtr p = Marshal.SecureStringToGlobalAllocUnicode(value);
            try
            {
                return Marshal.PtrToStringUni(p);
            }
            finally
            {
                Marshal.ZeroFreeGlobalAllocUnicode(p);
            }
        }

        private static SecureString ToSecureString(string value)
        {
            if (value == null)
                return null;
            SecureString s = new SecureString();
            foreach (char c in value)
                s.AppendChar(c);
            // Made read-only so a receiver cannot change the characters; null input returns null
            // rather than an empty SecureString.
            s.MakeReadOnly();
            return s;
        }

        private static byte[] ReadCert(string cert)
        {
            // cert is a file path read whole; null passes null on as the certificate data, and a
            // missing file throws here before any native call.
            return cert == null ? null : File.ReadAllBytes(cert);
        }

        /// <summary>Runs a native call that fills a byte buffer and returns the bytes.</summary>
        private unsafe byte[] CallWithBuffer(Func<IntPtr, int> call)
        {
            // Created before the try, so if creation throws there is nothing to destroy; once
            // created, finally destroys it on every path.
            CBytearray* pBuffer = NativeMethods.CreateBytearray();
            try
            {
                NativeMethods.BeginCall(m_pSTPad);
                // The buffer goes through the lambda as IntPtr because a pointer type cannot be a
                // generic type argument; each caller casts it back to CBytearray*.
                int lReturn = call((IntPtr)pBuffer);
                NativeMethods.EndCall(m_pSTPad);
                // Only negative codes are errors; zero and positive returns fall through to
                // reading the buffer.
                if (lReturn < 0)
                    throw CreateException(lReturn);
                return CreateArrayFromBuffer(pBuffer);
            }
            finally
            {
                NativeMethods.DestroyBytearray(pBuffer);
            }
        }

        /// <summary>
        /// Returns the native result unchanged when it is zero or positive, so 3 comes back as 3,
        /// while -1 throws an STPadException with ErrorCode -1.
        /// </summary>
        private unsafe int Call(Func<int> call)
        {
            NativeMethods.BeginCall(m_pSTPad);
            int lReturn = call();
            NativeMethods.EndCall(m_pSTPad);
            if (lReturn < 0)
                throw CreateException(lReturn);
            return lReturn;
        }

        //---------------------------- control
        /// <summary>Gets or sets the name of the application that uses the pad.</summary>
        public string ControlAppName
        {
            // Both accessors bracket the native call but have no return code to check, so no
            // STPadException comes from them.
            get { unsafe { NativeMethods.BeginCall(m_pSTPad); string s = NativeMethods.GetAppName(m_pSTPad); NativeMethods.EndCall(m_pSTPad); return s; } }
            set { unsafe { NativeMethods.BeginCall(m_pSTPad); NativeMethods.SetAppName(m_pSTPad, value); NativeMethods.EndCall(m_pSTPad); } }
        }

        /// <summary>Gets the version of the pad library.</summary>
        public string ControlVersion
        {
            get { unsafe { NativeMethods.BeginCall(m_pSTPad); string s = NativeMethods.GetVersion(m_pSTPad); NativeMethods.EndCall(m_pSTPad); return s; } }
        }

        /// <summary>Sets the log directory path.</summary>
        public void ControlSetLogDirectory(string path, LogFlag options)
        {
            // The enum is passed as its int value; the result is discarded once Call has checked
            // it.
            unsafe { Call(() => NativeMethods.SetLogDirectory(m_pSTPad, path, (int)options)); }
        }

        //---------------------------- device
        public int DeviceSetComPort(string portList)
        {
            unsafe { return Call(() => NativeMethods.DeviceSetComPort(m_pSTPad, portList)); }
        }

        public string DeviceGetIPAddress(int index)
        {
            // A lambda cannot capture an out parameter, so the native result lands in a local that
            // is returned after Call succeeds; on an error Call throws and nothing is returned.
            unsafe { string address = null; Call(() => NativeMethods.DeviceGetIPAddress(m_pSTPad, index, out address)); return address; }
        }

        /// <summary>
        /// serial and type are out parameters, which a lambda cannot assign, so Call's steps are
        /// repeated inline.
        /// </summary>
        public void DeviceGetInfo(out string serial, out int type, int index)
        {
            unsafe
            {
                NativeMethods.BeginCall(m_pSTPad);
                int lReturn = NativeMethods.DeviceGetInfo(m_pSTPad, out serial, out type, index);
                NativeMethods.EndCall(m_pSTPad);
                if (lReturn < 0)
                    throw CreateException(lReturn);
            }
        }

        public string DeviceGetVersion(int index)
        {
            unsafe { string version = null; Call(() => NativeMethods.DeviceGetVersion(m_pSTPad, index, out version)); return version; }
        }

        [Obsolete("Please use DeviceDisableFeature(SecureString feature)")]
        public int DeviceDisableFeature(string feature)
        {
            unsafe { return Call(() => NativeMethods.DeviceDisableFeature(m_pSTPad, feature)); }
        }

        public int DeviceDisableFeature(SecureString feature)
        {
            // The SecureString is converted before the lambda, so the native call receives a plain
            // string; null becomes null.
            string s = ToUnsecureString(feature);
            unsafe { return Call(() => NativeMethods.DeviceDisableFeature(m_pSTPad, s)); }
        }

        [Obsolete("Please use DeviceSetPassword(SecureString key, SecureString currentPassword, SecureString newPassword)")]
        public int DeviceSetPassword(string key, string currentPassword, string newPassword)
        {
            unsafe { return Call(() => NativeMethods.DeviceSetPassword(m_pSTPad, key, currentPassword, newPassword)); }
        }

        /// <summary>
        /// Unlike the obsolete string overload, this one discards the non-negative result and
        /// returns nothing.
        /// </summary>
        public void DeviceSetPassword(SecureString key, SecureString currentPassword, SecureString newPassword)
        {
            string k = ToUnsecureString(key), c = ToUnsecureString(currentPassword), n = ToUnsecureString(newPassword);
            unsafe { Call(() => NativeMethods.DeviceSetPassword(m_pSTPad, k, c, n)); }
        }

        //---------------------------- display
        public void DisplaySetFont(Font font)
        {
            if (font == null)
                throw new ArgumentNullException("font");
            // The font is passed as family name, size in points and its FontStyle bits as an int,
            // so Bold | Italic arrives as 3.
            unsafe { Call(() => NativeMethods.DisplaySetFont(m_pSTPad, font.FontFamily.Name, font.SizeInPoints, (int)font.Style)); }
        }

        public int DisplaySetText(int xPos, int yPos, TextAlignment alignment, string text)
        {
            unsafe { return Call(() => NativeMethods.DisplaySetText(m_pSTPad, xPos, yPos, (int)alignment, text)); }
        }

        public int DisplaySetTextInRect(int left, int top, int width, int height, TextAlignment alignment, string text, TextFlag options)
        {
            unsafe { return Call(() => NativeMethods.DisplaySetTextInRect(m_pSTPad, left, top, width, height, (int)alignment, text, (int)options)); }
        }

        public void DisplaySetImageFromFile(int xPos, int yPos, string path)
        {
            // A missing or unreadable file throws from the Bitmap constructor before anything
            // reaches the pad; the bitmap is disposed once DisplaySetImage returns.
            using (Bitmap bitmap = new Bitmap(path))
                DisplaySetImage(xPos, yPos, bitmap);
        }

        public void DisplayGetScrollPos(out int xPos, out int yPos)
        {
            unsafe
            {
                NativeMethods.BeginCall(m_pSTPad);
                // Same inline pattern as DeviceGetInfo, because xPos and yPos are out parameters.
                int lReturn = NativeMethods.DisplayGetScrollPos(m_pSTPad, out xPos, out yPos);
                NativeMethods.EndCall(m_pSTPad);
                if (lReturn < 0)
                    throw CreateException(lReturn);
            }
        }

        public int DisplayGetStandbyId(out string id)
        {
            unsafe
            {
                NativeMethods.BeginCall(m_pSTPad);
                // Returns the non-negative code as well as the id; a negative code throws before
                // returning.
                int lReturn = NativeMethods.DisplayGetStandbyId(m_pSTPad, out id);
                NativeMethods.EndCall(m_pSTPad);
                if (lReturn < 0)
                    throw CreateException(lReturn);
                return lReturn;
            }
        }

        public void DisplaySetStandbyImageFromFile(string path)
        {
            using (Bitmap bitmap = new Bitmap(path))
                DisplaySetStandbyImage(bitmap);
        }

        public void DisplaySetStandbyImageFromFileEx(string path, int duration)
        {
            using (Bitmap bitmap = new Bitmap(path))
                DisplaySetStandbyImageEx(bitmap, duration);
        }

        public int DisplayConfigSlideShow(string slideList, int duration)
        {
            // The single duration is turned into text because the native call takes a list string,
            // so 3000 is passed as "3000"; the Ex overload passes its list through as given.
            unsafe { return Call(() => NativeMethods.DisplayConfigSlideShow(m_pSTPad, slideList, duration.ToString())); }
        }

        public int DisplayConfigSlideShowEx(string slideList, string durationList)
        {
            unsafe { return Call(() => NativeMethods.DisplayConfigSlideShow(m_pSTPad, slideList, durationList)); }
        }

        public Bitmap DisplaySaveImageAsStream(DisplayImageFlag options)
        {
            // The MemoryStream is left open because a Bitmap created from a stream needs that
            // stream for as long as the bitmap is used.
            unsafe { return new Bitmap(new MemoryStream(CallWithBuffer(p => NativeMethods.DisplaySaveImage(m_pSTPad, (CBytearray*)p, (int)options)))); }
        }

        public void DisplaySaveImageAsFile(string path, ImageFormat fileType, DisplayImageFlag options)
        {
            // The bitmap is disposed after saving, so only the file remains.
            using (Bitmap bitmap = DisplaySaveImageAsStream(options))
                bitmap.Save(path, fileType);
        }

        //---------------------------- PDF
        [Obsolete("Please use PDFLoad(String document, SecureString password)")]
        public void PDFLoad(string document, string password)
        {
            PDFLoadInternal(null, document, password);
        }

        public void PDFLoad(string document, SecureString password)
        {
            PDFLoadInternal(null, document, ToUnsecureString(password));
        }

        [Obsolete("Please use PDFLoad(byte[] document, SecureString password)")]
        public void PDFLoad(byte[] document, string password)
        {
            PDFLoadInternal(document, null, password);
        }

        public void PDFLoad(byte[] document, SecureString password)
        {
            PDFLoadInternal(document, null, ToUnsecureString(password));
        }

        /// <summary>
        /// As called by the PDFLoad overloads, one of data and path is null: path overloads pass
        /// null data and byte-array overloads pass a null path.
        /// </summary>
        private void PDFLoadInternal(byte[] data, string path, string password)
        {
            unsafe
            {
                NativeMethods.BeginCall(m_pSTPad);
                int lReturn = NativeMethods.PDFLoad(m_pSTPad, data, path, password);
                NativeMethods.EndCall(m_pSTPad);
                // Any nonzero return is an error here, unlike Call, which accepts positive values.
                if (lReturn != 0)
                    throw CreateException(lReturn);
            }
        }

        public int PDFAddImageFromFile(int page, int left, int top, string path)
        {
            // The bitmap is disposed after PDFAddImage returns its result.
            using (Bitmap bitmap = new Bitmap(path))
                return PDFAddImage(page, left, top, bitmap);
        }

        //---------------------------- signature
        public Bitmap SignatureSaveAsStreamEx(int resolution, int width, int height, int penWidth, Color penColor, SignatureImageFlag options)
        {
            // The colour is packed with red in the low byte, green in bits 8 to 15 and blue in
            // bits 16 to 23, with alpha dropped: R 255, G 0, B 128 gives 0x008000FF.
            uint color = (uint)penColor.R | ((uint)penColor.B << 16) | ((uint)penColor.G << 8);
            unsafe { return new Bitmap(new MemoryStream(CallWithBuffer(p => NativeMethods.SignatureSaveAsStream(m_pSTPad, (CBytearray*)p, resolution, width, height, penWidth, color, (int)options)))); }
        }

        public void SignatureSaveAsFileEx(string path, int resolution, int width, int height, ImageFormat fileType, int penWidth, Color penColor, SignatureImageFlag options)
        {
            // Delegates to the stream version, then saves the bitmap in fileType and disposes it.
            using (Bitmap bitmap = SignatureSaveAsStreamEx(resolution, width, height, penWidth, penColor, options))
                bitmap.Save(path, fileType);
        }

        public void SignatureGetBounds(out int left, out int top, out int right, out int bottom, SignatureBoundsOption options)
        {
            unsafe
            {
                NativeMethods.BeginCall(m_pSTPad);
                // Four out parameters rule out a lambda, so the call is bracketed inline.
                int lReturn = NativeMethods.SignatureGetBounds(m_pSTPad, out left, out top, out right, out bottom, (int)options);
                NativeMethods.EndCall(m_pSTPad);
                if (lReturn < 0)
                    throw CreateException(lReturn);
            }
        }

        public byte[] SignatureGetSignData()
        {
            unsafe { return CallWithBuffer(p => NativeMethods.SignatureGetSignData(m_pSTPad, (CBytearray*)p)); }
        }

        public byte[] SignatureGetIsoData(IsoDataFlag options, byte[] customData, int customDataBlocks)
        {
            // customData and customDataBlocks go to the native call unchanged.
            unsafe { return CallWithBuffer(p => NativeMethods.SignatureGetIsoData(m_pSTPad, (CBytearray*)p, (int)options, customData, customDataBlocks)); }
        }

        //---------------------------- sensor
        public int SensorAddKeypadHotSpot(int left, int top, int width, int height, SecureString chars)
        {
            string s = ToUnsecureString(chars);
            unsafe { return Call(() => NativeMethods.SensorAddKeypadHotSpot(m_pSTPad, left, top, width, height, s)); }
        }

        public int SensorGetKeypadEntries(out SecureString entries, int maxEntries)
        {
            unsafe
            {
                string s;
                NativeMethods.BeginCall(m_pSTPad);
                int lReturn = NativeMethods.SensorGetKeypadEntries(m_pSTPad, out s, maxEntries);
                NativeMethods.EndCall(m_pSTPad);
                if (lReturn < 0)
                    throw CreateException(lReturn);
                // The native string is wrapped as a read-only SecureString only after a successful
                // call; a negative code throws first.
                entries = ToSecureString(s);
                return lReturn;
            }
        }

        //---------------------------- RSA
        public void RSAGenerateSigningCertPw(int keyLen, int validity, string devicePassword)
        {
            unsafe { Call(() => NativeMethods.RSAGenerateSigningCert(m_pSTPad, keyLen, validity, devicePassword)); }
        }

        public void RSAGenerateSigningCertPw(int keyLen, int validity, SecureString devicePassword)
        {
            // Like the other SecureString overloads below, converts with ToUnsecureString and
            // delegates to the string overload, so null stays null.
            RSAGenerateSigningCertPw(keyLen, validity, ToUnsecureString(devicePassword));
        }

        public void RSASetSigningCertPw(string cert, string password, string devicePassword)
        {
            // The certificate file's bytes go to the pad together with its password and the device
            // password.
            byte[] data = ReadCert(cert);
            unsafe { Call(() => NativeMethods.RSASetSigningCert(m_pSTPad, data, password, devicePassword)); }
        }

        public void RSASetSigningCertPw(string cert, SecureString password, SecureString devicePassword)
        {
            RSASetSigningCertPw(cert, ToUnsecureString(password), ToUnsecureString(devicePassword));
        }

        public void RSASetSigningCertPw(X509Certificate2 cert, string password, string devicePassword)
        {
            // The certificate is exported as PKCS#12, including its private key when that is
            // exportable, protected by password, and the same password is handed on so the pad can
            // open it; a null cert sends null data.
            byte[] data = cert == null ? null : cert.Export(X509ContentType.Pkcs12, password);
            unsafe { Call(() => NativeMethods.RSASetSigningCert(m_pSTPad, data, password, devicePassword)); }
        }

        public void RSASetSigningCertPw(X509Certificate2 cert, SecureString password, SecureString devicePassword)
        {
            RSASetSigningCertPw(cert, ToUnsecureString(password), ToUnsecureString(devicePassword));
        }

        public object RSASaveSigningCertAsStream(CertType type)
        {
            // Returns the byte[] from CallWithBuffer typed as object, which
            // RSASaveSigningCertAsFile casts back.
            unsafe { return CallWithBuffer(p => NativeMethods.RSASaveSigningCert(m_pSTPad, (CBytearray*)p, (int)type)); }
        }

        public void RSASaveSigningCertAsFile(string path, CertType type)
        {
            File.WriteAllBytes(path, (byte[])RSASaveSigningCertAsStream(type));
        }

        public void RSASetHash(byte[] data, HashAlgo algorithm, HashFlag options)
        {
            unsafe
            {
                NativeMethods.BeginCall(m_pSTPad);
                // The wrapper's HashAlgo is cast straight to the native enum, so both must share
                // values; any nonzero return throws, as in PDFLoadInternal.
                int lReturn = NativeMethods.RSASetHash(m_pSTPad, data, (CSTPad.hashAlgo)algorithm, (int)options);
                NativeMethods.EndCall(m_pSTPad);
                if (lReturn != 0)
                    throw CreateException(lReturn);
            }
        }

        public byte[] RSACreateDisplayHash(HashAlgo algorithm, DisplayTarget source)
        {
            unsafe { return CallWithBuffer(p => NativeMethods.RSACreateDisplayHash(m_pSTPad, (CBytearray*)p, (CSTPad.hashAlgo)algorithm, (int)source)); }
        }

        public Bitmap RSACreateHashedImage(byte[] imageData, Color backColor, int nModelType)
        {
            // Packed the same way as the pen colour in SignatureSaveAsStreamEx, with red in the
            // low byte and blue in bits 16 to 23.
            uint color = (uint)backColor.R | ((uint)backColor.B << 16) | ((uint)backColor.G << 8);
            unsafe { return new Bitmap(new MemoryStream(CallWithBuffer(p => NativeMethods.RSACreateHashedImage(m_pSTPad, (CBytearray*)p, imageData, color, nModelType)))); }
        }

        public byte[] RSASign(RSAScheme scheme, HashValue hashValue, SignFlag options)
        {
            // The password-free form passes null as the sign password.
            return RSASignInternal(scheme, hashValue, options, null);
        }

        public byte[] RSASignPw(RSAScheme scheme, HashValue hashValue, SignFlag options, SecureString signPassword)
        {
            return RSASignInternal(scheme, hashValue, options, ToUnsecureString(signPassword));
        }

        private byte[] RSASignInternal(RSAScheme scheme, HashValue hashValue, SignFlag options, string signPassword)
        {
            unsafe { return CallWithBuffer(p => NativeMethods.RSASign(m_pSTPad, (CBytearray*)p, (int)scheme, (int)hashValue, (int)options, signPassword)); }
        }

        public void RSASetEncryptionCertPw(string cert, string devicePassword)
        {
            byte[] data = ReadCert(cert);
            unsafe { Call(() => NativeMethods.RSASetEncryptionCert(m_pSTPad, data, devicePassword)); }
        }

        public void RSASetEncryptionCertPw(string cert, SecureString devicePassword)
        {
            RSASetEncryptionCertPw(cert, ToUnsecureString(devicePassword));
        }

        public void RSASetEncryptionCertPw(X509Certificate2 cert, string devicePassword)
        {
            // Only the DER-encoded certificate is sent, without any private key, unlike the
            // PKCS#12 export used for signing certificates.
            byte[] data = cert == null ? null : cert.RawData;
            unsafe { Call(() => NativeMethods.RSASetEncryptionCert(m_pSTPad, data, devicePassword)); }
        }

        public void RSASetEncryptionCertPw(X509Certificate2 cert, SecureString devicePassword)
        {
            RSASetEncryptionCertPw(cert, ToUnsecureString(devicePassword));
        }

        /// <summary>Removes the encryption certificate, protected by the device password.</summary>
        public void RSASetEncryptionCertPw(string devicePassword)
        {
            unsafe { Call(() => NativeMethods.RSASetEncryptionCert(m_pSTPad, null, devicePassword)); }
        }

        public void RSASetEncryptionCertPw(SecureString devicePassword)
        {
            RSASetEncryptionCertPw(ToUnsecureString(devicePassword));
        }

        public string RSAGetEncryptionCertId()
        {
            // Uses the same local-variable pattern as DeviceGetIPAddress for the out result.
            unsafe { string id = null; Call(() => NativeMethods.RSAGetEncryptionCertId(m_pSTPad, out id)); return id; }
        }

        public byte[] RSAGetSignData(SignDataGetFlag options)
        {
            unsafe { return CallWithBuffer(p => NativeMethods.RSAGetSignData(m_pSTPad, (CBytearray*)p, (int)options)); }
        }

        [Obsolete("Please use RSADecryptSignData(byte[] encrypted, String cert, SecureString password, SignDataDecryptFlag extraData)")]
        public byte[] RSADecryptSignData(byte[] encrypted, string cert, string password, ref SignDataDecryptFlag extraData)
        {
            return RSADecryptSignDataInternal(encrypted, ReadCert(cert), password, ref extraData);
        }

        public byte[] RSADecryptSignData(byte[] encrypted, string cert, SecureString password, ref SignDataDecryptFlag extraData)
        {
            return RSADecryptSignDataInternal(encrypted, ReadCert(cert), ToUnsecureString(password), ref extraData);
        }

        [Obsolete("Please use RSADecryptSignData(byte[] encrypted, X509Certificate2 cert, SecureString password, SignDataDecryptFlag extraData)")]
        public byte[] RSADecryptSignData(byte[] encrypted, X509Certificate2 cert, string password, ref SignDataDecryptFlag extraData)
        {
            // The export is protected by the given password, and that password is passed on with
            // it for the native decryption.
            return RSADecryptSignDataInternal(encrypted, cert == null ? null : cert.Export(X509ContentType.Pkcs12, password), password, ref extraData);
        }

        public byte[] RSADecryptSignData(byte[] encrypted, X509Certificate2 cert, SecureString password, ref SignDataDecryptFlag extraData)
        {
            string pw = ToUnsecureString(password);
            return RSADecryptSignDataInternal(encrypted, cert == null ? null : cert.Export(X509ContentType.Pkcs12, pw), pw, ref extraData);
        }

        private byte[] RSADecryptSignDataInternal(byte[] encrypted, byte[] cert, string password, ref SignDataDecryptFlag extraData)
        {
            // extraData makes a round trip through an int local because the lambda cannot capture
            // a ref parameter; the native call may change it, and it is written back only after
            // success, so a thrown error leaves the caller's value as it was.
            int flag = (int)extraData;
            byte[] result;
            unsafe { result = CallWithBuffer(p => NativeMethods.RSADecryptSignData(m_pSTPad, (CBytearray*)p, encrypted, cert, password, ref flag)); }
            extraData = (SignDataDecryptFlag)flag;
            return result;
        }

        public void RSASetSignPassword(SecureString newPassword, SecureString oldPassword, int maxWrongEntries)
        {
            // Both passwords are converted before the call; maxWrongEntries is passed as given.
            string n = ToUnsecureString(newPassword), o = ToUnsecureString(oldPassword);
            unsafe { Call(() => NativeMethods.RSASetSignPassword(m_pSTPad, n, o, maxWrongEntries)); }
        }

        public ExtraData RSAExtractExtraData(HashAlgo hash2Algorithm, byte[] signData)
        {
            unsafe { Call(() => NativeMethods.RSAExtractExtraData(m_pSTPad, (CSTPad.hashAlgo)hash2Algorithm, signData)); }
            return new ExtraData();
        }
    }
}
