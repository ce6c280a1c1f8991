using System;
using System.Drawing;
using System.Windows.Forms;

using DevExpress.XtraEditors;

using ThinKiosk.KioskBar.Core.Controls;

namespace ThinKiosk.KioskBar.Core.AppFrame
{
    /// <summary>
    /// The bar on one display: the task buttons across its bottom edge and the clock at the right,
    /// which opens the calendar unless the profile blocks it.
    /// </summary>
    internal sealed class KioskBarWindow : XtraForm
    {
        public const int BarHeight = 40;
        private readonly TaskButtonsControl taskButtons = new TaskButtonsControl { Dock = DockStyle.Fill };
        private readonly LabelControl clock = new LabelControl { Dock = DockStyle.Right, AutoSizeMode = LabelAutoSizeMode.None, Width = 120 };
        private readonly Timer clockTimer = new Timer { Interval = 1000 };

        public KioskBarWindow(Display display)
        {
            Display = display;
            SharedInstanceHandler.RegisterKioskbarInstance();
            if (ConfigurationHelper.ShowSystemTray)
            {
                SharedInstanceHandler.RegisterNotificationsInstance();
            }
            FormBorderStyle = FormBorderStyle.None;
            ShowInTaskbar = false;
            StartPosition = FormStartPosition.Manual;
            TopMost = ConfigurationHelper.AlwaysOnTop;
            Bounds = new Rectangle(display.Bounds.X, display.Bounds.Bottom - BarHeight, display.Bounds.Width, BarHeight);
            clock.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center;
            clock.Visible = ConfigurationHelper.TimeFormat != ClockTimeFormat.None || ConfigurationHelper.DateFormat != ClockDateFormat.None;
            Controls.Add(taskButtons);
            Controls.Add(clock);
            taskButtons.RegisterInstance();
            clock.Click += OnClockClick;
            clockTimer.Tick += (s, e) => UpdateClock();
            UpdateClock();
            clockTimer.Start();
        }

        public Display Display { get; set; }

        private void UpdateClock()
        {
            var now = DateTime.Now;
            var time = ConfigurationHelper.TimeFormat == ClockTimeFormat.Show12 ? now.ToString("h:mm tt") :
                       ConfigurationHelper.TimeFormat == ClockTimeFormat.Show24 ? now.ToString("HH:mm") : string.Empty;
            var date = ConfigurationHelper.DateFormat == ClockDateFormat.ShortDate ? now.ToShortDateString() :
                       ConfigurationHelper.DateFormat == ClockDateFormat.LongDate ? now.ToLongDateString() : string.Empty;
            clock.Text = (time + Environment.NewLine + date).Trim();
        }

        private void OnClockClick(object sender, EventArgs e)
        {
            if (!ConfigurationHelper.BlockCalendar)
            {
                CalendarWindow.ShowWindow(this);
            }
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                clockTimer.Dispose();
                taskButtons.UnregisterInstance();
                SharedInstanceHandler.UnregisterKioskbarInstance();
                if (ConfigurationHelper.ShowSystemTray)
                {
                    SharedInstanceHandler.UnregisterNotificationsInstance();
                }
            }
            base.Dispose(disposing);
        }
    }
}
