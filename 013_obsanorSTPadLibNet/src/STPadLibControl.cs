/*
 * Wraps a signature pad library object in a Windows Forms user control that also drives a native
 * rendering object through a raw pointer. Most public members forward to an STPadLib obtained
 * through GetSTPadLib, which creates and owns one on first use if none was assigned. A smaller set
 * calls the native control directly inside its critical section and turns negative results into
 * exceptions: open, close, erase, confirm, cancel, colours, pen and hotspot mode.
 * ControlSetSTPadLib links the two sides by moving event subscriptions, copying cached UI settings
 * and registering the native control with the library. Library events are re-raised with the
 * control as sender, and mouse and visibility events feed back into the native object.
 */
using System;
using System.Drawing.Imaging;
using System.Security;
using System.Windows.Forms;
using System.Drawing;
using System.Runtime.InteropServices;
using System.Runtime.ExceptionServices;
using System.ComponentModel;
using System.Security.Cryptography.X509Certificates;
using System.Security.Cryptography;

namespace obsanor.STPadLibNet
{
	public partial class STPadLibControl : UserControl
	{
		private Container m_Components;
		/// <summary>
		/// Native control object that every GetSTPadCtrl call reads. Once it is null, GetSTPadCtrl
		/// throws ObjectDisposedException, which the UI handlers and the ControlBackColor getter
		/// catch.
		/// </summary>
		private unsafe CSTPadCtrl* m_pSTPadCtrl;
		/// <summary>
		/// Library object that all forwarding members use. It stays null until ControlSetSTPadLib
		/// assigns one or GetSTPadLib creates one lazily.
		/// </summary>
		private STPadLib m_STPadLib;
		/// <summary>
		/// Callback recovers the control instance from a GCHandle that reaches it as pCustomPar.
		/// </summary>
		private GCHandle m_gchCallback;
		private GCHandle m_gchThis;

		// for pure UI properties this var is used if no STPadLib object is assigned
		// and each write is forwarded to STPadLib if assigned
		private string m_ControlAppName;
		/// <summary>
		/// Cached like m_ControlAppName, as are m_DisplayScrollSpeed and m_DisplayRotation. The
		/// getters fall back to them when no library is attached, GetSTPadLib copies them into a
		/// newly created library, and ControlSetSTPadLib overwrites them with an assigned library's
		/// values.
		/// </summary>
		private bool m_DeviceLedDefaultFlag;
		private int m_DisplayScrollSpeed;
		private int m_DisplayRotation;
		/// <summary>
		/// Only GetSTPadLib sets this to true, right after it creates the library.
		/// ControlSetSTPadLib resets it to false for every newly assigned object, and when it is
		/// true it disposes the old library on replacement.
		/// </summary>
		private bool m_bIsSTPadLibOwner; //true, if STPadLibInternal owns the NET wrapper object (STPadLib)

		/// <summary>
		/// Loads a cursor from a module's resources; the mouse handlers pass this assembly's module
		/// instance and a numeric resource id.
		/// </summary>
		[DllImport("user32.dll", CharSet = CharSet.Unicode)]
		private static extern IntPtr LoadCursorW(IntPtr hInstance, IntPtr lpCursorName);

#pragma warning disable 67
		/// <summary>
		/// The five public events are re-raised from the attached library's events by the private
		/// STPadLibControl_ handlers near the end of the class, with this control as sender.
		/// </summary>
		[Category("STPadLibControl"), Description("Called as soon as a device is disconnected through an external event.")]
		public event DeviceDisconnectedEventHandler DeviceDisconnected;


		/// <summary>
		/// Copies the delegate into a local before the null check, so an unsubscribe on another
		/// thread between check and call cannot lead to invoking null. The other raise_ methods
		/// follow the same pattern.
		/// </summary>
		protected void raise_DeviceDisconnected(object sender, DeviceDisconnectedEventArgs e)
		{
			DeviceDisconnectedEventHandler handler = DeviceDisconnected;
			if (handler != null)
				handler(sender, e);
		}

		[Category("STPadLibControl"), Description("Called as soon as the user lifts the pen off a hotspot.")]
		public event SensorHotSpotPressedEventHandler SensorHotSpotPressed;


		protected void raise_SensorHotSpotPressed(object sender, SensorHotSpotPressedEventArgs e)
		{
			SensorHotSpotPressedEventHandler handler = SensorHotSpotPressed;
			if (handler != null)
				handler(sender, e);
		}

		[Category("STPadLibControl"), Description("Called as soon as the timer started with SensorStartTimer() has expired.")]
		public event SensorTimeoutOccuredEventHandler SensorTimeoutOccured;


		protected void raise_SensorTimeoutOccured(object sender, SensorTimeoutOccuredEventArgs e)
		{
			SensorTimeoutOccuredEventHandler handler = SensorTimeoutOccured;
			if (handler != null)
				handler(sender, e);
		}

		[Category("STPadLibControl"), Description("Called as soon as the scroll position of the display contents has changed.")]
		public event DisplayScrollPosChangedEventHandler DisplayScrollPosChanged;


		protected void raise_DisplayScrollPosChanged(object sender, DisplayScrollPosChangedEventArgs e)
		{
			DisplayScrollPosChangedEventHandler handler = DisplayScrollPosChanged;
			if (handler != null)
				handler(sender, e);
		}

		[Category("STPadLibControl"), Description("Called when signature data is received from the pad.")]
		public event SignatureDataReceivedEventHandler SignatureDataReceived;

		protected void raise_SignatureDataReceived(object sender, SignatureDataReceivedEventArgs e)
		{
			SignatureDataReceivedEventHandler handler = SignatureDataReceived;
			if (handler != null)
				handler(sender, e);
		}
#pragma warning restore 67

		/// <summary>
		/// Swaps the library the control talks to and does nothing when the same reference is
		/// passed again, so repeated assignment does not double the event subscriptions. The old
		/// library is unhooked and told to drop the native control. Passing null leaves the control
		/// detached, and the next forwarding call through GetSTPadLib then creates a fresh library.
		/// </summary>
		public unsafe void ControlSetSTPadLib(STPadLib stPadLib)
		{
			STPadLib st = m_STPadLib;
			if (!object.ReferenceEquals(st, stPadLib))
			{
				if (st != null)
				{
					// stop listening and disconnect
					m_STPadLib.DeviceDisconnected -= STPadLibControl_DeviceDisconnected;
					m_STPadLib.SensorHotSpotPressed -= STPadLibControl_SensorHotSpotPressed;
					m_STPadLib.SensorTimeoutOccured -= STPadLibControl_SensorTimeoutOccured;
					m_STPadLib.DisplayScrollPosChanged -= STPadLibControl_DisplayScrollPosChanged;
					m_STPadLib.SignatureDataReceived -= STPadLibControl_SignatureDataReceived;
					m_STPadLib.SetSTPadCtrlObject(null);

					// For a library this control created, the native control drops its pad pointer
					// first and the library is then disposed. The old object must not be used
					// afterwards.
					if (m_bIsSTPadLibOwner)
					{
						GetSTPadCtrl()->SetSTPad(null);
						m_STPadLib.DisposeInternal();
					}
				}

				m_STPadLib = stPadLib;
				// Any object passed in from outside stays owned by the caller. GetSTPadLib sets
				// the flag to true after this call returns, for objects it created itself.
				m_bIsSTPadLibOwner = false;

				if (stPadLib != null)
				{
					// set event forwarding
					m_STPadLib.DeviceDisconnected += STPadLibControl_DeviceDisconnected;
					m_STPadLib.SensorHotSpotPressed += STPadLibControl_SensorHotSpotPressed;
					m_STPadLib.SensorTimeoutOccured += STPadLibControl_SensorTimeoutOccured;
					m_STPadLib.DisplayScrollPosChanged += STPadLibControl_DisplayScrollPosChanged;
					m_STPadLib.SignatureDataReceived += STPadLibControl_SignatureDataReceived;

					// set some property states
					m_ControlAppName = m_STPadLib.ControlAppName;
					m_DeviceLedDefaultFlag = m_STPadLib.DeviceLedDefaultFlag;
					m_DisplayScrollSpeed = m_STPadLib.DisplayScrollSpeed;
					m_DisplayRotation = m_STPadLib.DisplayRotation;

					// register control object
					GetSTPadCtrl()->SetSTPad((CSTPad*)m_STPadLib.GetPointer());
					m_STPadLib.SetSTPadCtrlObject(GetSTPadCtrl());
				}
				else
				{
					// Null was passed, so the native control is left without a pad.
					GetSTPadCtrl()->SetSTPad(null);
				}
			}
		}

