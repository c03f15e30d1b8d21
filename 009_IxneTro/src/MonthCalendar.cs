using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Windows.Forms;
using System.Drawing;
using System.ComponentModel;

// Class to aid in the display and selection of dates

namespace IxneTro
{
    /// <summary>
    /// Shows six fixed weeks of seven days, so every month fits without changing layout. _hover
    /// stores what the mouse is over: -1 is the backward arrow, -2 the forward arrow, 0 to 41 is a
    /// day cell (week * 7 + column), and int.MinValue means nothing.
    /// </summary>
    public class MonthCalendar : Control
    {
        public event EventHandler DateClicked;
        // Sizes of calendar items
        private Size _sizeOfDay;
        private Size _sizeOfMonth;
        // Dates and times represented by calendar items
        private DateTime _startOfMonth;
        private DateTime _startDate;
        // Rectangles for calendar items ( Width includes extra space around date)
        private Rectangle[] _dayNameRectangles = new Rectangle[7];
        private Rectangle[] _dayRectangles = new Rectangle[6 * 7];
        private Rectangle[] _weekRectangles = new Rectangle[6];
        private Rectangle _forward;
        private Rectangle _backward;
        // Current date at focus point
        private DateTime? _selectedDate = null;
        // Padding between elements
        private Padding _itemPadding = new Padding(2);
        // Small font for day names and week numbers
        private Font _smallFont;
        // Rectangle for day currently under mouse cursor
        private int _hover = int.MinValue;

        #region Constructor

        public MonthCalendar() : base()
        {
            // Double buffer it
            DoubleBuffered = true;
            // Calendar starts in current month
            _startOfMonth = new DateTime(DateTime.Now.Year, DateTime.Now.Month, 1);
            // Calculate sizes of calendar items
            CalculateSizes();
        }

        #endregion Constructor

        #region Properties

        [Browsable(true), Description("The currently selected date")]
        public DateTime? SelectedDate
        {
            get
            {
                return _selectedDate;
            }
            set
            {
                // Setting a date moves the view to that date's month; setting null moves it back
                // to the current month.
                _selectedDate = value;
                if (_selectedDate.HasValue)
                {
                    _startOfMonth = new DateTime(_selectedDate.Value.Year, _selectedDate.Value.Month, 1);
                } else
                {
                    _startOfMonth = new DateTime(DateTime.Now.Year, DateTime.Now.Month, 1);
                }
                Invalidate();
            }
        }

        [Browsable(true)]
        public override bool AutoSize
        {
            get
            {
                return base.AutoSize;
            }
            set
            {
                base.AutoSize = value;
            }
        }

        [Browsable(true), Description("The interior spacing of the days")]
        public Padding ItemPadding
        {
            get
            {
                return _itemPadding;
            }
            set
            {
                _itemPadding = value;
                // Any padding change affects every cell size, so the layout is rebuilt.
                OnItemPaddingChanged(new EventArgs());
            }
        }

        protected override void OnFontChanged(EventArgs e)
        {
            base.OnFontChanged(e);
            // Every measurement depends on Font, so the small font and all rectangles are rebuilt.
            CalculateSizes();
            Invalidate();
        }

        protected virtual void OnItemPaddingChanged(EventArgs e)
        {
            CalculateSizes();
            Invalidate();
        }

        protected override void OnPaddingChanged(EventArgs e)
        {
            base.OnPaddingChanged(e);
            CalculateSizes();
            Invalidate();
        }

        protected override Size DefaultSize
        {
            get
            {
                // Used until CalculateSizes sets a measured size with AutoSize on.
                return new Size(175, 124);
            }
        }

        #endregion Properties
        
        #region Layout Logic

