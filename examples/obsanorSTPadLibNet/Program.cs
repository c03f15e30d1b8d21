// Capture a signature on the pad and save it as signature.png (the simulated pad in
// stubs/STPadNative stands in for the native library; its pen is moved here by SimulatedPad).
using System;
using System.Drawing;
using System.Drawing.Imaging;
using obsanor.STPadLibNet;

class Program
{
    static void Main()
    {
        using (STPadLib pad = new STPadLib())
        {
            Console.WriteLine("Pads: " + pad.DeviceGetCount());
            pad.DeviceOpen(0);
            pad.DisplaySetText(20, 20, TextAlignment.Left, "Signer her:");
            pad.SensorSetSignRect(20, 100, 600, 300);
            pad.SignatureStart();
            SimulatedPad.Stroke(0, new Point(60, 300), new Point(160, 220), new Point(260, 330), new Point(400, 240));
            Console.WriteLine("Punkter: " + pad.SignatureConfirm());
            pad.SignatureSaveAsFileEx("signature.png", 300, 0, 0, ImageFormat.Png, 0, Color.Black, 0);
            Console.WriteLine("Signaturdata: " + pad.SignatureGetSignData().Length + " bytes");
            pad.DeviceClose(0);
        }
    }
}
