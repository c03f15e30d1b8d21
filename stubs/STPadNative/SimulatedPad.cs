// Stand-in for the signature pad hardware behind the native library (see NativeTypes.cs): a
// simulated pad with a display, a sensor with sign rectangle and hotspots, and signature capture.
// Pen input is fed in through SimulatedPad.PenDown/PenUp (what a hand on the pad would do); the
// pad then raises the library's callback events. Error codes are this stand-in's own values.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Imaging;
using System.IO;
using System.Runtime.InteropServices;
using System.Text;
using System.Threading;

namespace obsanor.STPadLibNet
{
    /// <summary>The library's event callback: event id, event data (ints), its size in bytes, the caller's parameter.</summary>
    public delegate void STPadNativeCallback(int nEvent, IntPtr pData, int nDataSize, IntPtr pCustomPar);

    /// <summary>Handle table standing in for native object memory.</summary>
    internal static class Registry
    {
        private static readonly Dictionary<int, object> s_objects = new Dictionary<int, object>();
        private static int s_next;

        public static int Add(object o) { lock (s_objects) { s_objects[++s_next] = o; return s_next; } }
        public static object Get(int id) { lock (s_objects) { object o; return s_objects.TryGetValue(id, out o) ? o : null; } }
        public static void Set(int id, object o) { lock (s_objects) s_objects[id] = o; }
        public static void Remove(int id) { lock (s_objects) s_objects.Remove(id); }
    }

    /// <summary>A pad the simulated library finds on the system.</summary>
    public sealed class SimulatedDevice
    {
        public string Serial = "00000001";
        /// <summary>Model type; 11 and 12 are the Omega models in 004's GetSignatureForm.</summary>
        public int Type = 11;
        public string Firmware = "1.0.0";
        public int ComPort = 0;
        /// <summary>0 = USB.</summary>
        public int ConnectionType = 0;
        public string IPAddress = "";
        public int DisplayWidth = 640;
        public int DisplayHeight = 480;
        /// <summary>Pixels per millimetre.</summary>
        public double Resolution = 4.0;
        public int Capabilities = 0;
    }

    /// <summary>The simulated pads and the pen that draws on them.</summary>
    public static class SimulatedPad
    {
        /// <summary>The pads connected to the system (one by default).</summary>
        public static readonly List<SimulatedDevice> Devices = new List<SimulatedDevice> { new SimulatedDevice() };

        internal static readonly List<SimulatedPadSession> OpenSessions = new List<SimulatedPadSession>();

        private static SimulatedPadSession SessionOf(int index)
        {
            lock (OpenSessions)
                foreach (SimulatedPadSession s in OpenSessions)
                    if (s.OpenIndex == index) return s;
            throw new InvalidOperationException("Pad " + index + " is not open.");
        }

        /// <summary>The pen touches (or moves on) pad <paramref name="index"/> at x, y (display pixels).</summary>
        public static void PenDown(int index, int x, int y, int pressure = 512) { SessionOf(index).Pen(x, y, pressure, true); }

        /// <summary>The pen is lifted from pad <paramref name="index"/>.</summary>
        public static void PenUp(int index) { SessionOf(index).Pen(0, 0, 0, false); }

        /// <summary>Draws a stroke through the given points.</summary>
        public static void Stroke(int index, params Point[] points)
        {
            foreach (Point p in points) PenDown(index, p.X, p.Y);
            PenUp(index);
        }

        /// <summary>Unplugs pad <paramref name="index"/>.</summary>
        public static void Disconnect(int index) { SessionOf(index).Disconnected(); }
    }

    internal struct SignPoint
    {
        public int X, Y, Pressure, Time;
    }

    internal sealed class HotSpot
    {
        public int Id;
        public Rectangle Rect;
        public int Mode = (int)CSTPad.hotspotMode.Active;
        public int ScrollType = -1;
    }

    /// <summary>State of one native pad object (CSTPad).</summary>
    public unsafe sealed class SimulatedPadSession
    {
        public const int ERR_PARAMETER = -3;
        public const int ERR_NO_DEVICE = -5;
        public const int ERR_NOT_OPEN = -21;
        public const int ERR_NO_CAPTURE = -22;
        public const int ERR_NO_SIGNATURE = -23;
        public const int ERR_NO_DOCUMENT = -24;
        public const int ERR_NOT_SUPPORTED = -31;
        public const int ERR_NO_LIBRARY = -118;

        public const int EVENT_DISCONNECTED = 0, EVENT_HOTSPOT = 1, EVENT_TIMEOUT = 2, EVENT_SCROLL = 3, EVENT_SIGNDATA = 4;

