// Stand-in for the signature pad's native library (the C++ classes CSTPad, CSTPadCtrl,
// CPdfDocument and CBytearray) and the Win32 handle types HBITMAP__/HWND__ that
// 013_obsanorSTPadLibNet's wrapper holds pointers to. The vendor's library and the pad can't be
// had here: each CSTPad is backed by a SimulatedPadSession (SimulatedPad.cs) that models the pad.
// The structs only carry a handle; their memory comes from Marshal.AllocHGlobal as native objects' would.
using System;
using System.Drawing;
using System.Runtime.InteropServices;

namespace obsanor.STPadLibNet
{
    /// <summary>Win32 bitmap handle (opaque).</summary>
    public struct HBITMAP__ { public int unused; }

    /// <summary>Win32 window handle (opaque).</summary>
    public struct HWND__ { public int unused; }

    /// <summary>Native PDF document; only its unit enum is used.</summary>
    public struct CPdfDocument
    {
        public enum measurementUnit { mm = 0, inch = 1, point = 2 }
    }

    /// <summary>Native byte buffer that export calls fill.</summary>
    public unsafe struct CBytearray
    {
        private int m_id;

        public static CBytearray* Create()
        {
            CBytearray* p = (CBytearray*)Marshal.AllocHGlobal(sizeof(CBytearray));
            p->m_id = Registry.Add(new byte[0]);
            return p;
        }

        public static void Destroy(CBytearray* p)
        {
            if (p == null) return;
            Registry.Remove(p->m_id);
            Marshal.FreeHGlobal((IntPtr)p);
        }

        public int GetSize() { return ((byte[])Registry.Get(m_id)).Length; }

        public byte[] GetData() { return (byte[])((byte[])Registry.Get(m_id)).Clone(); }

        internal void SetData(byte[] data) { Registry.Set(m_id, data ?? new byte[0]); }
    }

    /// <summary>Native pad object: one per STPadLib.</summary>
    public unsafe partial struct CSTPad
    {
        public enum backlightMode { Off = 0, On = 1, Max = 2 }
        public enum eraseOption { Complete = 0, SignatureOnly = 1 }
        public enum hotspotType { ScrollDown = 0, ScrollUp = 1, ScrollRight = 2, ScrollLeft = 3 }
        public enum hotspotMode { Inactive = 0, Active = 1, InvertOff = 2 }
        public enum hashAlgo { SHA1 = 0, SHA256 = 1, SHA512 = 2 }

        private int m_id;

        public SimulatedPadSession Session { get { return (SimulatedPadSession)Registry.Get(m_id); } }

        /// <summary>Creates the native object; callback gets (event, data, size, customPar).</summary>
        public static CSTPad* Create(IntPtr callback, IntPtr customPar)
        {
            CSTPad* p = (CSTPad*)Marshal.AllocHGlobal(sizeof(CSTPad));
            p->m_id = Registry.Add(new SimulatedPadSession(callback, customPar));
            return p;
        }

        public static void Destroy(CSTPad* p)
        {
            if (p == null) return;
            SimulatedPadSession s = p->Session;
            if (s != null) s.Close();
            Registry.Remove(p->m_id);
            Marshal.FreeHGlobal((IntPtr)p);
        }
    }

    /// <summary>Native mirror window of the pad, hosted in the .NET control.</summary>
    public unsafe struct CSTPadCtrl
    {
        public enum cursor { SIG_DEFAULT = 0, SIG_HAND_OPEN = 1, SIG_HAND_CLOSED = 2, SIG_MLUPA = 3 }

        private int m_id;

        internal SimulatedMirror Mirror { get { return (SimulatedMirror)Registry.Get(m_id); } }

        public static CSTPadCtrl* Create(IntPtr callback, IntPtr customPar)
        {
            CSTPadCtrl* p = (CSTPadCtrl*)Marshal.AllocHGlobal(sizeof(CSTPadCtrl));
            p->m_id = Registry.Add(new SimulatedMirror(callback, customPar));
            return p;
        }

        public static void Destroy(CSTPadCtrl* p)
        {
            if (p == null) return;
            SimulatedMirror m = p->Mirror;
            if (m != null) m.SetPad(null);
            Registry.Remove(p->m_id);
            Marshal.FreeHGlobal((IntPtr)p);
        }

        public void EnterCriticalSection() { System.Threading.Monitor.Enter(Mirror.Gate); }
        public void LeaveCriticalSection() { System.Threading.Monitor.Exit(Mirror.Gate); }

        public void SetSTPad(CSTPad* pad) { Mirror.SetPad(pad == null ? null : pad->Session); }
        public void SetParent(HWND__* hwnd) { Mirror.SetParent((IntPtr)hwnd); }
        public void SetWindowSize(int width, int height, bool repaint, bool keepRatio) { Mirror.SetWindowSize(width, height); }

        public int STPadCtrlErase() { return Mirror.Erase(); }
        public int STPadCtrlDeviceOpen(int index, uint flags, int reserved) { SimulatedPadSession pad = Mirror.NeedPad(); return pad == null ? SimulatedPadSession.ERR_NO_LIBRARY : pad.DeviceOpen(index, flags != 0); }
        public int STPadCtrlDeviceClose(int index) { SimulatedPadSession pad = Mirror.NeedPad(); return pad == null ? SimulatedPadSession.ERR_NO_LIBRARY : pad.DeviceClose(index); }
        public int STPadCtrlDisplayErase() { SimulatedPadSession pad = Mirror.NeedPad(); return pad == null ? SimulatedPadSession.ERR_NO_LIBRARY : pad.DisplayErase(); }
        public int STPadCtrlSignConfirm() { SimulatedPadSession pad = Mirror.NeedPad(); return pad == null ? SimulatedPadSession.ERR_NO_LIBRARY : pad.SignatureConfirm(); }
        public int STPadCtrlSignCancel(CSTPad.eraseOption erase) { SimulatedPadSession pad = Mirror.NeedPad(); return pad == null ? SimulatedPadSession.ERR_NO_LIBRARY : pad.SignatureCancel(erase); }

        public uint GetBackGroundColor() { return Mirror.BackColor; }
        public void SetBackGroundColor(uint color) { Mirror.BackColor = color; Mirror.Invalidate(); }
        public uint GetRectColor() { return Mirror.RectColor; }
        public void SetRectColor(uint color) { Mirror.RectColor = color; Mirror.Invalidate(); }
        public uint GetPenColor() { return Mirror.PenColor; }
        public void SetPenColor(uint color) { Mirror.PenColor = color; Mirror.Invalidate(); }
        public int GetPenWidth() { return Mirror.PenWidth; }
        public void SetPenWidth(short width) { Mirror.PenWidth = width; Mirror.Invalidate(); }
        public short GetContent() { return Mirror.Content; }
        public void SetContent(short content) { Mirror.Content = content; Mirror.Invalidate(); }
        public void SetHotspotMode(int mode, int hotSpotId) { Mirror.SetHotspotMode(mode, hotSpotId); }
        public cursor GetCursor(uint mouseState) { return Mirror.GetCursor(mouseState); }
        public void SetDisplayScrollPos(short delta) { if (Mirror.Pad != null) Mirror.Pad.ScrollBy(delta); }

        /// <summary>Draws the mirror into the host's client area.</summary>
        public void Paint(Graphics g, int width, int height) { Mirror.Paint(g, width, height); }
    }
}