		public void ControlSetLogDirectory(String path, LogFlag options)
		{
			// Forwards log settings to the library, creating one first if none is attached.
			GetSTPadLib().ControlSetLogDirectory(path, options);
		}
		/// <summary>
		/// Defaults the log options to LogFlag.STPadLibNet.
		/// </summary>
		public void ControlSetLogDirectory(String path)
		{
			GetSTPadLib().ControlSetLogDirectory(path, LogFlag.STPadLibNet);
		}
		/**
		 * Erases the internal display
		 */
		public unsafe void ControlErase()
		{
			// The native call runs between EnterCriticalSection and LeaveCriticalSection, and the
			// result is checked only after the section is left, so any exception is thrown outside
			// the lock. If GetSTPadCtrl throws on this line, nothing has been entered.
			GetSTPadCtrl()->EnterCriticalSection();
			int result = GetSTPadCtrl()->STPadCtrlErase();
			GetSTPadCtrl()->LeaveCriticalSection();
			if (result < 0)
			{
				// As in DeviceOpen, DeviceClose and DisplayErase, a negative result from erasing
				// is thrown to the caller.
				throw GetSTPadLib().CreateException(result);
			}
		}


		//--------------------STPadLibControl properties  start
		[Category("STPadLibControl"), Description("The name of the application that uses this control")]
		public string ControlAppName
		{
			get
			{
				// Reads the attached library's value without creating one; otherwise the cached
				// field is returned.
				STPadLib stPadLib = m_STPadLib;
				if (stPadLib != null)
					return stPadLib.ControlAppName;

				return m_ControlAppName;
			}
			set
			{
				// The cache is always updated, so the value survives until a library is created or
				// assigned; an attached library receives it as well.
				m_ControlAppName = value;
				STPadLib stPadLib = m_STPadLib;
				if (stPadLib != null)
					stPadLib.ControlAppName = value;
			}
		}


		[Browsable(false)]
		public string ControlVersion
		{
			get
			{
				// Reading this creates a library on first use, like every member that goes through
				// GetSTPadLib.
				return GetSTPadLib().ControlVersion;
			}
		}


		[Category("STPadLibControl"), Description("The background colour")]
		public unsafe System.Drawing.Color ControlBackColor
		{
			get
			{
				// If the native pointer is already null, the getter returns white instead of
				// throwing. This lets BackColor, which delegates here, still be read after
				// disposal.
				try
				{
					// The native colour has red in the low byte, green in the next byte and blue
					// in bits 16 to 23; for example 0x00563412 unpacks to R=0x12, G=0x34, B=0x56.
					// Alpha is not stored, so the returned colour is opaque.
					uint num = GetSTPadCtrl()->GetBackGroundColor();
					return Color.FromArgb((byte)num, (byte)(num >> 8), (byte)(num >> 16));
				}
				catch (ObjectDisposedException)
				{
				}
				return Color.White;
			}
			set
			{
				GetSTPadCtrl()->EnterCriticalSection();
				// Packs in the layout the getter expects: R=0x12, G=0x34, B=0x56 gives 0x12 |
				// 0x563400 = 0x00563412. The alpha of value is dropped.
				uint num = (((uint)value.B << 16) | ((uint)value.G << 8));
				GetSTPadCtrl()->SetBackGroundColor((uint)value.R | num);
				GetSTPadCtrl()->LeaveCriticalSection();
			}
		}


		[Category("STPadLibControl"), Description("The border colour")]
		public unsafe System.Drawing.Color ControlRectColor
		{
			get
			{
				// Same unpacking as ControlBackColor, but this getter lets ObjectDisposedException
				// escape once the native control is gone.
				uint num = GetSTPadCtrl()->GetRectColor();
				return Color.FromArgb((byte)num, (byte)(num >> 8), (byte)(num >> 16));
			}
			set
			{
				GetSTPadCtrl()->EnterCriticalSection();
				uint num = (((uint)value.B << 16) | ((uint)value.G << 8));
				GetSTPadCtrl()->SetRectColor((uint)value.R | num);
				GetSTPadCtrl()->LeaveCriticalSection();
			}
		}


		[Category("STPadLibControl"), Description("The colour in which the captured signature is rendered")]
		public unsafe System.Drawing.Color ControlPenColor
		{
			get
			{
				// Same red-low, blue-high unpacking as ControlBackColor.
				uint num = GetSTPadCtrl()->GetPenColor();
				return Color.FromArgb((byte)num, (byte)(num >> 8), (byte)(num >> 16));
			}
			set
			{
				GetSTPadCtrl()->EnterCriticalSection();
				// Same packing as the ControlBackColor setter; reading the property back yields
				// the colour with full alpha.
				uint num = (((uint)value.B << 16) | ((uint)value.G << 8));
				GetSTPadCtrl()->SetPenColor((uint)value.R | num);
				GetSTPadCtrl()->LeaveCriticalSection();
			}
		}


		[Category("STPadLibControl"), Description("The pen width with which the captured signature is rendered")]
		public unsafe int ControlPenWidth
		{
			get
			{
				return GetSTPadCtrl()->GetPenWidth();
			}
			set
			{
				GetSTPadCtrl()->EnterCriticalSection();
				// The width is narrowed to short, so out-of-range values wrap: 70000 becomes 4464.
				GetSTPadCtrl()->SetPenWidth((short)value);
				GetSTPadCtrl()->LeaveCriticalSection();
			}
		}


		[Category("STPadLibControl"), Description("The content of the window")]
		public unsafe MirrorMode ControlMirrorDisplay
		{
			get
			{
				// The native short is cast straight to MirrorMode. A native value with no matching
				// member still yields an enum value, just an unnamed one.
				return (MirrorMode)GetSTPadCtrl()->GetContent();
			}
			set
			{
				GetSTPadCtrl()->EnterCriticalSection();
				// Narrowed to short the same way as ControlPenWidth.
				GetSTPadCtrl()->SetContent((short)value);
				GetSTPadCtrl()->LeaveCriticalSection();
			}
		}


