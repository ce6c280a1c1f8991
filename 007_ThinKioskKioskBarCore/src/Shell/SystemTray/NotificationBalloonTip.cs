/*
 * Holds the text, icon, flags and timeout of one tray balloon notification, and lets other code
 * raise its five lifecycle events through the Signal methods, the only places in this class where
 * those events fire.
 */
namespace ThinKiosk.KioskBar.Core.Shell.SystemTray
{
    using System;
    using System.Drawing;
    using System.Windows.Forms;

    internal sealed class NotificationBalloonTip
    {
        /// <summary>
        /// Body text and title start empty rather than null.
        /// </summary>
        public string InfoTip { get; set; } = string.Empty;
        public string InfoTipTitle { get; set; } = string.Empty;
        public event EventHandler Show;

        public event EventHandler Hide;

        public event EventHandler TimeOut;

        public event EventHandler UserClick;

        public event EventHandler Removed;

        public NotificationBalloonTip()
        {
        }

        public bool IsRealtime { get; set; }

        public NotifyIconInfoTipFlags Flags { get; set; }

        public Icon Icon { get; set; }

        public int Timeout { get; set; }

        /// <summary>
        /// Each Signal method raises its event with a new EventArgs, sender set to this balloon.
        /// </summary>
        public void SignalShow()
        {
            this.Show?.Invoke(this, new EventArgs());
        }

        public void SignalHide()
        {
            this.Hide?.Invoke(this, new EventArgs());
        }

        public void SignalTimeOut()
        {
            this.TimeOut?.Invoke(this, new EventArgs());
        }

        public void SignalUserClick()
        {
            this.UserClick?.Invoke(this, new EventArgs());
        }

        /// <summary>
        /// Raising with no subscribers does nothing, because of the null-conditional invoke.
        /// </summary>
        public void SignalRemoved()
        {
            this.Removed?.Invoke(this, new EventArgs());
        }
    }
}
