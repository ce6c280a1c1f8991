using System;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

using DevExpress.XtraEditors;

using PrileRex.Core.DataModel;
using ThinKiosk.KioskBar.Core.ComponentModel;
using ThinKiosk.KioskBar.Core.Controls;
using ThinKiosk.KioskBar.Core.Shell.SystemTray;

namespace ThinKiosk.KioskBar.Core.AppFrame
{
    /// <summary>
    /// The bar on one display: the task buttons across its bottom edge, the tray icons and the
    /// clock at the right, which opens the calendar unless the profile blocks it.
    /// </summary>
    internal sealed class KioskBarWindow : XtraForm
    {
        public const int BarHeight = 40;
        private readonly TaskButtonsControl taskButtons = new TaskButtonsControl { Dock = DockStyle.Fill };
        private readonly LabelControl clock = new LabelControl { Dock = DockStyle.Right, AutoSizeMode = LabelAutoSizeMode.None, Width = 120 };
        private readonly Timer clockTimer = new Timer { Interval = 1000 };
        private readonly FlowLayoutPanel tray = new FlowLayoutPanel { Dock = DockStyle.Right, AutoSize = true, WrapContents = false };
        private readonly ToolTip trayToolTip = new ToolTip { ShowAlways = true };
        private readonly NotificationInformationCollection trayIcons;

        public KioskBarWindow(Display display)
            : this(display, ConfigurationHelper.ShowSystemTray ? NotificationsManager.Notifications : null)
        {
        }

        /// <summary>A bar that shows the icons of the given tray list (none when null).</summary>
        internal KioskBarWindow(Display display, NotificationInformationCollection trayIcons)
        {
            Display = display;
            this.trayIcons = trayIcons;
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
            if (trayIcons != null)
            {
                // The tray sits left of the clock; icons follow the list as owners add, change and
                // delete them (on the notifications monitor's thread).
                Controls.Add(tray);
                trayIcons.ItemAdded += OnTrayIconAdded;
                trayIcons.ItemRemoved += OnTrayIconRemoved;
                foreach (var notification in trayIcons)
                {
                    AddTrayIcon(notification);
                }
            }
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

        private void OnTrayIconAdded(object sender, ObservableCollectionEventArgs e) => this.SafeInvoke(() => AddTrayIcon((NotificationInformation)e.Item));

        private void OnTrayIconRemoved(object sender, ObservableCollectionEventArgs e) => this.SafeInvoke(() => RemoveTrayIcon((NotificationInformation)e.Item));

        private void OnTrayIconModify(object sender, NotificationInformationModifyEventArgs e) => this.SafeInvoke(() => UpdateTrayIcon(e.Notification));

        /// <summary>An owner gives the focus back to its icon (NIM_SETFOCUS).</summary>
        private void OnTrayIconSetFocus(object sender, NotificationInformationEventArgs e) =>
            this.SafeInvoke(() => tray.Controls.OfType<PictureBox>().FirstOrDefault(item => item.Tag == (object)e.Notification)?.Focus());

        private void AddTrayIcon(NotificationInformation notification)
        {
            var icon = new TrayIcon { Tag = notification, Size = new Size(24, BarHeight), SizeMode = PictureBoxSizeMode.Zoom };
            icon.MouseDown += (s, e) => PassMouseToOwner(notification, e.Clicks > 1 ? NotificationInformation.MouseActivityMessage.MouseDblClick : NotificationInformation.MouseActivityMessage.MouseDown, e.Button);
            icon.MouseUp += (s, e) => PassMouseToOwner(notification, NotificationInformation.MouseActivityMessage.MouseUp, e.Button);
            icon.MouseEnter += (s, e) => PassHoverToOwner(notification, NotificationInformation.ToolTipActivityMessage.Show);
            icon.MouseLeave += (s, e) => PassHoverToOwner(notification, NotificationInformation.ToolTipActivityMessage.Hide);
            icon.KeyDown += (s, e) => PassKeyToOwner(notification, e.KeyCode, icon.PointToScreen(Point.Empty));
            tray.Controls.Add(icon);
            notification.Modify += OnTrayIconModify;
            notification.SetFocus += OnTrayIconSetFocus;
            UpdateTrayIcon(notification);
        }

        private void UpdateTrayIcon(NotificationInformation notification)
        {
            foreach (var icon in tray.Controls.OfType<PictureBox>().Where(item => item.Tag == (object)notification))
            {
                icon.Image = notification.Icon?.ToBitmap();
                icon.Visible = !notification.State.HasFlag(NotifyIconStateFlags.Hidden);
                trayToolTip.SetToolTip(icon, notification.ToolTip);
            }
        }

        private void RemoveTrayIcon(NotificationInformation notification)
        {
            notification.Modify -= OnTrayIconModify;
            notification.SetFocus -= OnTrayIconSetFocus;
            foreach (var icon in tray.Controls.OfType<PictureBox>().Where(item => item.Tag == (object)notification).ToArray())
            {
                icon.Dispose();
            }
        }

        /// <summary>Clicks go to the icon's owner, unless the profile blocks tray interaction.</summary>
        private static void PassMouseToOwner(NotificationInformation notification, NotificationInformation.MouseActivityMessage message, MouseButtons buttons)
        {
            if (!ConfigurationHelper.BlockTrayInteraction)
            {
                notification.SendMouseActivityMessage(message, buttons, Cursor.Position);
            }
        }

        /// <summary>Keys of a focused icon go to its owner, unless the profile blocks tray interaction.</summary>
        private static void PassKeyToOwner(NotificationInformation notification, Keys keys, Point location)
        {
            if (!ConfigurationHelper.BlockTrayInteraction)
            {
                notification.SendKeyboardActivityMessage(keys, location);
            }
        }

        /// <summary>
        /// Hovers go to owners that draw their own tip (version 4 without the standard tip), unless
        /// the profile blocks tray interaction; the icon's tip text shows in any case.
        /// </summary>
        private static void PassHoverToOwner(NotificationInformation notification, NotificationInformation.ToolTipActivityMessage message)
        {
            if (!ConfigurationHelper.BlockTrayInteraction && notification.Version >= 4 && !notification.UseStandardToolTip)
            {
                notification.SendToolTipActivityMessage(message, Cursor.Position);
            }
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
                if (trayIcons != null)
                {
                    trayIcons.ItemAdded -= OnTrayIconAdded;
                    trayIcons.ItemRemoved -= OnTrayIconRemoved;
                    foreach (Control icon in tray.Controls)
                    {
                        ((NotificationInformation)icon.Tag).Modify -= OnTrayIconModify;
                        ((NotificationInformation)icon.Tag).SetFocus -= OnTrayIconSetFocus;
                    }
                }
                trayToolTip.Dispose();
                taskButtons.UnregisterInstance();
                SharedInstanceHandler.UnregisterKioskbarInstance();
                if (ConfigurationHelper.ShowSystemTray)
                {
                    SharedInstanceHandler.UnregisterNotificationsInstance();
                }
            }
            base.Dispose(disposing);
        }

        /// <summary>A tray icon that takes the focus, so that keys reach it.</summary>
        private sealed class TrayIcon : PictureBox
        {
            public TrayIcon() => SetStyle(ControlStyles.Selectable, true);
        }
    }
}