        private readonly STPadNativeCallback m_callback;
        private readonly IntPtr m_customPar;
        private readonly object m_gate = new object();

        internal int OpenIndex = -1;
        private SimulatedDevice m_device;
        private Bitmap m_display;
        private Font m_font = new Font(FontFamily.GenericSansSerif, 20f);
        private Color m_fontColor = Color.Black;
        private int m_penWidth = 2;
        private Color m_penColor = Color.Black;
        private Rectangle m_signRect;
        private readonly List<HotSpot> m_hotSpots = new List<HotSpot>();
        private int m_sampleRate;
        private bool m_capturing;
        private bool m_stopped;
        private readonly List<SignPoint> m_points = new List<SignPoint>();
        private readonly List<SignPoint> m_signature = new List<SignPoint>();
        private HotSpot m_pressed;
        private bool m_penWasDown;
        private int m_startTick;
        private Timer m_timer;
        private int m_waitAfter;
        private int m_led;
        private int m_nfc;
        private int m_backlight = 1;
        private int m_rotation;
        private int m_scrollSpeed;
        private Point m_scrollPos;
        private int m_target;
        private Rectangle m_overlay;
        private bool m_secureMode;
        private bool m_penScrolling;
        private int m_signPasswordLength;
        private string m_appName = "";
        private string m_logDirectory;
        private bool m_ledDefault = true;
        private string m_standbyId = "";

        internal SimulatedPadSession(IntPtr callback, IntPtr customPar)
        {
            if (callback != IntPtr.Zero)
                m_callback = (STPadNativeCallback)Marshal.GetDelegateForFunctionPointer(callback, typeof(STPadNativeCallback));
            m_customPar = customPar;
        }

        internal event EventHandler Changed;

        internal Bitmap Display { get { return m_display; } }
        internal Rectangle SignRect { get { return m_signRect; } }
        internal IEnumerable<SignPoint> Points { get { lock (m_gate) return m_points.ToArray(); } }
        internal IEnumerable<HotSpot> HotSpots { get { lock (m_gate) return m_hotSpots.ToArray(); } }
        internal Color PenColor { get { return m_penColor; } }

        private void OnChanged() { EventHandler h = Changed; if (h != null) h(this, EventArgs.Empty); }

        private void Raise(int nEvent, params int[] data)
        {
            if (m_callback == null) return;
            IntPtr p = Marshal.AllocHGlobal(Math.Max(4, data.Length * 4));
            try
            {
                for (int i = 0; i < data.Length; i++) Marshal.WriteInt32(p, i * 4, data[i]);
                m_callback(nEvent, p, data.Length * 4, m_customPar);
            }
            finally { Marshal.FreeHGlobal(p); }
        }

        private int Check() { return OpenIndex < 0 ? ERR_NOT_OPEN : 0; }

        internal void Close()
        {
            StopTimer();
            lock (SimulatedPad.OpenSessions) SimulatedPad.OpenSessions.Remove(this);
            OpenIndex = -1;
        }

        // ---- control ----
        public string GetAppName() { return m_appName; }
        public void SetAppName(string name) { m_appName = name ?? ""; }
        public string GetVersion() { return "STPadNative " + typeof(SimulatedPadSession).Assembly.GetName().Version; }
        public int SetLogDirectory(string path, int flags)
        {
            if (!string.IsNullOrEmpty(path) && !Directory.Exists(path)) return ERR_PARAMETER;
            m_logDirectory = path;
            return 0;
        }

        // ---- device ----
        public int DeviceGetCount() { return SimulatedPad.Devices.Count; }
        private SimulatedDevice Device(int index) { return index >= 0 && index < SimulatedPad.Devices.Count ? SimulatedPad.Devices[index] : null; }
        public int DeviceGetComPort(int index) { SimulatedDevice d = Device(index); return d == null ? ERR_NO_DEVICE : d.ComPort; }
        public int DeviceGetConnectionType(int index) { SimulatedDevice d = Device(index); return d == null ? ERR_NO_DEVICE : d.ConnectionType; }
        public int DeviceGetCapabilities(int index) { SimulatedDevice d = Device(index); return d == null ? ERR_NO_DEVICE : d.Capabilities; }
        public int DeviceGetIPAddress(int index, out string address) { SimulatedDevice d = Device(index); address = d == null ? null : d.IPAddress; return d == null ? ERR_NO_DEVICE : 0; }
        public int DeviceGetInfo(out string serial, out int type, int index)
        {
            SimulatedDevice d = Device(index);
            serial = d == null ? null : d.Serial;
            type = d == null ? 0 : d.Type;
            return d == null ? ERR_NO_DEVICE : 0;
        }
        public int DeviceGetVersion(int index, out string version) { SimulatedDevice d = Device(index); version = d == null ? null : d.Firmware; return d == null ? ERR_NO_DEVICE : 0; }
        public int DeviceSetComPort(string portList) { return string.IsNullOrEmpty(portList) ? ERR_PARAMETER : 0; }
        public int DeviceDisableFeature(string feature) { return Check() < 0 ? Check() : ERR_NOT_SUPPORTED; }
        public int DeviceSetPassword(string key, string current, string newPassword) { return Check() < 0 ? Check() : ERR_NOT_SUPPORTED; }