        // Method to calculate the sizes of the various calendar items to be laid out
        private void CalculateSizes()
        {
            // The font displaying the month number and year, the days, and the left and right items are normal sized
            // Day names and week numbers have a small font
            _smallFont = new Font(Font.FontFamily, Font.Size * 0.6f);
            // "00" is measured as the widest day number, since days have at most two digits.
            Size normalSize = TextRenderer.MeasureText("00", Font);
            Size smallSize = TextRenderer.MeasureText("00", _smallFont);
            // Calculate the maximum width of all of the different day name strings
            int maxWidth = normalSize.Width;
            for (int d = 0; d < 7; d++)
            {
                // Columns are widened to the widest day name, so long names in some cultures are
                // not clipped.
                Size s = TextRenderer.MeasureText(CultureInfo.CurrentCulture.DateTimeFormat.ShortestDayNames[d], _smallFont);
                if (s.Width > maxWidth) maxWidth = s.Width;
            }
            // Calculate the day size including any spacing
            _sizeOfDay = new Size(maxWidth + _itemPadding.Horizontal, normalSize.Height + _itemPadding.Vertical);
            // Now can calculate the overall size:
            _sizeOfMonth = new Size(_sizeOfDay.Width * 7 + smallSize.Width + 2, normalSize.Height + smallSize.Height + 2 + 6 * _sizeOfDay.Height);
            // Calculate the positions of the day names
            for (int d = 0; d < 7; d++)
            {
                _dayNameRectangles[d] = new Rectangle(Padding.Left + smallSize.Width + 2 + d * _sizeOfDay.Width, Padding.Top + (normalSize.Height), _sizeOfDay.Width, _smallFont.Height);
            }
            for (int w = 0; w < 6; w++)
            {
                _weekRectangles[w] = new Rectangle(Padding.Left, Padding.Top + normalSize.Height + smallSize.Height + 2 + w * _sizeOfDay.Height, smallSize.Width, _sizeOfDay.Height);
                // Calculate the positions of the days
                for (int d = 0; d < 7; d++)
                {
                    _dayRectangles[w * 7 + d] = new Rectangle(Padding.Left + smallSize.Width + 2 + d * _sizeOfDay.Width, Padding.Top + normalSize.Height + smallSize.Height + 2 + w * _sizeOfDay.Height, _sizeOfDay.Width, _sizeOfDay.Height);
                }
            }
            // Calculate the positions of the forward and backward items
            _backward = new Rectangle(Padding.Left, Padding.Top, normalSize.Height, normalSize.Height);
            // Puts the forward arrow's right edge at the right edge of the grid, so the title
            // drawn between the arrows spans the whole width.
            _forward = new Rectangle(Padding.Left + _sizeOfMonth.Width - normalSize.Height, Padding.Top, normalSize.Height, normalSize.Height);
            if (AutoSize)
            {
                // Setting Size raises OnSizeChanged, which runs this method again. The second pass
                // computes the same size, so it stops there.
                Size = new Size(_sizeOfMonth.Width + Padding.Horizontal, _sizeOfMonth.Height + Padding.Vertical);
            }
        }

        #endregion Layout Logic

        #region Event Handling
        
        protected virtual void OnDateClicked(EventArgs e)
        {
            // Does nothing when no handler is attached.
            DateClicked?.Invoke(this, e);
        }

        #endregion Event Handling

