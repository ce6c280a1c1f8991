/*
 * Shows one notification balloon tip as a borderless, topmost window in the bottom-right corner of
 * the screen that holds the cursor. The constructor picks an icon from the tip's flags, fills the
 * labels, lays them out through ResizeControls and its chain of size helpers, and wires the click
 * and mouse handlers. ShowBalloonTip fades the window in, and OnShown signals the tip and starts a
 * one-shot auto-close timer. Each way of leaving the window ends in CloseWindowAndSignal: a user
 * click (quick fade, click signal), the close button (hide signal), the timer (slow fade, time-out
 * signal) and the tip's Removed event (no signal). windowHasClosedFlag, set when the form starts
 * closing, makes the handlers ignore events that arrive late.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using ThinKiosk.KioskBar.Core.ComponentModel;
using ThinKiosk.KioskBar.Core.Controls.Animation;
using ThinKiosk.KioskBar.Core.Properties;
using ThinKiosk.KioskBar.Core.Shell.SystemTray;
using DevExpress.XtraEditors;
using DevExpress.Utils;

namespace ThinKiosk.KioskBar.Core.Controls
{
    using Resources = ThinKiosk.KioskBar.Core.Properties.Resources;

    internal class BalloonTipWindow : XtraForm
    {
        /// <summary>
        /// Keys for the rectangles that CreateWindowSizesDictionary returns and ResizeControls
        /// applies to the form and its controls.
        /// </summary>
        private enum WindowSizes
        {
            Form,
            Image,
            Title,
            Message,
            Process,
            Close,
            Target
        }

        /// <summary>
        /// Picks which signal CloseWindowAndSignal sends to the balloon tip; None matches no case,
        /// so it sends nothing.
        /// </summary>
        public enum CloseActions
        {
            None = 0,
            Hide,
            TimeOut,
            UserClick
        }

        /// <summary>
        /// The fade durations go to the animator, and a fade-out started by a click is shorter than
        /// one started by the timer. DefaultAutoCloseDuration is the timer's due time, in
        /// milliseconds.
        /// </summary>
        private const Int32 DefaultFadeInDuration = 250;
        private const Int32 DefaultFadeOutUserDuration = 150;
        private const Int32 DefaultFadeOutAutoDuration = 1000;
        private const Int32 DefaultAutoCloseDuration = 10000;

        private static readonly Padding DefaultFormPadding = new Padding(12, 12, 12, 12);
        private static readonly Padding DefaultControlPadding = new Padding(12, 12, 12, 12);
        /// <summary>
        /// Only its Bottom value is read, and only when CreateWindowSizesDictionary gets a target;
        /// ResizeControls passes null.
        /// </summary>
        private static readonly Padding DefaultTargetPadding = new Padding(32, 0, 12, 20);

        private NotificationBalloonTip activeBalloonTip;
        private System.Threading.Timer autoCloseTimer;
        private WindowFadeAnimator fadeAnimator;

        /// <summary>
        /// Set when no known icon flag is present; the layout helpers then leave out the icon
        /// column.
        /// </summary>
        private Boolean imageIsHidden;
        private Boolean mouseIsInWindowFlag;
        /// <summary>
        /// True while a click-started fade-out runs; mouse-enter may reverse only an automatic
        /// fade-out.
        /// </summary>
        private Boolean fadeIsFromUserFlag;
        /// <summary>
        /// Set in OnFormClosing; nearly every handler checks it first, because fadeAnimator is null
        /// from then on.
        /// </summary>
        private Boolean windowHasClosedFlag;
        private System.ComponentModel.IContainer components;
        private System.Windows.Forms.ImageList ImagesButton;
        private SimpleButton ButtonClose;
        private LabelControl LabelMessage;
        private LabelControl LabelTitle;
        private PictureBox ImageIcon;
        private LabelControl LabelProcess;

        public BalloonTipWindow(NotificationBalloonTip balloonTip, String processName)
        {
            ThemeHelper.SetTheme();
            InitializeComponent();
            this.fadeAnimator = new WindowFadeAnimator(this);
            this.activeBalloonTip = balloonTip;
            this.activeBalloonTip.Removed += this.OnBalloonTipRemoved;

            // LargeIcon selects 48, otherwise 24. The size builds the resource name, such as
            // "error_48", and also scales a user icon. ImageIcon auto-sizes to its image, so the
            // layout later reads its real width.
            var imageSize = this.activeBalloonTip.Flags.HasFlag(NotifyIconInfoTipFlags.LargeIcon) ? 48 : 24;

            if (this.activeBalloonTip.Flags.HasFlag(NotifyIconInfoTipFlags.Error))
            {
                this.ImageIcon.Image = (Bitmap)Resources.ResourceManager.GetObject(String.Format("error_{0}", imageSize), Resources.Culture);
            }
            else if (this.activeBalloonTip.Flags.HasFlag(NotifyIconInfoTipFlags.Warning))
            {
                this.ImageIcon.Image = (Bitmap)Resources.ResourceManager.GetObject(String.Format("alert_{0}", imageSize), Resources.Culture);
            }
            else if (this.activeBalloonTip.Flags.HasFlag(NotifyIconInfoTipFlags.Info))
            {
                this.ImageIcon.Image = (Bitmap)Resources.ResourceManager.GetObject(String.Format("info_{0}", imageSize), Resources.Culture);
            }
            else if (this.activeBalloonTip.Flags.HasFlag(NotifyIconInfoTipFlags.User))
            {
                this.ImageIcon.Image = new Bitmap(this.activeBalloonTip.Icon.ToBitmap(), imageSize, imageSize);
            }
            else
            {
                // No known flag leaves the picture box without an image; hiding it also sets the
                // icon offset to zero in the layout helpers.
                this.imageIsHidden = true;
            }

            this.ImageIcon.Visible = !this.imageIsHidden;
            // The process label is hidden for a null or blank name, but its text is still set and
            // measured with the others.
            this.LabelProcess.Visible = !String.IsNullOrWhiteSpace(processName);
            this.LabelTitle.Text = this.activeBalloonTip.InfoTipTitle;
            this.LabelMessage.Text = this.activeBalloonTip.InfoTip;
            this.LabelProcess.Text = processName;

            // Must run after the label texts are set, because the layout measures them.
            this.ResizeControls();

            // Clicks on the form body, the icon or any label all count as a user click; the close
            // button has its own handler.
            this.Click += this.OnCommonUserClick;
            this.ImageIcon.Click += this.OnCommonUserClick;
            this.LabelTitle.Click += this.OnCommonUserClick;
            this.LabelMessage.Click += this.OnCommonUserClick;
            this.LabelProcess.Click += this.OnCommonUserClick;
            this.ButtonClose.Click += this.OnButtonCloseClick;

            this.MouseEnter += this.OnWindowMouseEnter;
            this.MouseLeave += this.OnWindowMouseLeave;
            this.ButtonClose.MouseEnter += this.OnButtonCloseMouseEnter;
            this.ButtonClose.MouseLeave += this.OnButtonCloseMouseLeave;
        }

        public void ShowBalloonTip()
        {
            this.ShowBalloonTip(null);
        }

        public void ShowBalloonTip(IWin32Window owner)
        {
            // Show is handed to the animator as a callback rather than called here. The
            // parameterless overload passes a null owner.
            this.fadeAnimator.Fade(
                WindowFadeAnimator.FadeDirection.In,
                DefaultFadeInDuration,
                () => this.Show(owner),
                null);
        }

        #region Form Event Handling

        /// <summary>
        /// The tip is signalled first, and the auto-close countdown starts only once the window is
        /// actually on screen.
        /// </summary>
        protected override void OnShown(EventArgs e)
        {
            base.OnShown(e);
            this.activeBalloonTip.SignalShow();
            this.StartAutoCloseTimer();
        }

        /// <summary>
        /// The flag is raised before the animator is disposed, so later mouse or timer events skip
        /// code that would touch the null animator.
        /// </summary>
        protected override void OnFormClosing(FormClosingEventArgs e)
        {
            base.OnFormClosing(e);
            this.windowHasClosedFlag = true;

            if (this.fadeAnimator != null)
            {
                this.fadeAnimator.Dispose();
                this.fadeAnimator = null;
            }
        }

        /// <summary>
        /// The first entry while fading in stops the fade. The first entry during an automatic
        /// fade-out reverses it, stops it and restarts the timer, which gives a full new ten
        /// seconds. A fade-out started by a click goes on. mouseIsInWindowFlag blocks repeat
        /// entries.
        /// </summary>
        private void OnWindowMouseEnter(Object sender, EventArgs e)
        {
            if (!this.windowHasClosedFlag && !this.mouseIsInWindowFlag)
            {
                this.mouseIsInWindowFlag = true;

                if (this.fadeAnimator.Direction == WindowFadeAnimator.FadeDirection.In)
                {
                    this.fadeAnimator.Stop();
                }
                else if (this.fadeAnimator.Direction == WindowFadeAnimator.FadeDirection.Out && !this.fadeIsFromUserFlag)
                {
                    this.fadeAnimator.Invert();
                    this.fadeAnimator.Stop(false);
                    this.StartAutoCloseTimer();
                }
            }
        }

        private void OnWindowMouseLeave(Object sender, EventArgs e)
        {
            if (!this.windowHasClosedFlag)
            {
                // MouseLeave also fires when the cursor moves onto a child control. The flag
                // therefore stays true while the cursor is still within the window, so hovering
                // over a label does not count as a fresh entry.
                this.mouseIsInWindowFlag = this.DesktopBounds.Contains(Cursor.Position);
            }
        }

        /// <summary>
        /// In the designer's image list, index 1 is the active close image and index 0 the inactive
        /// one. The checks avoid reassigning an unchanged index.
        /// </summary>
        private void OnButtonCloseMouseEnter(Object sender, EventArgs e)
        {
            if (!this.windowHasClosedFlag && this.ButtonClose.ImageOptions.ImageIndex != 1)
            {
                this.ButtonClose.ImageOptions.ImageIndex = 1;
            }
        }

        private void OnButtonCloseMouseLeave(Object sender, EventArgs e)
        {
            if (!this.windowHasClosedFlag && this.ButtonClose.ImageOptions.ImageIndex != 0)
            {
                this.ButtonClose.ImageOptions.ImageIndex = 0;
            }
        }

        /// <summary>
        /// Closes at once with no fade and sends the hide signal.
        /// </summary>
        private void OnButtonCloseClick(Object sender, EventArgs e)
        {
            if (!this.windowHasClosedFlag)
            {
                this.CloseWindowAndSignal(CloseActions.Hide);
            }
        }

        /// <summary>
        /// The timer is stopped so it cannot start a second fade-out. Setting fadeIsFromUserFlag
        /// stops a later mouse entry from reversing this fade.
        /// </summary>
        private void OnCommonUserClick(Object sender, EventArgs e)
        {
            if (!this.windowHasClosedFlag)
            {
                this.StopAutoCloseTimer();
                this.fadeIsFromUserFlag = true;
                this.fadeAnimator.Fade(
                    WindowFadeAnimator.FadeDirection.Out,
                    DefaultFadeOutUserDuration,
                    () => this.CloseWindowAndSignal(CloseActions.UserClick));
            }
        }

        /// <summary>
        /// The tip is already gone, so the window closes without signalling it. This handler does
        /// not check windowHasClosedFlag.
        /// </summary>
        private void OnBalloonTipRemoved(Object sender, EventArgs e)
        {
            this.CloseWindowAndSignal(CloseActions.None);
        }

        #endregion

        /// <summary>
        /// Runs on the UI thread through SafeInvoke from the timer callback. It clears
        /// fadeIsFromUserFlag so that hovering the window can still cancel this fade.
        /// </summary>
        private void DoAutoClose()
        {
            if (!this.windowHasClosedFlag)
            {
                this.StopAutoCloseTimer();
                this.fadeIsFromUserFlag = false;
                this.fadeAnimator.Fade(
                    WindowFadeAnimator.FadeDirection.Out,
                    DefaultFadeOutAutoDuration,
                    () => this.CloseWindowAndSignal(CloseActions.TimeOut));
            }
        }

        /// <summary>
        /// Stopping first disposes any running timer, so each call creates a new timer with the
        /// full due time, which makes this a restart.
        /// </summary>
        private void StartAutoCloseTimer()
        {
            if (!this.windowHasClosedFlag)
            {
                this.StopAutoCloseTimer();

                if (this.autoCloseTimer == null)
                {
                    // Fires once, ten seconds after it is created, because the period is
                    // Timeout.Infinite. The callback runs on a thread-pool thread, not the UI
                    // thread, so DoAutoClose is marshalled onto the UI thread through SafeInvoke.
                    this.autoCloseTimer = new System.Threading.Timer((Object state) => this.SafeInvoke(this.DoAutoClose), null, DefaultAutoCloseDuration, System.Threading.Timeout.Infinite);
                }
            }
        }

        /// <summary>
        /// Does nothing once the window has closed.
        /// </summary>
        private void StopAutoCloseTimer()
        {
            if (!this.windowHasClosedFlag && this.autoCloseTimer != null)
            {
                this.autoCloseTimer.Dispose();
                this.autoCloseTimer = null;
            }
        }

        /// <summary>
        /// The timer is stopped so no auto-close can begin during the close. Unhooking Removed
        /// keeps a later removal of the tip from running this method a second time through
        /// OnBalloonTipRemoved.
        /// </summary>
        private void CloseWindowAndSignal(CloseActions action)
        {
            this.StopAutoCloseTimer();
            this.activeBalloonTip.Removed -= this.OnBalloonTipRemoved;
            switch (action)
            {
                case CloseActions.Hide:
                    this.activeBalloonTip.SignalHide();
                    break;
                case CloseActions.TimeOut:
                    this.activeBalloonTip.SignalTimeOut();
                    break;
                case CloseActions.UserClick:
                    this.activeBalloonTip.SignalUserClick();
                    break;
            }
            // This can be reached from the balloon tip's Removed event on any thread, so Close
            // goes through SafeInvoke instead of being called directly.
            this.SafeInvoke(this.Close);
        }

        /// <summary>
        /// Requests auto-sizing with no target, so the form may end up narrower than a quarter of
        /// the screen and is placed above the bottom padding.
        /// </summary>
        private void ResizeControls()
        {
            var bounds = this.CreateWindowSizesDictionary(true, null);

            this.Bounds = bounds[WindowSizes.Form];
            this.ImageIcon.Bounds = bounds[WindowSizes.Image];
            this.LabelTitle.Bounds = bounds[WindowSizes.Title];
            this.LabelMessage.Bounds = bounds[WindowSizes.Message];
            this.LabelProcess.Bounds = bounds[WindowSizes.Process];
            this.ButtonClose.Bounds = bounds[WindowSizes.Close];
        }

        /// <summary>
        /// Width starts at a quarter of the working area and may shrink through the ref parameter.
        /// The close button and form width use the shrunk value. Example: a working area 1920 wide
        /// and 1040 high gives maxWidth 480. If it shrinks to 400, then formLeft = 1920-400-12 =
        /// 1508 and the close button's X = 400-12-11 = 377. With the process label's bottom at 100,
        /// the height is 100+12 = 112 and the top is 1040-112-12 = 916.
        /// </summary>
        private Dictionary<WindowSizes, Rectangle> CreateWindowSizesDictionary(Boolean autoSize, Control target)
        {
            var result = new Dictionary<WindowSizes, Rectangle>();

            var workingArea = Screen.FromPoint(Cursor.Position).WorkingArea;
            var maxWidth = workingArea.Width / 4;
            var hasTarget = target != null;

            Rectangle titleBounds, messageBounds, processBounds;
            this.CalculateLabelExtents(autoSize, ref maxWidth, out titleBounds, out messageBounds, out processBounds);

            result.Add(WindowSizes.Image, new Rectangle(DefaultFormPadding.Left, DefaultFormPadding.Top, this.ImageIcon.Width, this.ImageIcon.Height));
            result.Add(WindowSizes.Title, titleBounds);
            result.Add(WindowSizes.Message, messageBounds);
            result.Add(WindowSizes.Process, processBounds);

            var closePosition = new Point(maxWidth - DefaultFormPadding.Right - this.ButtonClose.Width, DefaultFormPadding.Top);
            result.Add(WindowSizes.Close, new Rectangle(closePosition, this.ButtonClose.Size));

            // A process label measured at zero height adds nothing, and the form ends below the
            // message instead.
            var formHeight =
                (processBounds.Height > 0 ? processBounds.Bottom : messageBounds.Bottom) +
                DefaultFormPadding.Bottom +
                (hasTarget ? DefaultTargetPadding.Bottom : 0);
            var formLeft = workingArea.Right - maxWidth - DefaultFormPadding.Right;
            var formTop = workingArea.Bottom - formHeight - (hasTarget ? 0 : DefaultFormPadding.Bottom);
            result.Add(WindowSizes.Form, new Rectangle(formLeft, formTop, maxWidth, formHeight));

            return result;
        }

        /// <summary>
        /// Labels start after the left padding and, when the icon shows, after the icon plus 12
        /// (12+48+12 = 72 for a 48-pixel icon). The message starts 12 below whichever is lower, the
        /// title's bottom or the close button's bottom. The process label starts 12 below the
        /// message.
        /// </summary>
        private void CalculateLabelExtents(Boolean autoSize, ref Int32 maxWidth, out Rectangle title, out Rectangle message, out Rectangle process)
        {
            var imageIconOffsetWidth = this.imageIsHidden ? 0 : this.ImageIcon.Width + DefaultControlPadding.Left;
            var top = DefaultFormPadding.Top + this.ButtonClose.Height;

            Size titleSize, messageSize, processSize;
            this.CalculateLabelSizes(autoSize, ref maxWidth, out titleSize, out messageSize, out processSize);

            var titlePosition = new Point(DefaultFormPadding.Left + imageIconOffsetWidth, DefaultFormPadding.Top);
            var messagePosition = new Point(titlePosition.X, Math.Max(titlePosition.Y + titleSize.Height, top) + DefaultControlPadding.Top);
            var processPosition = new Point(titlePosition.X, messagePosition.Y + messageSize.Height + DefaultControlPadding.Bottom);

            title = new Rectangle(titlePosition, titleSize);
            message = new Rectangle(messagePosition, messageSize);
            process = new Rectangle(processPosition, processSize);
        }

        /// <summary>
        /// When auto-sizing, the window shrinks only if all three labels measure narrower than
        /// their limits, and then only by the smallest slack so the widest label still fits.
        /// Example: maxWidth 480 with slacks of 100, 40 and 200 becomes 440. If any slack is 0, the
        /// width stays. Sizes come from the original limits and are not measured again.
        /// </summary>
        private void CalculateLabelSizes(Boolean autoSize, ref Int32 maxWidth, out Size title, out Size message, out Size process)
        {
            var titleWidthDifference = 0;
            var messageWidthDifference = 0;
            var processWidthDifference = 0;

            Int32 titleMaxWidth, messageMaxWidth, processMaxWidth;
            this.GetMaxLabelWidths(maxWidth, out titleMaxWidth, out messageMaxWidth, out processMaxWidth);

            Size titleSize, messageSize, processSize;
            this.MeasureLabels(titleMaxWidth, messageMaxWidth, processMaxWidth, out titleSize, out messageSize, out processSize);

            if (autoSize)
            {
                if (titleSize.Width < titleMaxWidth)
                {
                    titleWidthDifference = titleMaxWidth - titleSize.Width;
                }

                if (messageSize.Width < messageMaxWidth)
                {
                    messageWidthDifference = messageMaxWidth - messageSize.Width;
                }

                if (processSize.Width < processMaxWidth)
                {
                    processWidthDifference = processMaxWidth - processSize.Width;
                }

                if (titleWidthDifference > 0 && messageWidthDifference > 0 && processWidthDifference > 0)
                {
                    maxWidth = maxWidth - Math.Min(titleWidthDifference, Math.Min(messageWidthDifference, processWidthDifference));
                }
            }

            title = titleSize;
            message = messageSize;
            process = processSize;
        }

        /// <summary>
        /// Each limit subtracts the form padding (24), the icon column and the close button's
        /// width. The title also subtracts the control's right padding (12) so it stays clear of
        /// the button. Example: maxWidth 480, a shown 48-pixel icon (offset 60) and a close button
        /// 11 wide give a message limit of 480-24-60-11 = 385 and a title limit of 373.
        /// </summary>
        private void GetMaxLabelWidths(Int32 maxWidth, out Int32 title, out Int32 message, out Int32 process)
        {
            var imageIconOffsetWidth = this.imageIsHidden ? 0 : this.ImageIcon.Width + DefaultControlPadding.Left;
            title = maxWidth - DefaultFormPadding.Horizontal - imageIconOffsetWidth - DefaultControlPadding.Right - this.ButtonClose.Width;
            message = maxWidth - DefaultFormPadding.Horizontal - imageIconOffsetWidth - this.ButtonClose.Width;
            process = maxWidth - DefaultFormPadding.Horizontal - imageIconOffsetWidth - this.ButtonClose.Width;
        }

        /// <summary>
        /// MeasureString with a width limit wraps the text at that width, so a longer message gives
        /// a taller size. If any step throws, the sizes measured so far are kept and the rest stay
        /// Size.Empty.
        /// </summary>
        private void MeasureLabels(Int32 titleMax, Int32 messageMax, Int32 processMax, out Size title, out Size message,  out Size process)
        {
            title = Size.Empty;
            message = Size.Empty;
            process = Size.Empty;

            try
            {
                using (var g = Graphics.FromHwnd(this.LabelTitle.Handle))
                {
                    title = g.MeasureString(this.LabelTitle.Text, this.LabelTitle.Font, titleMax, StringFormat.GenericDefault).ToSize();
                }

                using (var g = Graphics.FromHwnd(this.LabelMessage.Handle))
                {
                    message = g.MeasureString(this.LabelMessage.Text, this.LabelMessage.Font, messageMax, StringFormat.GenericDefault).ToSize();
                }

                using (var g = Graphics.FromHwnd(this.LabelProcess.Handle))
                {
                    process = g.MeasureString(this.LabelProcess.Text, this.LabelProcess.Font, processMax, StringFormat.GenericDefault).ToSize();
                }
            }
            catch
            { }
        }

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing)
        {
            // Disposes the container that owns the button image list, then lets the base form
            // release the rest.
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Component Designer generated code

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(BalloonTipWindow));
            this.ImagesButton = new System.Windows.Forms.ImageList(this.components);
            this.ButtonClose = new DevExpress.XtraEditors.SimpleButton();
            this.LabelMessage = new DevExpress.XtraEditors.LabelControl();
            this.LabelTitle = new DevExpress.XtraEditors.LabelControl();
            this.ImageIcon = new System.Windows.Forms.PictureBox();
            this.LabelProcess = new DevExpress.XtraEditors.LabelControl();
            ((System.ComponentModel.ISupportInitialize)(this.ImageIcon)).BeginInit();
            this.SuspendLayout();
            // 
            // ImagesButton
            // 
            this.ImagesButton.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("ImagesButton.ImageStream")));
            this.ImagesButton.TransparentColor = System.Drawing.Color.Transparent;
            this.ImagesButton.Images.SetKeyName(0, "close_inactive");
            this.ImagesButton.Images.SetKeyName(1, "close_active");
            // 
            // ButtonClose
            // 
            this.ButtonClose.ButtonStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder;
            this.ButtonClose.ImageOptions.ImageIndex = 0;
            this.ButtonClose.ImageOptions.ImageList = this.ImagesButton;
            this.ButtonClose.Location = new System.Drawing.Point(229, 10);
            this.ButtonClose.Name = "ButtonClose";
            this.ButtonClose.ShowFocusRectangle = DevExpress.Utils.DefaultBoolean.False;
            this.ButtonClose.Size = new System.Drawing.Size(11, 10);
            this.ButtonClose.TabIndex = 3;
            this.ButtonClose.TabStop = false;
            // 
            // LabelMessage
            // 
            this.LabelMessage.Appearance.FontSizeDelta = 2;
            this.LabelMessage.Appearance.Options.UseFont = true;
            this.LabelMessage.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical;
            this.LabelMessage.Location = new System.Drawing.Point(57, 31);
            this.LabelMessage.Name = "LabelMessage";
            this.LabelMessage.Size = new System.Drawing.Size(183, 17);
            this.LabelMessage.TabIndex = 1;
            this.LabelMessage.Text = "#Message";
            // 
            // LabelTitle
            // 
            this.LabelTitle.Appearance.FontSizeDelta = 4;
            this.LabelTitle.Appearance.Options.UseFont = true;
            this.LabelTitle.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical;
            this.LabelTitle.Location = new System.Drawing.Point(57, 10);
            this.LabelTitle.Name = "LabelTitle";
            this.LabelTitle.Size = new System.Drawing.Size(164, 19);
            this.LabelTitle.TabIndex = 0;
            this.LabelTitle.Text = "#Title";
            // 
            // ImageIcon
            // 
            this.ImageIcon.ErrorImage = null;
            this.ImageIcon.InitialImage = null;
            this.ImageIcon.Location = new System.Drawing.Point(10, 10);
            this.ImageIcon.Name = "ImageIcon";
            this.ImageIcon.Size = new System.Drawing.Size(48, 48);
            this.ImageIcon.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize;
            this.ImageIcon.TabIndex = 8;
            this.ImageIcon.TabStop = false;
            // 
            // LabelProcess
            // 
            this.LabelProcess.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical;
            this.LabelProcess.Enabled = false;
            this.LabelProcess.Location = new System.Drawing.Point(57, 69);
            this.LabelProcess.Name = "LabelProcess";
            this.LabelProcess.Size = new System.Drawing.Size(183, 13);
            this.LabelProcess.TabIndex = 2;
            this.LabelProcess.Text = "#Process";
            // 
            // BalloonTipWindow
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(255, 96);
            this.ControlBox = false;
            this.Controls.Add(this.LabelProcess);
            this.Controls.Add(this.LabelMessage);
            this.Controls.Add(this.ButtonClose);
            this.Controls.Add(this.LabelTitle);
            this.Controls.Add(this.ImageIcon);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "BalloonTipWindow";
            this.ShowIcon = false;
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.Manual;
            this.TopMost = true;
            ((System.ComponentModel.ISupportInitialize)(this.ImageIcon)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion
    }
}