        public int DeviceOpen(int index, bool eraseDisplay)
        {
            SimulatedDevice d = Device(index);
            if (d == null) return ERR_NO_DEVICE;
            lock (SimulatedPad.OpenSessions)
            {
                foreach (SimulatedPadSession s in SimulatedPad.OpenSessions)
                    if (s != this && s.OpenIndex == index) return ERR_PARAMETER;
                if (!SimulatedPad.OpenSessions.Contains(this)) SimulatedPad.OpenSessions.Add(this);
            }
            if (OpenIndex != index || m_display == null || eraseDisplay)
            {
                m_device = d;
                m_display = new Bitmap(d.DisplayWidth, d.DisplayHeight);
                using (Graphics g = Graphics.FromImage(m_display)) g.Clear(Color.White);
            }
            OpenIndex = index;
            OnChanged();
            return 0;
        }

        public int DeviceClose(int index)
        {
            if (OpenIndex != index) return ERR_NOT_OPEN;
            m_capturing = false;
            Close();
            OnChanged();
            return 0;
        }

        internal void Disconnected()
        {
            int index = OpenIndex;
            Close();
            Raise(EVENT_DISCONNECTED, index);
        }

        public int DeviceSetLed(int color) { if (Check() < 0) return Check(); m_led = color; return 0; }
        public int DeviceStartService(int type) { return Check() < 0 ? Check() : ERR_NOT_SUPPORTED; }
        public int DeviceGetNFCMode(int index) { return Device(index) == null ? ERR_NO_DEVICE : m_nfc; }
        public int DeviceSetNFCMode(int mode, int index) { if (Device(index) == null) return ERR_NO_DEVICE; m_nfc = mode; return 0; }
        public bool GetDeviceLedDefaultFlag() { return m_ledDefault; }
        public void SetDeviceLedDefaultFlag(bool value) { m_ledDefault = value; }

        // ---- display ----
        private int Draw(Action<Graphics> draw)
        {
            if (Check() < 0) return Check();
            using (Graphics g = Graphics.FromImage(m_display)) draw(g);
            OnChanged();
            return 0;
        }
        public int DisplaySetTarget(int target) { if (Check() < 0) return Check(); m_target = target; return target; }
        public int DisplayErase() { return Draw(g => g.Clear(Color.White)); }
        public int DisplayEraseRect(int left, int top, int width, int height)
        {
            if (Check() < 0) return Check();
            Rectangle r = ToEdge(left, top, width, height);
            if (r.Width <= 0 || r.Height <= 0) return ERR_PARAMETER;
            return Draw(g => g.FillRectangle(Brushes.White, r));
        }