		public unsafe void ControlSetHotspotMode(HotSpotMode mode, int hotSpotId)
		{
			// Sets the hotspot mode on the native control under its lock, unlike
			// SensorSetHotspotMode, which goes through the library.
			GetSTPadCtrl()->EnterCriticalSection();
			GetSTPadCtrl()->SetHotspotMode((int)mode, hotSpotId);
			GetSTPadCtrl()->LeaveCriticalSection();
		}
		//-------------------STPadLibControl properties  end


		//----------------------STPadLibControl Device functions start

		public int DeviceSetComPort(string portList)
		{
			// Forwarded to the library, which GetSTPadLib creates on first use. The Device,
			// Display, PDF, Signature, Sensor and RSA wrappers that call GetSTPadLib behave the
			// same way.
			return GetSTPadLib().DeviceSetComPort(portList);

		}

		public int DeviceGetComPort(int index)
		{
			return GetSTPadLib().DeviceGetComPort(index);
		}

		public string DeviceGetIPAddress(int index)
		{
			return GetSTPadLib().DeviceGetIPAddress(index);
		}

		public int DeviceGetConnectionType(int index)
		{
			return GetSTPadLib().DeviceGetConnectionType(index);
		}

		public int DeviceGetCount()
		{
			return GetSTPadLib().DeviceGetCount();
		}

		public void DeviceGetInfo(out string serial, out int type, int index)
		{
			// Both out values are filled directly by the library call.
			GetSTPadLib().DeviceGetInfo(out serial, out type, index);

		}

		public string DeviceGetVersion(int index)
		{
			return GetSTPadLib().DeviceGetVersion(index);
		}

		public PadCapabilities DeviceGetCapabilities(int index)
		{
			return GetSTPadLib().DeviceGetCapabilities(index);
		}

		/// <summary>
		/// Opens the pad through the native control rather than the library. eraseDisplay is passed
		/// as 1 or 0, and a negative native result is turned into an exception by the library's
		/// CreateException.
		/// </summary>
		public unsafe void DeviceOpen(int index, [MarshalAs(UnmanagedType.U1)] bool eraseDisplay)
		{
			GetSTPadCtrl()->EnterCriticalSection();
			int result = GetSTPadCtrl()->STPadCtrlDeviceOpen(index, (eraseDisplay ? 1U : 0U), 0);
			GetSTPadCtrl()->LeaveCriticalSection();
			if (result < 0)
			{
				throw GetSTPadLib().CreateException(result);
			}
		}

		/// <summary>
		/// Defaults to erasing the display on open.
		/// </summary>
		public void DeviceOpen(int index)
		{
			DeviceOpen(index, true);
		}

		/// <summary>
		/// Same lock, call and check pattern as DeviceOpen, so a failing close throws.
		/// </summary>
		public unsafe void DeviceClose(int index)
		{
			GetSTPadCtrl()->EnterCriticalSection();
			int result = GetSTPadCtrl()->STPadCtrlDeviceClose(index);
			GetSTPadCtrl()->LeaveCriticalSection();
			if (result < 0)
			{
				throw GetSTPadLib().CreateException(result);
			}
		}

		public void DeviceSetLed(LedColorFlag ledColor)
		{
			GetSTPadLib().DeviceSetLed(ledColor);
		}

		public void DeviceStartService(int type)
		{
			GetSTPadLib().DeviceStartService(type);
		}


		public NFCMode DeviceGetNFCMode(int index)
		{
			return GetSTPadLib().DeviceGetNFCMode(index);
		}


		public void DeviceSetNFCMode(NFCMode mode, int index)
		{
			GetSTPadLib().DeviceSetNFCMode(mode, index);
		}


		/// <summary>
		/// Obsolete plain-string overload that stays callable but is hidden from IntelliSense; it
		/// forwards to the library's string overload.
		/// </summary>
		[Obsolete("Please use DeviceDisableFeature(SecureString feature)"), EditorBrowsable(EditorBrowsableState.Never)]
		public int DeviceDisableFeature(string feature)
		{
			return GetSTPadLib().DeviceDisableFeature(feature);
		}


		[EditorBrowsable(EditorBrowsableState.Never)]
		public int DeviceDisableFeature(SecureString feature)
		{
			return GetSTPadLib().DeviceDisableFeature(feature);
		}


		[Obsolete("Please use DeviceSetPassword(SecureString key, SecureString currentPassword, SecureString newPassword)"), EditorBrowsable(EditorBrowsableState.Never)]
		public int DeviceSetPassword(string key, string currentPassword, string newPassword)
		{
			return GetSTPadLib().DeviceSetPassword(key, currentPassword, newPassword);
		}


		[EditorBrowsable(EditorBrowsableState.Never)]
		public void DeviceSetPassword(SecureString key, SecureString currentPassword, SecureString newPassword)
		{
			GetSTPadLib().DeviceSetPassword(key, currentPassword, newPassword);
		}

		[Category("STPadLibControl"), Description("LED lights up green for a capture process")]
		public bool DeviceLedDefaultFlag
		{
			[return: MarshalAs(UnmanagedType.U1)]
			get
			{
				// Same cache-or-library rule as ControlAppName.
				STPadLib stPadLib = m_STPadLib;
				if (stPadLib != null)
					return stPadLib.DeviceLedDefaultFlag;

				return m_DeviceLedDefaultFlag;
			}
			[param: MarshalAs(UnmanagedType.U1)]
			set
			{
				m_DeviceLedDefaultFlag = value;
				STPadLib stPadLib = m_STPadLib;
				if (stPadLib != null)
					stPadLib.DeviceLedDefaultFlag = value;
			}
		}
		//----------------------STPadLibControl Device functions end

		//-------------------------Display functions start
		public DisplayTarget DisplaySetTarget(DisplayTarget target)
		{
			return GetSTPadLib().DisplaySetTarget(target);
		}


		/// <summary>
		/// Erases through the native control under its lock, while DisplayEraseRect goes through
		/// the library.
		/// </summary>
		public unsafe void DisplayErase()
		{
			GetSTPadCtrl()->EnterCriticalSection();
			int result = GetSTPadCtrl()->STPadCtrlDisplayErase();
			GetSTPadCtrl()->LeaveCriticalSection();
			if (result < 0)
			{
				throw GetSTPadLib().CreateException(result);
			}
		}


		public void DisplayEraseRect(int left, int top, int width, int height)
		{
			GetSTPadLib().DisplayEraseRect(left, top, width, height);
		}


		public void DisplaySetFont(Font font)
		{
			GetSTPadLib().DisplaySetFont(font);
		}


		public void DisplaySetFontColor(Color fontColor)
		{
			GetSTPadLib().DisplaySetFontColor(fontColor);
		}


		public int DisplaySetText(int xPos, int yPos, TextAlignment alignment, String text)
		{
			return GetSTPadLib().DisplaySetText(xPos, yPos, alignment, text);
		}


		public int DisplaySetTextInRect(int left, int top, int width, int height, TextAlignment alignment, String text, TextFlag options)
		{
			return GetSTPadLib().DisplaySetTextInRect(left, top, width, height, alignment, text, options);
		}

