/*
 * Declares the value types the pad wrapper passes across its API. These are enums whose values are
 * cast to int or to native enums, a capabilities holder, and an exception carrying a native error
 * code. There are also event argument classes and their handler delegates, which STPadLib's
 * Callback fills from the 32-bit values of a native event.
 */
using System;

namespace obsanor.STPadLibNet
{
    // The wrapper's enums. Those cast to the native library's nested enums keep the native values;
    // members that no caller names are left out (their values are in no file).

    public enum BacklightMode { Off = 0, On = 1, Max = 2 }
    /// <summary>
    /// An enum without members still carries any int through the (int) casts in STPadLib, so
    /// (DisplayTarget)4 reaches RSACreateDisplayHash as 4.
    /// </summary>
    public enum DisplayTarget { }
    public enum SignDataDecryptFlag { }
    public enum MeasurementUnit { }
    /// <summary>
    /// RSASetHash, RSACreateDisplayHash and RSAExtractExtraData cast this to CSTPad.hashAlgo, so
    /// SHA256 arrives there as the native member with value 1.
    /// </summary>
    public enum HashAlgo { SHA1 = 0, SHA256 = 1, SHA512 = 2 }
    public enum TextAlignment { Left = 0, Center = 1, Right = 2 }
    /// <summary>0/1/2 = 125/250/500 samples per second (004's GetSignatureForm).</summary>
    public enum SampleRate { }
    public enum NFCMode { }
    public enum HotSpotMode { Inactive = 0, Active = 1, InvertOff = 2 }
    public enum TimerOption { }
    public enum SignatureImageFlag { }
    public enum SignFlag { }
    public enum ScrollOption { ScrollDown = 0, ScrollUp = 1, ScrollRight = 2, ScrollLeft = 3 }
    public enum RSAScheme { }
    public enum PdfFlag { }
    public enum LedColorFlag { }
    public enum EraseOption { Complete = 0, SignatureOnly = 1 }
    public enum DisplayImageFlag { }
    public enum CertType { }
    public enum TextFlag { None = 0 }
    public enum SignatureBoundsOption { }
    public enum SignDataGetFlag { }
    public enum MirrorMode { }
    public enum LogFlag { STPadLibNet = 0 }
    public enum IsoDataFlag { }
    public enum HashFlag { }
    public enum HashValue { }

    /// <summary>The capabilities value the device reports.</summary>
    public class PadCapabilities
    {
        private readonly int m_value;

        public PadCapabilities(int value)
        {
            m_value = value;
        }
    }

    /// <summary>Extra data extracted from RSA signature data.</summary>
    public class ExtraData
    {
    }

    /// <summary>An error code of the pad library as an exception.</summary>
    public class STPadException : Exception
    {
        /// <summary>
        /// The message embeds the code: STPadLib's constructor, failing to create the native
        /// object, throws with -118 and the message "STPad error -118".
        /// </summary>
        public STPadException(int errorCode)
            : base("STPad error " + errorCode)
        {
            ErrorCode = errorCode;
        }

        /// <summary>
        /// Set only by the constructor, so it always equals the code in the message.
        /// </summary>
        public int ErrorCode { get; private set; }
    }

    public class DeviceDisconnectedEventArgs : EventArgs
    {
        public DeviceDisconnectedEventArgs(int index) { Index = index; }
        public int Index { get; private set; }
    }

    public class SensorHotSpotPressedEventArgs : EventArgs
    {
        public SensorHotSpotPressedEventArgs(int hotSpotId) { HotSpotId = hotSpotId; }
        public int HotSpotId { get; private set; }
    }

    public class SensorTimeoutOccuredEventArgs : EventArgs
    {
        public SensorTimeoutOccuredEventArgs(int pointsCount) { PointsCount = pointsCount; }
        public int PointsCount { get; private set; }
    }

    public class DisplayScrollPosChangedEventArgs : EventArgs
    {
        public DisplayScrollPosChangedEventArgs(int xPos, int yPos) { XPos = xPos; YPos = yPos; }
        public int XPos { get; private set; }
        public int YPos { get; private set; }
    }

    /// <summary>
    /// The constructor's argument order matches the callback's data slots 0 to 3; a slot beyond the
    /// event's data size arrives as 0, so a 12-byte event gives Timestamp 0.
    /// </summary>
    public class SignatureDataReceivedEventArgs : EventArgs
    {
        public SignatureDataReceivedEventArgs(int xPos, int yPos, int pressure, int timestamp) { XPos = xPos; YPos = yPos; Pressure = pressure; Timestamp = timestamp; }
        public int XPos { get; private set; }
        public int YPos { get; private set; }
        public int Pressure { get; private set; }
        public int Timestamp { get; private set; }
    }

    /// <summary>
    /// The sender passed by STPadLib's Callback is the STPadLib instance that raised the event.
    /// </summary>
    public delegate void DeviceDisconnectedEventHandler(object sender, DeviceDisconnectedEventArgs e);
    public delegate void SensorHotSpotPressedEventHandler(object sender, SensorHotSpotPressedEventArgs e);
    public delegate void SensorTimeoutOccuredEventHandler(object sender, SensorTimeoutOccuredEventArgs e);
    public delegate void DisplayScrollPosChangedEventHandler(object sender, DisplayScrollPosChangedEventArgs e);
    public delegate void SignatureDataReceivedEventHandler(object sender, SignatureDataReceivedEventArgs e);
}