        /// <summary>A width or height of 0 reaches to the display's edge.</summary>
        private Rectangle ToEdge(int left, int top, int width, int height)
        {
            return new Rectangle(left, top, width == 0 ? m_device.DisplayWidth - left : width, height == 0 ? m_device.DisplayHeight - top : height);
        }
        public int DisplaySetFont(string family, float size, int style)
        {
            if (Check() < 0) return Check();
            m_font = new Font(family, size, (FontStyle)style);
            return 0;
        }
        public int DisplaySetFontColor(uint color) { if (Check() < 0) return Check(); m_fontColor = FromColorRef(color); return 0; }
        public int DisplaySetText(int x, int y, int alignment, string text)
        {
            int w = 0;
            int r = Draw(g =>
            {
                SizeF size = g.MeasureString(text ?? "", m_font);
                w = (int)Math.Ceiling(size.Width);
                float left = alignment == 1 ? x - size.Width / 2 : alignment == 2 ? x - size.Width : x;
                using (Brush b = new SolidBrush(m_fontColor)) g.DrawString(text ?? "", m_font, b, left, y);
            });
            return r < 0 ? r : w;
        }
        public int DisplaySetTextInRect(int left, int top, int width, int height, int alignment, string text, int flags)
        {
            return Draw(g =>
            {
                using (StringFormat f = new StringFormat { Alignment = alignment == 1 ? StringAlignment.Center : alignment == 2 ? StringAlignment.Far : StringAlignment.Near })
                using (Brush b = new SolidBrush(m_fontColor))
                    g.DrawString(text ?? "", m_font, b, new RectangleF(left, top, width, height), f);
            });
        }
        public int DisplaySetImage(int x, int y, HBITMAP__* hBitmap)
        {
            if (hBitmap == null) return ERR_PARAMETER;
            using (Image img = Image.FromHbitmap((IntPtr)hBitmap))
                return Draw(g => g.DrawImage(img, x, y, img.Width, img.Height));
        }
        public int DisplaySetImageFromStore(int storeId) { return Check() < 0 ? Check() : ERR_NOT_SUPPORTED; }
        public int DisplaySetOverlayRect(int left, int top, int width, int height) { if (Check() < 0) return Check(); m_overlay = new Rectangle(left, top, width, height); return 0; }
        public int DisplaySetScrollPos(int x, int y)
        {
            if (Check() < 0) return Check();
            m_scrollPos = new Point(x, y);
            Raise(EVENT_SCROLL, x, y);
            return 0;
        }
        internal void ScrollBy(int delta) { if (OpenIndex >= 0 && m_penScrolling) DisplaySetScrollPos(m_scrollPos.X, Math.Max(0, m_scrollPos.Y - delta)); }
        public int DisplayGetScrollPos(out int x, out int y) { x = m_scrollPos.X; y = m_scrollPos.Y; return Check(); }
        public int DisplaySetStandbyImage(HBITMAP__* hBitmap, int duration)
        {
            if (Check() < 0) return Check();
            if (hBitmap == null) { m_standbyId = ""; return 0; }
            using (Image img = Image.FromHbitmap((IntPtr)hBitmap))
            using (MemoryStream ms = new MemoryStream())
            {
                img.Save(ms, ImageFormat.Png);
                m_standbyId = Convert.ToBase64String(System.Security.Cryptography.SHA1.Create().ComputeHash(ms.ToArray()));
            }
            return 0;
        }
        public int DisplayGetStandbyId(out string id) { id = m_standbyId; return Check() < 0 ? Check() : m_standbyId.Length; }
        public int DisplayConfigSlideShow(string slideList, string durationList) { return Check() < 0 ? Check() : ERR_NOT_SUPPORTED; }
        public int DisplaySaveImage(CBytearray* buffer, int flags)
        {
            if (Check() < 0) return Check();
            using (MemoryStream ms = new MemoryStream())
            {
                lock (m_display) m_display.Save(ms, ImageFormat.Png);
                buffer->SetData(ms.ToArray());
            }
            return 0;
        }
        public int DisplayConfigPen(int width, uint color) { if (Check() < 0) return Check(); if (width < 1) return ERR_PARAMETER; m_penWidth = width; m_penColor = FromColorRef(color); return 0; }
        public int DisplaySetBacklight(CSTPad.backlightMode mode) { if (Check() < 0) return Check(); m_backlight = (int)mode; return 0; }
        public int DisplayGetWidth() { return Check() < 0 ? Check() : m_device.DisplayWidth; }
        public int DisplayGetHeight() { return Check() < 0 ? Check() : m_device.DisplayHeight; }
        public double DisplayGetResolution() { return Check() < 0 ? Check() : m_device.Resolution; }
        public int DisplayGetTargetWidth() { return DisplayGetWidth(); }
        public int DisplayGetTargetHeight() { return DisplayGetHeight(); }
        public int DisplayGetScrollSpeed() { return m_scrollSpeed; }
        public void DisplaySetScrollSpeed(int speed) { m_scrollSpeed = speed; }
        public int DisplayGetRotation() { return m_rotation; }
        public void DisplaySetRotation(int rotation) { m_rotation = rotation; }

        // ---- PDF (the simulated pad has no PDF renderer) ----
        public int PDFLoad(byte[] data, string path, string password)
        {
            if (data == null && path == null && password == null) return 0;
            return ERR_NOT_SUPPORTED;
        }
        public int PDFGetPageCount() { return ERR_NO_DOCUMENT; }
        public double PDFGetWidth(int page, CPdfDocument.measurementUnit unit) { return ERR_NO_DOCUMENT; }
        public double PDFGetHeight(int page, CPdfDocument.measurementUnit unit) { return ERR_NO_DOCUMENT; }
        public int PDFSelectRect(int page, double l, double t, double w, double h, CPdfDocument.measurementUnit unit) { return ERR_NO_DOCUMENT; }
        public int PDFAddImage(int page, int l, int t, HBITMAP__* hBitmap) { return ERR_NO_DOCUMENT; }
        public int PDFRemoveImage(int page, int id) { return ERR_NO_DOCUMENT; }
        public int DisplaySetPDF(int x, int y, int page, double scale, int options) { return Check() < 0 ? Check() : ERR_NO_DOCUMENT; }