		/// <summary>
		/// Defaults the text options to TextFlag.None.
		/// </summary>
		public int DisplaySetTextInRect(int left, int top, int width, int height, TextAlignment alignment, String text)
		{
			return DisplaySetTextInRect(left, top, width, height, alignment, text, TextFlag.None);
		}

		/// <summary>
		/// This call and the other display content calls below go through the library, not the
		/// native control.
		/// </summary>
		public void DisplaySetImage(int xPos, int yPos, Bitmap bitmap)
		{
			GetSTPadLib().DisplaySetImage(xPos, yPos, bitmap);
		}


		public void DisplaySetImageFromFile(int xPos, int yPos, String path)
		{
			GetSTPadLib().DisplaySetImageFromFile(xPos, yPos, path);
		}


		public void DisplaySetPDF(int xPos, int yPos, int page, double scale, PdfFlag options)
		{
			GetSTPadLib().DisplaySetPDF(xPos, yPos, page, scale, options);
		}


		public int DisplaySetImageFromStore(DisplayTarget storeId)
		{
			return GetSTPadLib().DisplaySetImageFromStore(storeId);
		}


		public void DisplaySetOverlayRect(int left, int top, int width, int height)
		{
			GetSTPadLib().DisplaySetOverlayRect(left, top, width, height);
		}


		public void DisplaySetScrollPos(int xPos, int yPos)
		{
			GetSTPadLib().DisplaySetScrollPos(xPos, yPos);
		}


		public void DisplayGetScrollPos(out int xPos, out int yPos)
		{
			GetSTPadLib().DisplayGetScrollPos(out xPos, out yPos);
		}


		public int DisplayGetStandbyId(out String id)
		{
			return GetSTPadLib().DisplayGetStandbyId(out id);
		}


		public void DisplaySetStandbyImage(Bitmap bitmap)
		{
			GetSTPadLib().DisplaySetStandbyImage(bitmap);
		}


		public void DisplaySetStandbyImageEx(Bitmap bitmap, int duration)
		{
			GetSTPadLib().DisplaySetStandbyImageEx(bitmap, duration);
		}


		public void DisplaySetStandbyImageFromFile(String path)
		{
			GetSTPadLib().DisplaySetStandbyImageFromFile(path);
		}


		public void DisplaySetStandbyImageFromFileEx(String path, int duration)
		{
			GetSTPadLib().DisplaySetStandbyImageFromFileEx(path, duration);
		}


		public int DisplayConfigSlideShow(String slideList, int duration)
		{
			return GetSTPadLib().DisplayConfigSlideShow(slideList, duration);
		}


		public int DisplayConfigSlideShowEx(String slideList, String durationList)
		{
			return GetSTPadLib().DisplayConfigSlideShowEx(slideList, durationList);
		}


		public Bitmap DisplaySaveImageAsStream(DisplayImageFlag options)
		{
			return GetSTPadLib().DisplaySaveImageAsStream(options);
		}


		public void DisplaySaveImageAsFile(string path, ImageFormat fileType, DisplayImageFlag options)
		{
			GetSTPadLib().DisplaySaveImageAsFile(path, fileType, options);
		}


		public void DisplayConfigPen(int width, Color penColor)
		{
			GetSTPadLib().DisplayConfigPen(width, penColor);
		}


		public void DisplaySetBacklight(BacklightMode mode)
		{
			GetSTPadLib().DisplaySetBacklight(mode);
		}

		[Browsable(false)]
		public int DisplayWidth
		{
			get
			{
				// These read-only display metrics come from the library, which is created if
				// needed.
				return GetSTPadLib().DisplayWidth;
			}
		}

		[Browsable(false)]
		public int DisplayHeight
		{
			get
			{
				return GetSTPadLib().DisplayHeight;
			}
		}

		[Browsable(false)]
		public double DisplayResolution
		{
			get
			{
				return GetSTPadLib().DisplayResolution;
			}
		}

		[Browsable(false)]
		public int DisplayTargetWidth
		{
			get
			{
				return GetSTPadLib().DisplayTargetWidth;
			}
		}

		[Browsable(false)]
		public int DisplayTargetHeight
		{
			get
			{
				return GetSTPadLib().DisplayTargetHeight;
			}
		}

		[Browsable(false)]
		public int DisplayScrollSpeed
		{

			get
			{
				// The null check keeps a plain read from creating a library; when it passes,
				// GetSTPadLib only returns the existing object.
				if (m_STPadLib != null)
					return GetSTPadLib().DisplayScrollSpeed;

				return m_DisplayScrollSpeed;
			}
			set
			{
				// The cache is always written, so a library created later starts with this speed.
				m_DisplayScrollSpeed = value;
				if (m_STPadLib != null)
					GetSTPadLib().DisplayScrollSpeed = value;
			}
		}

		public int DisplayRotation
		{

			get
			{
				// Follows the same rule as DisplayScrollSpeed: the library's value if attached,
				// otherwise the cache.
				if (m_STPadLib != null)
					return GetSTPadLib().DisplayRotation;

				return m_DisplayRotation;
			}
			set
			{
				m_DisplayRotation = value;
				if (m_STPadLib != null)
					GetSTPadLib().DisplayRotation = value;
			}
		}
		//-------------------------Display functions end

		//-------------------------PDF functions start
		[Obsolete("Please use PDFLoad(String document, SecureString password)")]
		public void PDFLoad(String document, String password)
		{
			// Obsolete string-password overload, forwarded unchanged.
			GetSTPadLib().PDFLoad(document, password);
		}


		public void PDFLoad(String document, SecureString password)
		{
			GetSTPadLib().PDFLoad(document, password);
		}


		public void PDFLoad(String document)
		{
			// The cast picks the SecureString overload. A bare null would match both the string
			// and SecureString password overloads, and the call would not compile.
			PDFLoad(document, (SecureString)null);
		}


		[Obsolete("Please use PDFLoad(byte[] document, SecureString password)")]
		public void PDFLoad(byte[] document, String password)
		{
			GetSTPadLib().PDFLoad(document, password);
		}


		public void PDFLoad(byte[] document, SecureString password)
		{
			GetSTPadLib().PDFLoad(document, password);
		}


		public void PDFLoad(byte[] document)
		{
			// Same overload selection as PDFLoad(String); the cast avoids ambiguity with the
			// obsolete byte[]/string overload.
			PDFLoad(document, (SecureString)null);
		}


		public void PDFLoad()
		{
			GetSTPadLib().PDFLoad();
		}


		public int PDFGetPageCount()
		{
			return GetSTPadLib().PDFGetPageCount();
		}


		public double PDFGetWidth(int page, MeasurementUnit unit)
		{
			return GetSTPadLib().PDFGetWidth(page, unit);
		}


		public double PDFGetHeight(int page, MeasurementUnit unit)
		{
			return GetSTPadLib().PDFGetHeight(page, unit);
		}


		public void PDFSelectRect(int page, double left, double top, double width, double height, MeasurementUnit unit)
		{
			GetSTPadLib().PDFSelectRect(page, left, top, width, height, unit);
		}


		public int PDFAddImage(int page, int left, int top, Bitmap bitmap)
		{
			return GetSTPadLib().PDFAddImage(page, left, top, bitmap);
		}


		public int PDFAddImageFromFile(int page, int left, int top, String path)
		{
			return GetSTPadLib().PDFAddImageFromFile(page, left, top, path);
		}


