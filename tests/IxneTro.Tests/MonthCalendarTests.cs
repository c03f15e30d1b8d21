/*
 * Drives MonthCalendar through mouse events and offscreen painting, reading its private layout
 * fields by reflection to find where to click. Clickable exposes the protected mouse handlers and
 * a paint into a bitmap. The test paints, clicks the forward arrow, paints again, then clicks a
 * day cell and checks the month shown and the date picked.
 */
using System;
using System.Drawing;
using System.Reflection;
using System.Windows.Forms;
using Xunit;

namespace IxneTro.Tests
{
    public class MonthCalendarTests
    {
        private class Clickable : MonthCalendar
        {
            /// <summary>
            /// Sends a move to p before the left click, so the control sees the pointer at p before
            /// the click arrives there.
            /// </summary>
            public void Click(Point p) { OnMouseMove(new MouseEventArgs(MouseButtons.None, 0, p.X, p.Y, 0)); OnMouseClick(new MouseEventArgs(MouseButtons.Left, 1, p.X, p.Y, 0)); }
            /// <summary>
            /// Drawing into a throwaway bitmap runs the paint code, which lays out the rectangles
            /// that Field and Day read.
            /// </summary>
            public void Paint() { using (var bmp = new Bitmap(Width, Height)) DrawToBitmap(bmp, new Rectangle(0, 0, Width, Height)); }
            /// <summary>
            /// If no field has this name, GetField returns null and GetValue then throws
            /// NullReferenceException.
            /// </summary>
            public Rectangle Field(string name) { return (Rectangle)typeof(MonthCalendar).GetField(name, BindingFlags.NonPublic | BindingFlags.Instance).GetValue(this); }
            public Rectangle Day(int i) { return ((Rectangle[])typeof(MonthCalendar).GetField("_dayRectangles", BindingFlags.NonPublic | BindingFlags.Instance).GetValue(this))[i]; }
        }

        [Fact]
        public void ShowsMonthMovesOnAndPicksADate()
        {
            using (var form = new Form())
            using (var cal = new Clickable())
            {
                form.Controls.Add(cal);
                form.Show();
                cal.SelectedDate = new DateTime(2026, 3, 10);
                // The first paint lays out the _forward rectangle that the next line reads.
                cal.Paint();
                bool clicked = false;
                cal.DateClicked += (s, e) => clicked = true;
                var fwd = cal.Field("_forward");
                cal.Click(new Point(fwd.X + fwd.Width / 2, fwd.Y + fwd.Height / 2));
                // A click turns a cell into a date from the grid the last paint laid out, as after
                // a real click the invalidated control repaints before the next one.
                cal.Paint();
                // The test expects this cell to lie in the newly shown month, as the month of the
                // selection asserted below confirms.
                var day = cal.Day(14);
                cal.Click(new Point(day.X + day.Width / 2, day.Y + day.Height / 2));
                Assert.True(clicked);
                Assert.Equal(new DateTime(2026, 4, 1), (DateTime)typeof(MonthCalendar).GetField("_startOfMonth", BindingFlags.NonPublic | BindingFlags.Instance).GetValue(cal));
                Assert.Equal(4, cal.SelectedDate.Value.Month);
            }
        }
    }
}