        // ---- sensor ----
        public int SensorGetSampleRateMode() { return Check() < 0 ? Check() : m_sampleRate; }
        public int SensorSetSampleRateMode(int mode) { if (Check() < 0) return Check(); if (mode < 0 || mode > 2) return ERR_PARAMETER; m_sampleRate = mode; return 0; }
        public int SensorSetSignRect(int left, int top, int width, int height, bool unused)
        {
            if (Check() < 0) return Check();
            Rectangle r = ToEdge(left, top, width, height);
            if (r.Width <= 0 || r.Height <= 0) return ERR_PARAMETER;
            m_signRect = r;
            OnChanged();
            return 0;
        }
        public int SensorClearSignRect() { if (Check() < 0) return Check(); m_signRect = Rectangle.Empty; OnChanged(); return 0; }
        public int SensorAddHotSpot(int left, int top, int width, int height) { return AddHotSpot(new Rectangle(left, top, width, height), -1); }
        public int SensorAddScrollHotSpot(int left, int top, int width, int height, CSTPad.hotspotType type) { return AddHotSpot(new Rectangle(left, top, width, height), (int)type); }
        private int AddHotSpot(Rectangle r, int scrollType)
        {
            if (Check() < 0) return Check();
            if (r.Width <= 0 || r.Height <= 0) return ERR_PARAMETER;
            lock (m_gate)
            {
                HotSpot h = new HotSpot { Id = m_hotSpots.Count, Rect = r, ScrollType = scrollType };
                m_hotSpots.Add(h);
                OnChanged();
                return h.Id;
            }
        }
        public int SensorClearHotSpots() { if (Check() < 0) return Check(); lock (m_gate) m_hotSpots.Clear(); OnChanged(); return 0; }
        public int SensorSetHotspotMode(CSTPad.hotspotMode mode, int id)
        {
            if (Check() < 0) return Check();
            lock (m_gate)
            {
                if (id < 0 || id >= m_hotSpots.Count) return ERR_PARAMETER;
                m_hotSpots[id].Mode = (int)mode;
            }
            return 0;
        }
        public int SensorAddKeypadHotSpot(int left, int top, int width, int height, string chars) { return Check() < 0 ? Check() : ERR_NOT_SUPPORTED; }
        public int SensorGetKeypadEntries(out string entries, int max) { entries = null; return Check() < 0 ? Check() : ERR_NOT_SUPPORTED; }
        public int SensorClearKeypadEntries() { return Check() < 0 ? Check() : ERR_NOT_SUPPORTED; }
        public int SensorSetScrollArea(int left, int top, int width, int height) { return Check(); }
        public int SensorSetPenScrollingEnabled(bool enable) { if (Check() < 0) return Check(); m_penScrolling = enable; return 0; }

        public int SensorStartTimer(int waitBefore, int waitAfter, int options)
        {
            if (Check() < 0) return Check();
            StopTimer();
            m_waitAfter = waitAfter;
            m_timer = new Timer(_ => TimedOut(), null, waitBefore, Timeout.Infinite);
            return 0;
        }
        public int SensorStopTimer() { if (Check() < 0) return Check(); StopTimer(); return 0; }
        private void StopTimer() { Timer t = m_timer; m_timer = null; if (t != null) t.Dispose(); }
        private void TimedOut()
        {
            int count;
            lock (m_gate) count = m_points.Count;
            StopTimer();
            Raise(EVENT_TIMEOUT, count);
        }