		public void PDFRemoveImage(int page, int id)
		{
			GetSTPadLib().PDFRemoveImage(page, id);
		}
		//--------------------------------PDF functions end

		//--------------------------Signature functions start
		public void SignatureSetSecureMode([MarshalAs(UnmanagedType.U1)] bool enable)
		{
			GetSTPadLib().SignatureSetSecureMode(enable);
		}


		public void SignatureStart()
		{
			// Start, retry and stop go through the library, while SignatureConfirm and
			// SignatureCancel below use the native control under its lock.
			GetSTPadLib().SignatureStart();
		}


		public void SignatureRetry()
		{
			GetSTPadLib().SignatureRetry();
		}


		public int SignatureStop()
		{
			return GetSTPadLib().SignatureStop();
		}


		/// <summary>
		/// Confirms through the native control. A non-negative native result is returned as is; a
		/// negative one becomes an exception after the lock is released.
		/// </summary>
		public unsafe int SignatureConfirm()
		{
			GetSTPadCtrl()->EnterCriticalSection();
			int result = GetSTPadCtrl()->STPadCtrlSignConfirm();
			GetSTPadCtrl()->LeaveCriticalSection();
			if (result < 0)
			{
				throw GetSTPadLib().CreateException(result);
			}
			return result;
		}


		public unsafe void SignatureCancel(EraseOption erase)
		{
			GetSTPadCtrl()->EnterCriticalSection();
			// The EraseOption value is cast to the native erase enum by number, so both enums must
			// keep the same numeric values.
			int result = GetSTPadCtrl()->STPadCtrlSignCancel((CSTPad.eraseOption)erase);
			GetSTPadCtrl()->LeaveCriticalSection();
			if (result < 0)
			{
				throw GetSTPadLib().CreateException(result);
			}
		}


		public void SignatureCancel()
		{
			// Defaults to EraseOption.Complete.
			SignatureCancel(EraseOption.Complete);
		}


		public Bitmap SignatureSaveAsStreamEx(int resolution, int width, int height, int penWidth, Color penColor, SignatureImageFlag options)
		{
			return GetSTPadLib().SignatureSaveAsStreamEx(resolution, width, height, penWidth, penColor, options);
		}


		public void SignatureSaveAsFileEx(String path, int resolution, int width, int height, ImageFormat fileType, int penWidth, Color penColor, SignatureImageFlag options)
		{
			GetSTPadLib().SignatureSaveAsFileEx(path, resolution, width, height, fileType, penWidth, penColor, options);
		}


		public void SignatureGetBounds(out int left, out int top, out int right, out int bottom, SignatureBoundsOption options)
		{
			GetSTPadLib().SignatureGetBounds(out left, out top, out right, out bottom, options);
		}


		public int SignatureScaleToDisplay(int sensorValue)
		{
			return GetSTPadLib().SignatureScaleToDisplay(sensorValue);
		}

		[Browsable(false)]
		public bool SignatureState
		{
			[return: MarshalAs(UnmanagedType.U1)]
			get
			{
				return GetSTPadLib().SignatureState;
			}
		}

		public byte[] SignatureGetSignData()
		{
			return GetSTPadLib().SignatureGetSignData();
		}

		public byte[] SignatureGetIsoData(IsoDataFlag options, byte[] customData, int customDataBlocks)
		{
			return GetSTPadLib().SignatureGetIsoData(options, customData, customDataBlocks);
		}
		//--------------------------Signature functions end

		//--------------------------Sensor functions start
		public SampleRate SensorGetSampleRateMode()
		{
			// The sensor calls all forward to the library and create it if none is attached.
			return GetSTPadLib().SensorGetSampleRateMode();
		}

		public void SensorSetSampleRateMode(SampleRate mode)
		{
			GetSTPadLib().SensorSetSampleRateMode(mode);
		}

		public void SensorStartTimer(int waitBeforeAction, int waitAfterAction, TimerOption options)
		{
			GetSTPadLib().SensorStartTimer(waitBeforeAction, waitAfterAction, options);
		}

		public void SensorStopTimer()
		{
			GetSTPadLib().SensorStopTimer();
		}

		public void SensorSetScrollArea(int left, int top, int width, int height)
		{
			GetSTPadLib().SensorSetScrollArea(left, top, width, height);
		}

		public void SensorSetPenScrollingEnabled([MarshalAs(UnmanagedType.U1)] bool enable)
		{
			GetSTPadLib().SensorSetPenScrollingEnabled(enable);
		}

		public void SensorSetSignRect(int left, int top, int width, int height)
		{
			GetSTPadLib().SensorSetSignRect(left, top, width, height);
		}

		public void SensorClearSignRect()
		{
			GetSTPadLib().SensorClearSignRect();
		}

		public int SensorAddHotSpot(int left, int top, int width, int height)
		{
			return GetSTPadLib().SensorAddHotSpot(left, top, width, height);
		}

		public int SensorAddKeypadHotSpot(int left, int top, int width, int height, SecureString chars)
		{
			return GetSTPadLib().SensorAddKeypadHotSpot(left, top, width, height, chars);
		}

		public int SensorAddScrollHotSpot(int left, int top, int width, int height, ScrollOption type)
		{
			return GetSTPadLib().SensorAddScrollHotSpot(left, top, width, height, type);
		}

		public void SensorClearHotSpots()
		{
			GetSTPadLib().SensorClearHotSpots();
		}


		public void SensorSetHotspotMode(HotSpotMode mode, int hotSpotId)
		{
			GetSTPadLib().SensorSetHotspotMode(mode, hotSpotId);
		}


		public int SensorGetKeypadEntries(out SecureString entries, int maxEntries)
		{
			return GetSTPadLib().SensorGetKeypadEntries(out entries, maxEntries);
		}


		public void SensorClearKeypadEntries()
		{
			GetSTPadLib().SensorClearKeypadEntries();
		}
		//--------------------------Sensor functions end

		//--------------------------RSA functions start
		public void RSAGenerateSigningCert(int keyLen, int validity)
		{
			// Generates with no device password; the cast selects the SecureString overload of
			// RSAGenerateSigningCertPw.
			GetSTPadLib().RSAGenerateSigningCertPw(keyLen, validity, (SecureString)null);
		}


		[Obsolete("Please use RSAGenerateSigningCertPw(long keyLen, long validity, SecureString devicePassword)")]
		public void RSAGenerateSigningCertPw(int keyLen, int validity, String devicePassword)
		{
			GetSTPadLib().RSAGenerateSigningCertPw(keyLen, validity, devicePassword);
		}


		public void RSAGenerateSigningCertPw(int keyLen, int validity, SecureString devicePassword)
		{
			GetSTPadLib().RSAGenerateSigningCertPw(keyLen, validity, devicePassword);
		}


		[Obsolete("Please use RSASetSigningCert(String cert, SecureString password)")]
		public void RSASetSigningCert(String cert, String password)
		{
			// Passes null as the device password to the library's RSASetSigningCertPw; the
			// certificate overloads below follow the same pattern.
			GetSTPadLib().RSASetSigningCertPw(cert, password, null);
		}


		public void RSASetSigningCert(String cert, SecureString password)
		{
			GetSTPadLib().RSASetSigningCertPw(cert, password, null);
		}


