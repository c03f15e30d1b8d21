/*
 * Tests the STPadLib wrapper and its WinForms control against a simulated pad. SimulatedPad.Stroke
 * injects pen input. The tests open device 0, then set display images, hotspots or a sign
 * rectangle before feeding strokes. They check the events raised, the returned counts, the
 * exported images and sign data, and the STPadException error codes. The final test loads the
 * control late-bound from STPadLibNet64.dll and drives it through dynamic calls.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Reflection;
using System.Text;
using System.Windows.Forms;
using obsanor.STPadLibNet;
using Xunit;

namespace obsanorSTPadLibNet.Tests
{
    /// <summary>The pad jobs through the wrapper, with the simulated pad behind its native calls.</summary>
    public class STPadLibTests
    {
        /// <summary>
        /// All four points fall inside the sign rectangle (100, 280, 400, 120) used below, which
        /// spans x 100 to 500 and y 280 to 400.
        /// </summary>
        private static readonly Point[] Stroke = { new Point(120, 300), new Point(200, 340), new Point(280, 320), new Point(360, 360) };

        /// <summary>
        /// Scans every pixel and returns true at the first one darker than brightness 0.3. This
        /// checks that a stroke was actually drawn.
        /// </summary>
        private static bool HasDarkPixel(Bitmap b)
        {
            for (int x = 0; x < b.Width; x++)
                for (int y = 0; y < b.Height; y++)
                    if (b.GetPixel(x, y).GetBrightness() < 0.3f) return true;
            return false;
        }

        [Fact]
        public void OpenThePadAndReadItsInfo()
        {
            using (STPadLib pad = new STPadLib())
            {
                // The simulation exposes exactly one device, reporting type 11 and a display width
                // of 640.
                Assert.Equal(1, pad.DeviceGetCount());
                pad.DeviceOpen(0);
                string serial;
                int type;
                pad.DeviceGetInfo(out serial, out type, 0);
                Assert.Equal(11, type);
                Assert.Equal(640, pad.DisplayWidth);
                pad.DeviceClose(0);
            }
        }

        [Fact]
        public void DisplayImageAndHotspots()
        {
            using (STPadLib pad = new STPadLib())
            using (Bitmap red = new Bitmap(20, 10))
            {
                List<int> pressed = new List<int>();
                pad.SensorHotSpotPressed += (s, e) => pressed.Add(e.HotSpotId);
                pad.DeviceOpen(0);
                using (Graphics g = Graphics.FromImage(red)) g.Clear(Color.Red);
                // The 20 by 10 image placed at (100, 50) covers x 100 to 119 and y 50 to 59, so
                // the pixel read at (105, 55) must be red.
                pad.DisplaySetImage(100, 50, red);
                // Hotspot ids are handed out in order of adding, starting at 0.
                Assert.Equal(0, pad.SensorAddHotSpot(10, 400, 100, 60));
                Assert.Equal(1, pad.SensorAddHotSpot(500, 400, 100, 60));
                // Reading the rectangles as left, top, width and height, (550, 420) lies inside
                // hotspot 1 (x 500 to 600, y 400 to 460) and outside hotspot 0 (x 10 to 110). So
                // only id 1 is pressed.
                SimulatedPad.Stroke(0, new Point(550, 420));
                using (Bitmap display = pad.DisplaySaveImageAsStream((DisplayImageFlag)0))
                    Assert.Equal(Color.Red.ToArgb(), display.GetPixel(105, 55).ToArgb());
                Assert.Equal(new[] { 1 }, pressed);
                pad.DeviceClose(0);
            }
        }

        [Fact]
        public void CaptureASignatureAndExportIt()
        {
            using (STPadLib pad = new STPadLib())
            {
                int received = 0;
                pad.SignatureDataReceived += (s, e) => received++;
                pad.DeviceOpen(0);
                pad.SensorSetSignRect(100, 280, 400, 120);
                pad.SignatureStart();
                Assert.True(pad.SignatureState);
                SimulatedPad.Stroke(0, Stroke);
                // The four-point stroke is expected to produce a count of 5 from SignatureConfirm,
                // and five SignatureDataReceived events.
                Assert.Equal(5, pad.SignatureConfirm());
                Assert.Equal(5, received);
                using (Bitmap image = pad.SignatureSaveAsStreamEx(300, 0, 0, 0, Color.Black, 0))
                {
                    // For the 400-wide sign rectangle and the 300 passed first, the expected width
                    // is round(120000 / 101.6) = round(1181.1) = 1181 pixels.
                    Assert.Equal((int)Math.Round(400 * 300 / (4.0 * 25.4)), image.Width);
                    Assert.True(HasDarkPixel(image));
                }
                byte[] data = pad.SignatureGetSignData();
                // The sign data is checked for an ASCII "SIMSIG" header and a point count of 5
                // stored as an Int32 at byte offset 10.
                Assert.Equal("SIMSIG", Encoding.ASCII.GetString(data, 0, 6));
                Assert.Equal(5, BitConverter.ToInt32(data, 10));
                pad.DeviceClose(0);
            }
        }

        [Fact]
        public void TheControlMirrorsThePadAndForwardsItsEvents()
        {
            // The form is shown so the control has a handle and its docked size before
            // DrawToBitmap is called.
            using (Form form = new Form { ClientSize = new Size(320, 240) })
            using (STPadLibControl control = new STPadLibControl { Dock = DockStyle.Fill })
            {
                object sender = null;
                // Capturing the sender checks that the control re-raises the pad's hotspot event
                // with itself as sender.
                control.SensorHotSpotPressed += (s, e) => sender = s;
                form.Controls.Add(control);
                form.Show();
                control.ControlPenColor = Color.Blue;
                control.DeviceOpen(0);
                control.SensorAddHotSpot(10, 400, 100, 60);
                control.SignatureStart();
                SimulatedPad.Stroke(0, Stroke);
                // (20, 420) lies inside the hotspot at (10, 400, 100, 60), which fires the event
                // captured above.
                SimulatedPad.Stroke(0, new Point(20, 420));
                using (Bitmap mirror = new Bitmap(control.Width, control.Height))
                {
                    control.DrawToBitmap(mirror, new Rectangle(Point.Empty, control.Size));
                    bool blue = false;
                    // Stops at the first pixel that exactly matches blue, the ControlPenColor set
                    // before the stroke.
                    for (int x = 0; x < mirror.Width && !blue; x++)
                        for (int y = 0; y < mirror.Height && !blue; y++)
                            blue = mirror.GetPixel(x, y).ToArgb() == Color.Blue.ToArgb();
                    Assert.True(blue);
                }
                Assert.Same(control, sender);
                control.SignatureCancel();
                control.DeviceClose(0);
            }
        }

        [Fact]
        public void ErrorCodesOfThePadBecomeSTPadExceptions()
        {
            using (STPadLib pad = new STPadLib())
            {
                // The pad's negative codes reach the caller unchanged as STPadException.ErrorCode.
                // The three cases are starting a signature before opening, opening a device index
                // that does not exist, and stopping a signature that was never started.
                STPadException e = Assert.Throws<STPadException>(() => pad.SignatureStart());
                Assert.Equal(-21, e.ErrorCode);
                Assert.Equal(-5, Assert.Throws<STPadException>(() => pad.DeviceOpen(3)).ErrorCode);
                pad.DeviceOpen(0);
                Assert.Equal(-22, Assert.Throws<STPadException>(() => pad.SignatureStop()).ErrorCode);
                pad.DeviceClose(0);
            }
        }

        [Fact]
        public void ADisposedLibraryThrowsObjectDisposedException()
        {
            STPadLib pad = new STPadLib();
            pad.Dispose();
            // After Dispose, calls throw ObjectDisposedException instead of reaching the pad.
            Assert.Throws<ObjectDisposedException>(() => pad.DeviceGetCount());
        }

        [Fact]
        public void RunsLateBoundAsGetSignatureFormDoes()
        {
            // The assembly is loaded by file name from the test's base directory, and the control
            // is created by its full type name. Calls then go through dynamic, so their results
            // are cast to int before comparing.
            Assembly asm = Assembly.LoadFrom(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "STPadLibNet64.dll"));
            using (Form form = new Form())
            using (Control control = (Control)asm.CreateInstance("obsanor.STPadLibNet.STPadLibControl"))
            {
                dynamic pad = control;
                Assert.Equal(1, (int)pad.DeviceGetCount());
                pad.DeviceOpen(0);
                form.Controls.Add(control);
                form.Show();
                // The sign rectangle is given a width and height of 0.
                pad.SensorSetSignRect(0, 86, 0, 0);
                pad.SensorClearHotSpots();
                Assert.Equal(0, (int)pad.SensorAddHotSpot(444, 18, 170, 66));
                pad.SignatureStart();
                SimulatedPad.Stroke(0, Stroke);
                // SignatureStop already reports the 5 points, and SignatureConfirm afterwards
                // reports the same count.
                Assert.Equal(5, (int)pad.SignatureStop());
                Assert.Equal(5, (int)pad.SignatureConfirm());
                using (Bitmap image = pad.SignatureSaveAsStreamEx(300, 0, 0, 0, Color.Black, (SignatureImageFlag)0))
                    Assert.True(HasDarkPixel(image));
                pad.DisplayEraseRect(0, 86, 0, 0);
                pad.DeviceClose(0);
            }
        }
    }
}