        // ---- signature ----
        public int SignatureSetSecureMode(bool enable) { if (Check() < 0) return Check(); m_secureMode = enable; return 0; }
        public int SignatureStart()
        {
            if (Check() < 0) return Check();
            if (m_signRect.IsEmpty) m_signRect = new Rectangle(0, 0, m_device.DisplayWidth, m_device.DisplayHeight);
            lock (m_gate) { m_points.Clear(); m_capturing = true; m_stopped = false; }
            m_startTick = Environment.TickCount;
            OnChanged();
            return 0;
        }
        public int SignatureRetry()
        {
            if (Check() < 0) return Check();
            if (!m_capturing) return ERR_NO_CAPTURE;
            lock (m_gate) m_points.Clear();
            m_startTick = Environment.TickCount;
            OnChanged();
            return 0;
        }
        /// <summary>Ends the capture and keeps the signature; returns its point count.</summary>
        public int SignatureStop()
        {
            if (Check() < 0) return Check();
            if (!m_capturing) return ERR_NO_CAPTURE;
            lock (m_gate)
            {
                m_capturing = false;
                m_stopped = true;
                m_signature.Clear();
                m_signature.AddRange(m_points);
                return m_points.Count;
            }
        }
        /// <summary>Ends a running or stopped capture and hands the signature over; returns its point count.</summary>
        public int SignatureConfirm()
        {
            if (Check() < 0) return Check();
            int count;
            if (m_capturing)
                count = SignatureStop();
            else if (m_stopped)
                lock (m_gate) count = m_signature.Count;
            else
                return ERR_NO_CAPTURE;
            m_stopped = false;
            OnChanged();
            return count;
        }
        public int SignatureCancel(CSTPad.eraseOption erase)
        {
            if (Check() < 0) return Check();
            lock (m_gate) { m_capturing = false; m_stopped = false; m_points.Clear(); m_signature.Clear(); }
            if (erase == CSTPad.eraseOption.Complete) using (Graphics g = Graphics.FromImage(m_display)) g.Clear(Color.White);
            OnChanged();
            return 0;
        }
        public bool SignatureGetState() { return m_capturing; }
        public int SignatureScaleToDisplay(int sensorValue) { return Check() < 0 ? Check() : sensorValue; }

        private List<SignPoint> Signature()
        {
            lock (m_gate) return new List<SignPoint>(m_capturing ? m_points : m_signature);
        }

        public int SignatureGetBounds(out int left, out int top, out int right, out int bottom, int options)
        {
            left = top = right = bottom = 0;
            List<SignPoint> pts = Signature();
            if (pts.Count == 0) return ERR_NO_SIGNATURE;
            left = int.MaxValue; top = int.MaxValue; right = int.MinValue; bottom = int.MinValue;
            foreach (SignPoint p in pts)
            {
                if (p.Pressure == 0) continue;
                left = Math.Min(left, p.X); top = Math.Min(top, p.Y);
                right = Math.Max(right, p.X); bottom = Math.Max(bottom, p.Y);
            }
            return 0;
        }

        /// <summary>Renders the signature: resolution in dpi, width/height 0 = the sign rectangle scaled to it.</summary>
        public int SignatureSaveAsStream(CBytearray* buffer, int resolution, int width, int height, int penWidth, uint penColor, int options)
        {
            List<SignPoint> pts = Signature();
            if (pts.Count == 0) return ERR_NO_SIGNATURE;
            if (resolution <= 0) return ERR_PARAMETER;
            Rectangle area = m_signRect.IsEmpty ? new Rectangle(0, 0, m_device == null ? 640 : m_device.DisplayWidth, m_device == null ? 480 : m_device.DisplayHeight) : m_signRect;
            double padDpi = (m_device == null ? 4.0 : m_device.Resolution) * 25.4;
            float scale = (float)(resolution / padDpi);
            int w = width > 0 ? width : Math.Max(1, (int)Math.Round(area.Width * scale));
            int h = height > 0 ? height : Math.Max(1, (int)Math.Round(area.Height * scale));
            float sx = (float)w / area.Width, sy = (float)h / area.Height;
            using (Bitmap bmp = new Bitmap(w, h))
            {
                using (Graphics g = Graphics.FromImage(bmp))
                using (Pen pen = new Pen(FromColorRef(penColor), penWidth > 0 ? penWidth : Math.Max(1f, m_penWidth * sx)))
                {
                    g.Clear(Color.White);
                    g.SmoothingMode = SmoothingMode.AntiAlias;
                    DrawStrokes(g, pts, pen, area.Left, area.Top, sx, sy);
                }
                using (MemoryStream ms = new MemoryStream())
                {
                    bmp.Save(ms, ImageFormat.Png);
                    buffer->SetData(ms.ToArray());
                }
            }
            return 0;
        }

        internal static void DrawStrokes(Graphics g, IList<SignPoint> pts, Pen pen, float ox, float oy, float sx, float sy)
        {
            for (int i = 0; i < pts.Count; i++)
            {
                if (pts[i].Pressure == 0) continue;
                PointF a = new PointF((pts[i].X - ox) * sx, (pts[i].Y - oy) * sy);
                if (i + 1 < pts.Count && pts[i + 1].Pressure != 0)
                    g.DrawLine(pen, a, new PointF((pts[i + 1].X - ox) * sx, (pts[i + 1].Y - oy) * sy));
                else
                    g.DrawLine(pen, a, new PointF(a.X + 0.5f, a.Y));
            }
        }