		[Obsolete("Please use RSASetSigningCert(X509Certificate2 cert, SecureString password)")]
		public void RSASetSigningCert(X509Certificate2 cert, String password)
		{
			GetSTPadLib().RSASetSigningCertPw(cert, password, null);
		}


		public void RSASetSigningCert(X509Certificate2 cert, SecureString password)
		{
			GetSTPadLib().RSASetSigningCertPw(cert, password, null);
		}


		[Obsolete("Please use RSASetSigningCertPw(String cert, SecureString password, SecureString devicePassword)")]
		public void RSASetSigningCertPw(String cert, String password, String devicePassword)
		{
			GetSTPadLib().RSASetSigningCertPw(cert, password, devicePassword);
		}


		public void RSASetSigningCertPw(String cert, SecureString password, SecureString devicePassword)
		{
			GetSTPadLib().RSASetSigningCertPw(cert, password, devicePassword);
		}


		[Obsolete("Please use RSASetSigningCertPw(X509Certificate2 cert, SecureString password, SecureString devicePassword)")]
		public void RSASetSigningCertPw(X509Certificate2 cert, String password, String devicePassword)
		{
			GetSTPadLib().RSASetSigningCertPw(cert, password, devicePassword);
		}


		public void RSASetSigningCertPw(X509Certificate2 cert, SecureString password, SecureString devicePassword)
		{
			GetSTPadLib().RSASetSigningCertPw(cert, password, devicePassword);
		}


		public object RSASaveSigningCertAsStream(CertType type)
		{
			return GetSTPadLib().RSASaveSigningCertAsStream(type);
		}


		public void RSASaveSigningCertAsFile(string path, CertType type)
		{
			GetSTPadLib().RSASaveSigningCertAsFile(path, type);
		}


		public void RSASetHash(HashAlgo algorithm)
		{
			GetSTPadLib().RSASetHash(algorithm);
		}


		public void RSASetHash(byte[] data, HashAlgo algorithm, HashFlag options)
		{
			GetSTPadLib().RSASetHash(data, algorithm, options);
		}


		public byte[] RSACreateDisplayHash(HashAlgo algorithm, DisplayTarget source)
		{
			return GetSTPadLib().RSACreateDisplayHash(algorithm, source);
		}


		public Bitmap RSACreateHashedImage(byte[] imageData, Color backColor, int nModelType)
		{
			return GetSTPadLib().RSACreateHashedImage(imageData, backColor, nModelType);
		}


		public byte[] RSASign(RSAScheme scheme, HashValue hashValue, SignFlag options)
		{
			return GetSTPadLib().RSASign(scheme, hashValue, options);
		}


		public byte[] RSASignPw(RSAScheme scheme, HashValue hashValue, SignFlag options, SecureString signPassword)
		{
			return GetSTPadLib().RSASignPw(scheme, hashValue, options, signPassword);
		}


		public void RSASetEncryptionCert(String cert)
		{
			// No device password; the cast selects the library's SecureString overload.
			GetSTPadLib().RSASetEncryptionCertPw(cert, (SecureString)null);
		}


		public void RSASetEncryptionCert(X509Certificate2 cert)
		{
			GetSTPadLib().RSASetEncryptionCertPw(cert, (SecureString)null);
		}


		public void RSASetEncryptionCert()
		{
			GetSTPadLib().RSASetEncryptionCert();
		}


		[Obsolete("Please use RSASetEncryptionCertPw(String cert, SecureString devicePassword)")]
		public void RSASetEncryptionCertPw(String cert, String devicePassword)
		{
			GetSTPadLib().RSASetEncryptionCertPw(cert, devicePassword);
		}


		public void RSASetEncryptionCertPw(String cert, SecureString devicePassword)
		{
			GetSTPadLib().RSASetEncryptionCertPw(cert, devicePassword);
		}


		[Obsolete("Please use RSASetEncryptionCertPw(SecureString devicePassword)")]
		public void RSASetEncryptionCertPw(X509Certificate2 cert, String devicePassword)
		{
			GetSTPadLib().RSASetEncryptionCertPw(cert, devicePassword);
		}


		public void RSASetEncryptionCertPw(X509Certificate2 cert, SecureString devicePassword)
		{
			GetSTPadLib().RSASetEncryptionCertPw(cert, devicePassword);
		}


		[Obsolete("Please use RSASetEncryptionCertPw(SecureString devicePassword)")]
		public void RSASetEncryptionCertPw(String devicePassword)
		{
			GetSTPadLib().RSASetEncryptionCertPw(devicePassword);
		}


		public void RSASetEncryptionCertPw(SecureString devicePassword)
		{
			GetSTPadLib().RSASetEncryptionCertPw(devicePassword);
		}


		public string RSAGetEncryptionCertId()
		{
			return GetSTPadLib().RSAGetEncryptionCertId();
		}


		public byte[] RSAGetSignData(SignDataGetFlag options)
		{
			return GetSTPadLib().RSAGetSignData(options);
		}


		public byte[] RSADecryptSignData(ref SignDataDecryptFlag extraData)
		{
			// Passes null encrypted data, certificate and password, with casts choosing the
			// string/SecureString variant among the library's overloads. extraData is passed by
			// reference, so the library's changes reach the caller.
			return GetSTPadLib().RSADecryptSignData(null, (string)null, (SecureString)null, ref extraData);
		}


		[Obsolete("Please use RSADecryptSignData(byte[] encrypted, String cert, SecureString password, SignDataDecryptFlag extraData)")]
		public byte[] RSADecryptSignData(byte[] encrypted, String cert, String password, ref SignDataDecryptFlag extraData)
		{
			return GetSTPadLib().RSADecryptSignData(encrypted, cert, password, ref extraData);
		}


		public byte[] RSADecryptSignData(byte[] encrypted, String cert, SecureString password, ref SignDataDecryptFlag extraData)
		{
			return GetSTPadLib().RSADecryptSignData(encrypted, cert, password, ref extraData);
		}


		[Obsolete("Please use RSADecryptSignData(byte[] encrypted, X509Certificate2 cert, SecureString password, SignDataDecryptFlag extraData)")]
		public byte[] RSADecryptSignData(byte[] encrypted, X509Certificate2 cert, String password, ref SignDataDecryptFlag extraData)
		{
			return GetSTPadLib().RSADecryptSignData(encrypted, cert, password, ref extraData);
		}


		public byte[] RSADecryptSignData(byte[] encrypted, X509Certificate2 cert, SecureString password, ref SignDataDecryptFlag extraData)
		{
			return GetSTPadLib().RSADecryptSignData(encrypted, cert, password, ref extraData);
		}


		public void RSASetSignPassword(SecureString newPassword, SecureString oldPassword, int maxWrongEntries)
		{
			GetSTPadLib().RSASetSignPassword(newPassword, oldPassword, maxWrongEntries);

		}

		[Category("STPadLibControl"), Browsable(false), Description("The length of the RSA sign password")]
		public int RSASignPasswordLength
		{
			get
			{
				return GetSTPadLib().RSASignPasswordLength;
			}
			set
			{
				int passwordLength = GetSTPadLib().RSASignPasswordLength;
			}
		}


		public ExtraData RSAExtractExtraData()
		{
			// Defaults to HashAlgo.SHA1 with no sign data.
			return GetSTPadLib().RSAExtractExtraData(HashAlgo.SHA1, null);
		}

