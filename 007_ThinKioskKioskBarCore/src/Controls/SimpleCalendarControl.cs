using System;
using System.Drawing;
using System.Globalization;
using System.Windows.Forms;

using DevExpress.XtraEditors;

namespace ThinKiosk.KioskBar.Core.Controls
{
    internal enum CalendarView { Day }

    /// <summary>
    /// A month of days around ViewDate in a 7 by 6 grid under the weekday names. Today and the
    /// days of CalendarEvents are marked; a click on a day raises CellClick with its date; Tick
    /// fires once a minute so the owner can move the current day after midnight.
    /// </summary>
    internal sealed class SimpleCalendarControl : XtraUserControl
    {
        private readonly GridPanelCell[] cells = new GridPanelCell[42];
        private readonly Timer tickTimer = new Timer { Interval = 60000 };
        private DateTime viewDate = DateTime.Today;

        public SimpleCalendarControl()
        {
            for (int i = 0; i < cells.Length; i++)
            {
                cells[i] = new GridPanelCell();
            }
            DoubleBuffered = true;
            CalendarEvents.ItemAdded += (s, e) => Invalidate();
            CalendarEvents.ItemRemoved += (s, e) => Invalidate();
            tickTimer.Tick += (s, e) => Tick?.Invoke();
            tickTimer.Start();
        }

        public event Action<GridPanelCell> CellClick;

        public event Action Tick;

        public CalendarEventsCollection CalendarEvents { get; } = new CalendarEventsCollection();

        public CalendarView View { get; set; } = CalendarView.Day;

        public DateTime ViewDate
        {
            get => viewDate;
            set { viewDate = value.Date; FillCells(); Invalidate(); }
        }

        private void FillCells()
        {
            var first = new DateTime(viewDate.Year, viewDate.Month, 1);
            var start = first.AddDays(-(((int)first.DayOfWeek - (int)CultureInfo.CurrentCulture.DateTimeFormat.FirstDayOfWeek + 7) % 7));
            for (int i = 0; i < cells.Length; i++)
            {
                var day = start.AddDays(i);
                cells[i].Reset();
                cells[i].Value = day;
                cells[i].Text = day.Day.ToString(CultureInfo.CurrentCulture);
                cells[i].IsDisabled = day.Month != viewDate.Month;
            }
        }

        private Rectangle CellBounds(int index)
        {
            int w = ClientSize.Width / 7, h = ClientSize.Height / 7;
            return new Rectangle((index % 7) * w, (index / 7 + 1) * h, w, h);
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            var font = Appearance.Options.UseFont && Appearance.Font != null ? Appearance.Font : Font;
            var names = CultureInfo.CurrentCulture.DateTimeFormat.AbbreviatedDayNames;
            var firstDay = (int)CultureInfo.CurrentCulture.DateTimeFormat.FirstDayOfWeek;
            var format = new StringFormat { Alignment = StringAlignment.Center, LineAlignment = StringAlignment.Center };
            int w = ClientSize.Width / 7, h = ClientSize.Height / 7;
            for (int i = 0; i < 7; i++)
            {
                e.Graphics.DrawString(names[(firstDay + i) % 7], font, SystemBrushes.GrayText, new Rectangle(i * w, 0, w, h), format);
            }
            for (int i = 0; i < cells.Length; i++)
            {
                var date = (DateTime)cells[i].Value;
                var bounds = CellBounds(i);
                if (CalendarEvents.Contains(item => item.IsInRange(date)))
                {
                    e.Graphics.FillRectangle(SystemBrushes.Highlight, bounds);
                }
                if (date == DateTime.Today)
                {
                    e.Graphics.DrawRectangle(SystemPens.HotTrack, bounds.X, bounds.Y, bounds.Width - 1, bounds.Height - 1);
                }
                e.Graphics.DrawString(cells[i].Text, font, cells[i].IsDisabled ? SystemBrushes.GrayText : SystemBrushes.ControlText, bounds, format);
            }
        }

        protected override void OnMouseClick(MouseEventArgs e)
        {
            base.OnMouseClick(e);
            for (int i = 0; i < cells.Length; i++)
            {
                if (CellBounds(i).Contains(e.Location))
                {
                    CellClick?.Invoke(cells[i]);
                    return;
                }
            }
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                tickTimer.Dispose();
            }
            base.Dispose(disposing);
        }
    }
}