        /// <summary>Biometric data: "SIMSIG", version, sample rate, count, then x, y, pressure, time per point.</summary>
        public int SignatureGetSignData(CBytearray* buffer)
        {
            List<SignPoint> pts = Signature();
            if (pts.Count == 0) return ERR_NO_SIGNATURE;
            using (MemoryStream ms = new MemoryStream())
            using (BinaryWriter w = new BinaryWriter(ms))
            {
                w.Write(Encoding.ASCII.GetBytes("SIMSIG"));
                w.Write((short)1);
                w.Write((short)m_sampleRate);
                w.Write(pts.Count);
                foreach (SignPoint p in pts) { w.Write((short)p.X); w.Write((short)p.Y); w.Write((short)p.Pressure); w.Write(p.Time); }
                w.Flush();
                buffer->SetData(ms.ToArray());
            }
            return 0;
        }
        public int SignatureGetIsoData(CBytearray* buffer, int options, byte[] customData, int customDataBlocks) { return Check() < 0 ? Check() : ERR_NOT_SUPPORTED; }

        // ---- RSA (the simulated pad has no signing key store) ----
        public int RSANotSupported() { return Check() < 0 ? Check() : ERR_NOT_SUPPORTED; }
        public int RSASetHash(byte[] data, CSTPad.hashAlgo algo, int options) { return RSANotSupported(); }
        public int RSASetEncryptionCert(byte[] cert, string devicePassword) { return cert == null && devicePassword == null ? Check() : RSANotSupported(); }
        public int RSAGenerateSigningCert(int keyLen, int validity, string devicePassword) { return RSANotSupported(); }
        public int RSASetSigningCert(byte[] cert, string password, string devicePassword) { return RSANotSupported(); }
        public int RSASaveSigningCert(CBytearray* buffer, int type) { return RSANotSupported(); }
        public int RSACreateDisplayHash(CBytearray* buffer, CSTPad.hashAlgo algo, int source) { return RSANotSupported(); }
        public int RSACreateHashedImage(CBytearray* buffer, byte[] imageData, uint backColor, int modelType) { return RSANotSupported(); }
        public int RSASign(CBytearray* buffer, int scheme, int hashValue, int options, string signPassword) { return RSANotSupported(); }
        public int RSAGetEncryptionCertId(out string id) { id = null; return RSANotSupported(); }
        public int RSAGetSignData(CBytearray* buffer, int options) { return RSANotSupported(); }
        public int RSADecryptSignData(CBytearray* buffer, byte[] encrypted, byte[] cert, string password, ref int extraData) { return RSANotSupported(); }
        public int RSASetSignPassword(string newPassword, string oldPassword, int maxWrongEntries) { return RSANotSupported(); }
        public int RSAExtractExtraData(CSTPad.hashAlgo algo, byte[] signData) { return RSANotSupported(); }
        public int RSAGetSignPasswordLength() { return m_signPasswordLength; }
        public void RSASetSignPasswordLength(int length) { m_signPasswordLength = length; }

        // ---- pen input (test hook / the hand on the pad) ----
        internal void Pen(int x, int y, int pressure, bool down)
        {
            if (OpenIndex < 0) throw new InvalidOperationException("Pad not open.");
            if (down && !m_penWasDown)
            {
                // A touch first hits the hotspots, as the pad's buttons take priority.
                foreach (HotSpot h in HotSpots)
                    if (h.Mode != (int)CSTPad.hotspotMode.Inactive && h.Rect.Contains(x, y)) { m_pressed = h; break; }
            }
            if (m_pressed != null)
            {
                if (!down)
                {
                    HotSpot h = m_pressed;
                    m_pressed = null;
                    m_penWasDown = false;
                    if (h.ScrollType >= 0) ScrollBy(h.ScrollType == 0 ? -40 : 40);
                    Raise(EVENT_HOTSPOT, h.Id);
                }
                return;
            }
            m_penWasDown = down;
            if (!m_capturing) return;
            if (down && !m_signRect.Contains(x, y)) return;
            SignPoint p = new SignPoint { X = x, Y = y, Pressure = down ? Math.Max(1, pressure) : 0, Time = Environment.TickCount - m_startTick };
            lock (m_gate) m_points.Add(p);
            if (down)
                using (Graphics g = Graphics.FromImage(m_display))
                using (Pen pen = new Pen(m_penColor, m_penWidth))
                {
                    List<SignPoint> pts = Signature();
                    DrawStrokes(g, pts.GetRange(Math.Max(0, pts.Count - 2), Math.Min(2, pts.Count)), pen, 0, 0, 1, 1);
                }
            if (m_timer != null && m_waitAfter > 0) m_timer.Change(m_waitAfter, Timeout.Infinite);
            OnChanged();
            Raise(EVENT_SIGNDATA, p.X, p.Y, p.Pressure, p.Time);
        }