		public ExtraData RSAExtractExtraData(HashAlgo hash2Algorithm, byte[] signData)
		{
			return GetSTPadLib().RSAExtractExtraData(hash2Algorithm, signData);
		}
		//--------------------------RSA functions end

		//STPadLibControl events
		private void STPadLibControl_DeviceDisconnected(object sender, DeviceDisconnectedEventArgs e)
		{
			// Re-raises with this control as sender, so subscribers see the control rather than
			// the library. The four handlers below do the same.
			raise_DeviceDisconnected(this, e);
		}

		private void STPadLibControl_SensorHotSpotPressed(object sender, SensorHotSpotPressedEventArgs e)
		{
			raise_SensorHotSpotPressed(this, e);
		}

		private void STPadLibControl_SensorTimeoutOccured(object sender, SensorTimeoutOccuredEventArgs e)
		{
			raise_SensorTimeoutOccured(this, e);
		}

		private void STPadLibControl_DisplayScrollPosChanged(object sender, DisplayScrollPosChangedEventArgs e)
		{
			raise_DisplayScrollPosChanged(this, e);
		}

		private void STPadLibControl_SignatureDataReceived(object sender, SignatureDataReceivedEventArgs e)
		{
			raise_SignatureDataReceived(this, e);
		}

		/// <summary>
		/// Only the left button is handled. The native control is asked which cursor to show (query
		/// argument 1 here, 4 in MouseUp), and the answer is mapped to a WinForms cursor. A return
		/// inside the switch still runs the finally, so once the critical section is entered it is
		/// always left.
		/// </summary>
		private unsafe void STPadLibControl_MouseDown(object sender, MouseEventArgs e)
		{
			if (e.Button == MouseButtons.Left)
			{

				try
				{
					GetSTPadCtrl()->EnterCriticalSection();

					try
					{
						switch (GetSTPadCtrl()->GetCursor(1U))
						{
							case CSTPadCtrl.cursor.SIG_HAND_OPEN:
								{
									Cursor = Cursors.Hand;
									return;
								}
							case CSTPadCtrl.cursor.SIG_HAND_CLOSED:
								{
									// The cursor is loaded by numeric resource id from this
									// assembly's module instance, and a new Cursor object wraps
									// the handle on each press.
									IntPtr hINSTANCE = Marshal.GetHINSTANCE(GetType().Module);
									IntPtr handle = LoadCursorW(hINSTANCE, (IntPtr)102);
									Cursor = new Cursor(handle);
									return;
								}
							case CSTPadCtrl.cursor.SIG_MLUPA:
								{
									IntPtr hINSTANCE = Marshal.GetHINSTANCE(GetType().Module);
									IntPtr handle = LoadCursorW(hINSTANCE, (IntPtr)101);
									Cursor = new Cursor(handle);
									return;
								}
							default:
								{
									Cursor = Cursors.Default;
									return;
								}
						}
					}
					finally
					{
						GetSTPadCtrl()->LeaveCriticalSection();
					}
				}
				catch (ObjectDisposedException)
				{
					// The native control is already gone, so EnterCriticalSection was never
					// reached; the default cursor is shown instead.
					Cursor = Cursors.Default;
				}
			}
		}
		/// <summary>
		/// Mirrors MouseDown but queries the native control with argument 4 for the button release.
		/// </summary>
		private unsafe void STPadLibControl_MouseUp(object sender, MouseEventArgs e)
		{
			if (e.Button == MouseButtons.Left)
			{

				try
				{
					GetSTPadCtrl()->EnterCriticalSection();
					try
					{
						switch (GetSTPadCtrl()->GetCursor(4U))
						{
							case CSTPadCtrl.cursor.SIG_HAND_OPEN:
								{
									Cursor = Cursors.Hand;
									return;
								}
							case CSTPadCtrl.cursor.SIG_HAND_CLOSED:
								{
									IntPtr hINSTANCE = Marshal.GetHINSTANCE(GetType().Module);
									IntPtr handle = LoadCursorW(hINSTANCE, (IntPtr)102);
									Cursor = new Cursor(handle);
									return;
								}
							case CSTPadCtrl.cursor.SIG_MLUPA:
								{
									IntPtr hINSTANCE = Marshal.GetHINSTANCE(GetType().Module);
									IntPtr handle = LoadCursorW(hINSTANCE, (IntPtr)101);
									Cursor = new Cursor(handle);
									return;
								}
							default:
								{
									Cursor = Cursors.Default;
									return;
								}
						}
					}
					finally
					{
						GetSTPadCtrl()->LeaveCriticalSection();
					}

				}
				catch (ObjectDisposedException)
				{
					Cursor = Cursors.Default;
				}
			}
		}


		private unsafe void STPadLibControl_MouseWheel(object sender, MouseEventArgs e)
		{
			try
			{
				GetSTPadCtrl()->EnterCriticalSection();

				try
				{
					// The wheel delta is narrowed to short and passed to the native scroll setter.
					// One Windows wheel notch is 120, well inside the short range.
					GetSTPadCtrl()->SetDisplayScrollPos((short)e.Delta);
				}
				finally
				{
					GetSTPadCtrl()->LeaveCriticalSection();
				}
			}
			catch (ObjectDisposedException)
			{
			}
		}


		private unsafe void STPadLibControl_VisibleChanged(object sender, EventArgs e)
		{
			// Only becoming visible does any work; hiding leaves the native window as it is.
			if (Visible)
			{
				try
				{
					GetSTPadCtrl()->EnterCriticalSection();
					try
					{
						// Reading Handle creates the window handle if it does not exist yet. The
						// native control therefore gets a valid parent before it is sized to the
						// control's current width and height.
						IntPtr handle = Handle;
						GetSTPadCtrl()->SetParent((HWND__*)handle.ToPointer());
						GetSTPadCtrl()->SetWindowSize(Size.Width, Size.Height, true, false);
					}
					finally
					{
						GetSTPadCtrl()->LeaveCriticalSection();
					}
				}
				catch (ObjectDisposedException)
				{
				}
			}
		}

		//STPadLibControl private
		private STPadLib GetSTPadLib()
		{
			// Creates a library on first use. The cached UI values must be copied in before
			// ControlSetSTPadLib, because that method reads them back from the library into the
			// same fields. The ownership flag is set after the call, because ControlSetSTPadLib
			// resets it to false.
			if (m_STPadLib == null)
			{
				STPadLib stpadLib = new STPadLib() ;
				if (stpadLib == null)
					throw new STPadException(-118);

				stpadLib.ControlAppName = m_ControlAppName;
				stpadLib.DeviceLedDefaultFlag = m_DeviceLedDefaultFlag;
				stpadLib.DisplayScrollSpeed = m_DisplayScrollSpeed;
				stpadLib.DisplayRotation = m_DisplayRotation;

				// register our STPadLib object with the control								
				ControlSetSTPadLib(stpadLib);
				m_bIsSTPadLibOwner = true;
			}
			return m_STPadLib;
		}

		/// <summary>
		/// Every native access goes through here. A null pointer is reported as
		/// ObjectDisposedException, so callers can treat it as a disposed control.
		/// </summary>
		private unsafe CSTPadCtrl* GetSTPadCtrl()
		{
			obsanor.STPadLibNet.CSTPadCtrl* ptr = m_pSTPadCtrl;
			if (ptr == null)
			{
				throw new ObjectDisposedException("STPadLibControl");
			}
			return ptr;
		}