        #region Painting

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            // Paint the month and year at the top
            TextRenderer.DrawText(e.Graphics, _startOfMonth.ToString("MMMM yyyy"), Font, new Rectangle(_backward.Left, _backward.Top, _forward.Right - _backward.Left, _forward.Height), ForeColor, BackColor, TextFormatFlags.HorizontalCenter | TextFormatFlags.VerticalCenter);
            // Perform highlight of hover item
            if (_hover == -1) e.Graphics.FillRectangle(SystemBrushes.InactiveCaption, _backward);
            else if (_hover == -2) e.Graphics.FillRectangle(SystemBrushes.InactiveCaption, _forward);
            // Paint the backward and forward items
            TextRenderer.DrawText(e.Graphics, "<", Font, _backward, ForeColor, TextFormatFlags.Default);
            TextRenderer.DrawText(e.Graphics, ">", Font, _forward, ForeColor, TextFormatFlags.Right);
            // Now can draw entire calendar
            DayOfWeek firstDayOfWeek = CultureInfo.CurrentCulture.DateTimeFormat.FirstDayOfWeek;
            for (int d = 0; d < 7; d++)
            {
                // ShortestDayNames is always indexed from Sunday = 0. This rotates it so column 0
                // is the culture's first day; with Monday first, column 6 gets (1 + 6) % 7 = 0,
                // Sunday.
                int index = ((int)firstDayOfWeek + d) % 7;
                TextRenderer.DrawText(e.Graphics, CultureInfo.CurrentCulture.DateTimeFormat.ShortestDayNames[index], _smallFont, _dayNameRectangles[d], ForeColor, BackColor, TextFormatFlags.HorizontalCenter | TextFormatFlags.VerticalCenter);
            }
            // Gray rule above the first week, across the seven day columns.
            e.Graphics.DrawLine(Pens.Gray, new Point(_dayRectangles[0].Left - 1, _dayRectangles[0].Top - 1), new Point(_dayRectangles[6].Right, _dayRectangles[6].Top - 1));
            // Gray rule left of the day cells, from the first row down to the bottom of the last
            // row (cell 35 is row 6, column 0).
            e.Graphics.DrawLine(Pens.Gray, new Point(_dayRectangles[0].Left - 1, _dayRectangles[0].Top - 1), new Point(_dayRectangles[35].Left - 1, _dayRectangles[35].Bottom));
            /*
             * What needs to be figured out is which date actually starts the calendar
             * What day is the first day of the week?  What day is the first of this month?
             * If they differ then we need to move the calendar start backwards
             * 0 = Sunday, 1 = Monday, 2=Tues, 3=Weds, 4=Thurs, 5=Fri, 6=Sat
             *
             * Example:
             * Jan 2016: Friday = 5, Mon first day of week = 1 --> tmp = 5 - 1 = 4
             * Day starts at earlier Monday = 1 - tmp = 1 - 4 = -3
             */
            int tmp = (int)_startOfMonth.DayOfWeek - (int)firstDayOfWeek;
            // Wraps a negative difference into 0 to 6. Example: a month starting on Sunday (0)
            // with Monday (1) as first day gives -1 + 7 = 6, so the grid starts six days earlier,
            // on the previous Monday.
            if (tmp < 0) tmp += 7;
            // _startDate is only set here, during painting, and OnMouseClick turns a cell index
            // into a date from it. A click therefore relies on a paint having run since
            // _startOfMonth last changed.
            _startDate = _startOfMonth.AddDays(-tmp);
            DateTime currentDate = _startDate;
            for (int w = 0; w < 6; w++)
            {
                int i;
                // The first row can start in the previous month, even the previous year. It is
                // numbered by the week of the 1st, so the row matches this month.
                if (currentDate < _startOfMonth)
                {
                    i = CultureInfo.CurrentCulture.DateTimeFormat.Calendar.GetWeekOfYear(_startOfMonth, CultureInfo.CurrentCulture.DateTimeFormat.CalendarWeekRule, firstDayOfWeek);
                }
                else
                {
                    i = CultureInfo.CurrentCulture.DateTimeFormat.Calendar.GetWeekOfYear(currentDate, CultureInfo.CurrentCulture.DateTimeFormat.CalendarWeekRule, firstDayOfWeek);
                }
                // Week numbers are right aligned so they sit next to the grid line.
                TextRenderer.DrawText(e.Graphics, i.ToString(), _smallFont, _weekRectangles[w], ForeColor, BackColor, TextFormatFlags.Right | TextFormatFlags.VerticalCenter);
                for (int d = 0; d < 7; d++)
                {
                    Color textColour;
                    // Days outside the shown month are greyed.
                    if (currentDate.Month != _startOfMonth.Month) textColour = SystemColors.GrayText;
                    else textColour = ForeColor;
                    // With no selection the compare uses the default DateTime, so no highlight
                    // appears for any month shown in normal use.
                    if (currentDate.Date == _selectedDate.GetValueOrDefault().Date)
                    {
                        e.Graphics.FillRectangle(SystemBrushes.Highlight, _dayRectangles[w * 7 + d]);
                        textColour = SystemColors.HighlightText;
                    }
                    else if (_hover == w * 7 + d)
                    {
                        e.Graphics.FillRectangle(SystemBrushes.InactiveCaption, _dayRectangles[w * 7 + d]);
                    }
                    TextRenderer.DrawText(e.Graphics, currentDate.Day.ToString(), Font, GetPaddedRectangle(_dayRectangles[w * 7 + d], _itemPadding), textColour, TextFormatFlags.Right | TextFormatFlags.VerticalCenter);
                    // Drawn after the fill and the text so the outline for today stays visible on
                    // a selected or hovered cell.
                    if (currentDate.Date == DateTime.Now.Date)
                    {
                        e.Graphics.DrawRectangle(SystemPens.HotTrack, Rectangle.Inflate(_dayRectangles[w * 7 + d], -1, -1));
                    }
                    currentDate = currentDate.AddDays(1);
                }
            }
        }