        internal static Color FromColorRef(uint c) { return Color.FromArgb((byte)c, (byte)(c >> 8), (byte)(c >> 16)); }
    }

    /// <summary>State of one native mirror window (CSTPadCtrl).</summary>
    internal sealed class SimulatedMirror
    {
        public const int EVENT_LIBRARY_NEEDED = 5;
        public readonly object Gate = new object();
        private readonly STPadNativeCallback m_callback;
        private readonly IntPtr m_customPar;
        private IntPtr m_parent;
        private Size m_size;

        public SimulatedPadSession Pad;
        public uint BackColor = 0x00FFFFFF;
        public uint RectColor = 0x00808080;
        public uint PenColor = 0x00000000;
        public int PenWidth = 2;
        public short Content;

        public SimulatedMirror(IntPtr callback, IntPtr customPar)
        {
            if (callback != IntPtr.Zero)
                m_callback = (STPadNativeCallback)Marshal.GetDelegateForFunctionPointer(callback, typeof(STPadNativeCallback));
            m_customPar = customPar;
        }

        public void SetPad(SimulatedPadSession pad)
        {
            if (Pad != null) Pad.Changed -= PadChanged;
            Pad = pad;
            if (Pad != null) Pad.Changed += PadChanged;
            Invalidate();
        }

        private void PadChanged(object sender, EventArgs e) { Invalidate(); }

        public void SetParent(IntPtr hwnd)
        {
            m_parent = hwnd;
            Invalidate();
        }

        /// <summary>The pad for a call that needs one: without one the host is asked (event 5) to
        /// create its library, which links a pad through SetSTPad.</summary>
        public SimulatedPadSession NeedPad()
        {
            if (Pad == null && m_callback != null) m_callback(EVENT_LIBRARY_NEEDED, IntPtr.Zero, 0, m_customPar);
            return Pad;
        }

        public void SetWindowSize(int width, int height) { m_size = new Size(width, height); Invalidate(); }

        public void Invalidate()
        {
            if (m_parent == IntPtr.Zero) return;
            System.Windows.Forms.Control c = System.Windows.Forms.Control.FromHandle(m_parent);
            if (c != null && !c.IsDisposed) c.Invalidate();
        }

        public int Erase()
        {
            if (NeedPad() == null) return SimulatedPadSession.ERR_NO_LIBRARY;
            Invalidate();
            return 0;
        }

        public void SetHotspotMode(int mode, int id) { if (Pad != null) Pad.SensorSetHotspotMode((CSTPad.hotspotMode)mode, id); }

        public CSTPadCtrl.cursor GetCursor(uint mouseState) { return Pad != null && Pad.OpenIndex >= 0 ? CSTPadCtrl.cursor.SIG_HAND_OPEN : CSTPadCtrl.cursor.SIG_DEFAULT; }

        /// <summary>Draws the pad's display (Content 0) or only the signature (Content 1), scaled to the window.</summary>
        public void Paint(Graphics g, int width, int height)
        {
            g.Clear(SimulatedPadSession.FromColorRef(BackColor));
            SimulatedPadSession pad = Pad;
            if (pad == null || pad.Display == null || width <= 0 || height <= 0) return;
            float sx = (float)width / pad.Display.Width, sy = (float)height / pad.Display.Height;
            if (Content == 0)
                lock (pad.Display) g.DrawImage(pad.Display, 0, 0, width, height);
            using (Pen rect = new Pen(SimulatedPadSession.FromColorRef(RectColor)))
            {
                if (!pad.SignRect.IsEmpty)
                    g.DrawRectangle(rect, pad.SignRect.X * sx, pad.SignRect.Y * sy, pad.SignRect.Width * sx, pad.SignRect.Height * sy);
                foreach (HotSpot h in pad.HotSpots)
                    g.DrawRectangle(rect, h.Rect.X * sx, h.Rect.Y * sy, h.Rect.Width * sx, h.Rect.Height * sy);
            }
            using (Pen pen = new Pen(SimulatedPadSession.FromColorRef(PenColor), Math.Max(1, PenWidth)))
                SimulatedPadSession.DrawStrokes(g, new List<SignPoint>(pad.Points), pen, 0, 0, sx, sy);
        }
    }
}