		/// <summary>
		/// Static native callback that recovers the control instance from the GCHandle passed in
		/// pCustomPar. For event 5 it only calls GetSTPadLib, which creates a library if none is
		/// attached. Other event numbers are ignored.
		/// </summary>
		private static void Callback(int nEvent, IntPtr pData, int nDataSize, IntPtr pCustomPar)
		{
			if (nEvent == 5)
			{
				GCHandle gchandle = GCHandle.FromIntPtr(pCustomPar);
				STPadLibControl stpadLibControl = (STPadLibControl)gchandle.Target;
				stpadLibControl.GetSTPadLib();
			}
		}
		//STPadLibControl private

		//---------------------------------------------- -------------------------
		// .NET Code
		//---------------------------------------------- -------------------------

		[EditorBrowsable(EditorBrowsableState.Never), Browsable(false)]
		public override bool AllowDrop
		{
			// This and the following overrides hide standard UserControl properties from the
			// Properties window and IntelliSense. All of them except BackColor pass straight
			// through to the base.
			[return: MarshalAs(UnmanagedType.U1)]
			get
			{
				return base.AllowDrop;
			}
			[param: MarshalAs(UnmanagedType.U1)]
			set
			{
				base.AllowDrop = value;
			}
		}


		[Localizable(true), EditorBrowsable(EditorBrowsableState.Never), Browsable(false)]
		public override bool AutoScroll
		{
			[return: MarshalAs(UnmanagedType.U1)]
			get
			{
				return base.AutoScroll;
			}
			[param: MarshalAs(UnmanagedType.U1)]
			set
			{
				base.AutoScroll = value;
			}
		}

		/// <summary>
		/// AutoScrollMargin, AutoScrollMinSize, ImeMode, Padding, TabIndex and TabStop are declared
		/// without override. They therefore hide the base members only when accessed through an
		/// STPadLibControl reference.
		/// </summary>
		[Localizable(true), Browsable(false), EditorBrowsable(EditorBrowsableState.Never)]
		public Size AutoScrollMargin
		{
			get
			{
				return base.AutoScrollMargin;
			}
			set
			{
				base.AutoScrollMargin = value;
			}
		}

		[EditorBrowsable(EditorBrowsableState.Never), Browsable(false), Localizable(true)]
		public Size AutoScrollMinSize
		{
			get
			{
				return base.AutoScrollMinSize;
			}
			set
			{
				base.AutoScrollMinSize = value;
			}
		}


		/// <summary>
		/// BackColor maps to the native background colour. After disposal, reading it returns
		/// white, and setting it throws ObjectDisposedException.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never), Browsable(false)]
		public override Color BackColor
		{
			get
			{
				return ControlBackColor;
			}
			set
			{
				ControlBackColor = value;
			}
		}

		[EditorBrowsable(EditorBrowsableState.Never), Browsable(false), Localizable(true)]
		public override Image BackgroundImage
		{
			get
			{
				return base.BackgroundImage;
			}
			set
			{
				base.BackgroundImage = value;
			}
		}

		[Browsable(false), EditorBrowsable(EditorBrowsableState.Never), Localizable(true)]
		public override ImageLayout BackgroundImageLayout
		{
			get
			{
				return base.BackgroundImageLayout;
			}
			set
			{
				base.BackgroundImageLayout = value;
			}
		}

		[Browsable(false), EditorBrowsable(EditorBrowsableState.Never)]
		public override ContextMenuStrip ContextMenuStrip
		{
			get
			{
				return base.ContextMenuStrip;
			}
			set
			{
				base.ContextMenuStrip = value;
			}
		}

		[Localizable(true), EditorBrowsable(EditorBrowsableState.Never), Browsable(false)]
		public override Font Font
		{
			get
			{
				return base.Font;
			}
			set
			{
				base.Font = value;
			}
		}

		[EditorBrowsable(EditorBrowsableState.Never), Browsable(false)]
		public override Color ForeColor
		{
			get
			{
				return base.ForeColor;
			}
			set
			{
				base.ForeColor = value;
			}
		}

		[Browsable(false), EditorBrowsable(EditorBrowsableState.Never), Localizable(true)]
		public ImeMode ImeMode
		{
			get
			{
				return base.ImeMode;
			}
			set
			{
				base.ImeMode = value;
			}
		}

		[EditorBrowsable(EditorBrowsableState.Never), Localizable(true), Browsable(false)]
		public Padding Padding
		{
			get
			{
				return base.Padding;
			}
			set
			{
				base.Padding = value;
			}
		}

		[Browsable(false), Localizable(true), EditorBrowsable(EditorBrowsableState.Never)]
		public override RightToLeft RightToLeft
		{
			get
			{
				return base.RightToLeft;
			}
			set
			{
				base.RightToLeft = value;
			}
		}
		[EditorBrowsable(EditorBrowsableState.Never), Browsable(false), Localizable(true)]
		public int TabIndex
		{
			get
			{
				return base.TabIndex;
			}
			set
			{
				base.TabIndex = value;
			}
		}

		[EditorBrowsable(EditorBrowsableState.Never), Browsable(false)]
		public bool TabStop
		{
			[return: MarshalAs(UnmanagedType.U1)]
			get
			{
				return base.TabStop;
			}
			[param: MarshalAs(UnmanagedType.U1)]
			set
			{
				base.TabStop = value;
			}
		}


		/// <summary>
		/// Sets font-based autoscaling and wires the control's own handlers for size, visibility,
		/// painting and mouse input, with layout suspended while doing so.
		/// </summary>
		private void InitializeComponent()
		{
			base.SuspendLayout();

			SizeF sizeF = new SizeF(6f, 13f);
			this.AutoScaleDimensions = sizeF;

			this.AutoScaleMode = AutoScaleMode.Font;
			this.Name = "STPadLibControl";
			this.SizeChanged += new EventHandler(STPadLibControl_SizeChanged);
			this.VisibleChanged += new EventHandler(STPadLibControl_VisibleChanged);
			this.Paint += new PaintEventHandler(STPadLibControl_Paint);
			this.MouseDown += new MouseEventHandler(STPadLibControl_MouseDown);
			this.MouseMove += new MouseEventHandler(STPadLibControl_MouseMove);
			this.MouseUp += new MouseEventHandler(STPadLibControl_MouseUp);
			this.MouseWheel += new MouseEventHandler(STPadLibControl_MouseWheel);

			base.ResumeLayout(false);
		}

		/// <summary>
		/// On .NET Framework the attribute lets corrupted-state exceptions from native cleanup
		/// reach this method. When disposing is true all resources are released; otherwise only
		/// native ones are. In both branches the base Dispose runs in a finally, so it happens even
		/// when the release throws.
		/// </summary>
		[HandleProcessCorruptedStateExceptions]
		protected override void Dispose([MarshalAs(UnmanagedType.U1)] bool disposing)
		{
			if (disposing)
			{
				try
				{
					ReleaseAllResources();
				}
				finally
				{
					base.Dispose(true);
				}
			}
			else
			{
				try
				{
					ReleaseNativeResources();
				}
				finally
				{
					base.Dispose(false);
				}
			}
		}
	}
}