        protected Rectangle GetPaddedRectangle(Rectangle r, Padding p)
        {
            // Shrinks r by the padding on each side. Example: a 24 x 20 cell with padding 2 gives
            // a 20 x 16 box at offset (2, 2).
            return new Rectangle(r.Left + p.Left, r.Top + p.Top, r.Width - p.Horizontal, r.Height - p.Vertical);
        }

        #endregion Painting

        #region Mouse Events

        protected override void OnMouseWheel(MouseEventArgs e)
        {
            base.OnMouseWheel(e);
            // Wheeling down (negative delta) moves forward a month, wheeling up moves back. The
            // size of the delta is ignored, so one event is one month.
            if (e.Delta < 0) _startOfMonth = _startOfMonth.AddMonths(1);
            else _startOfMonth = _startOfMonth.AddMonths(-1);
            Invalidate();
        }

        protected override void OnMouseLeave(EventArgs e)
        {
            base.OnMouseLeave(e);
            // Need to check whether the _forward and _backward are highlighted and cancel that highlight
            if (_hover != int.MinValue)
            {
                // Clears the highlight, since the control gets no further move events once the
                // mouse has left it.
                _hover = int.MinValue;
                Invalidate();
                return;
            }
        }

        protected override void OnMouseMove(MouseEventArgs e)
        {
            base.OnMouseMove(e);
            // Check whether the mouse is hovering over Forward / Back items
            if (_forward.Contains(e.Location))
            {
                // Invalidates only when the hover target changes, so moving within one cell does
                // not repaint.
                if (_hover != -2)
                {
                    _hover = -2;
                    Invalidate();
                }
                return;
            }
            if (_backward.Contains(e.Location))
            {
                if (_hover != -1)
                {
                    _hover = -1;
                    Invalidate();
                }
                return;
            }
            for (int r = 0; r < 6; r++)
            {
                for (int c = 0; c < 7; c++)
                {
                    if (_dayRectangles[r * 7 + c].Contains(e.Location))
                    {
                        if (_hover != r * 7 + c)
                        {
                            _hover = r * 7 + c;
                            Invalidate();
                        }
                        return;
                    }
                }
            }
            // The mouse is over none of the items, so any highlight is cleared.
            if (_hover != int.MinValue)
            {
                _hover = int.MinValue;
                Invalidate();
            }
        }

        protected override void OnMouseClick(MouseEventArgs e)
        {
            base.OnMouseClick(e);
            // The arrows are checked before the day cells. They do not overlap the grid, but the
            // order decides which wins if padding ever made them overlap.
            if (_forward.Contains(e.Location))
            {
                _startOfMonth = _startOfMonth.AddMonths(1);
                Invalidate();
                return;
            }
            if (_backward.Contains(e.Location))
            {
                _startOfMonth = _startOfMonth.AddMonths(-1);
                Invalidate();
                return;
            }
            for (int r = 0; r < 6; r++)
            {
                for (int c = 0; c < 7; c++)
                {
                    if (_dayRectangles[r * 7 + c].Contains(e.Location))
                    {
                        // Only the date comes from the cell; the time of day of the previous
                        // selection is kept, or midnight when nothing was selected. _startOfMonth
                        // is not changed, so clicking a grey day from a neighbouring month keeps
                        // the current month in view.
                        _selectedDate = _startDate.AddDays(r * 7 + c).Add(_selectedDate.GetValueOrDefault().TimeOfDay);
                        Invalidate();
                        OnDateClicked(new EventArgs());
                    }
                }
            }
        }

        #endregion Mouse Events

        #region Unhandled Events

        protected override void OnAutoSizeChanged(EventArgs e)
        {
            base.OnAutoSizeChanged(e);
            CalculateSizes();
        }

        protected override void OnSizeChanged(EventArgs e)
        {
            base.OnSizeChanged(e);
            CalculateSizes();
        }

        #endregion Unhandled Events

    }
}
