/*
 * Asks the user to install updates or restart for Windows updates, and takes a default action by
 * itself after 60 one-second ticks. The constructor places the form and shows either the restart
 * controls or the install controls, and Load starts the timer. Every button and the timeout go
 * through DoAction, which raises the matching event, may restart the machine and logs. DoAction is
 * the only path that lets the form close, because FormClosing cancels any close until _canClose is
 * set.
 */
using DevExpress.XtraEditors;
using ThinKiosk.Common;
using PrileRex.Core.Logging;
using System;
using System.Windows.Forms;
using LabelControl = DevExpress.XtraEditors.LabelControl;
using ProgressBarControl = DevExpress.XtraEditors.ProgressBarControl;
using SimpleButton = DevExpress.XtraEditors.SimpleButton;

// ReSharper disable ArgumentsStyleNamedExpression

namespace ThinKiosk.Init.UI.Dialogs
{
    public class frmWindowsUpdate : XtraForm
    {
        #region Properties

        /// <summary>
        /// True only after the non-deferred restart branch of DoAction has run.
        /// </summary>
        public bool RestartNeeded
        {
            get => _restartNeeded;
        }

        #endregion

        #region Events

        /// <summary>
        /// DoAction raises one of these per branch, before logging and before the form closes.
        /// </summary>
        public event Action DWUR; //Defer Windows Update Restart
        public event Action RWU;  //Restart Windows Update
        public event Action DWUI; //Defer Windows Update Install
        public event Action IWU;  //Install Windows Update

        #endregion

        #region Constructor & Events

        /// <summary>
        /// isRestart picks which button set is shown and, together with canDefer, which action the
        /// timeout takes; performAction lets the restart branch call PowerActions.Restart.
        /// </summary>
        public frmWindowsUpdate(Boolean startup, Boolean isRestart, Boolean canDefer, Boolean performAction, System.Drawing.Point parentLocation)
        {
            this._isRestart = isRestart;
            this._canDefer = canDefer;
            this._performAction = performAction;
            this.InitializeComponent();

            // At startup the dialog is centred or placed on the splash screen at parentLocation.
            // Otherwise it is top-most and placed from the screen's working area.
            if (startup)
            {
                if (parentLocation.IsEmpty)
                {
                    StartPosition = FormStartPosition.CenterScreen;
                }
                else
                {
                    StartPosition = FormStartPosition.Manual;
                    // Centres the form horizontally on the active splash screen and puts its top
                    // at the splash's vertical middle; for example, a splash 600 wide and a form
                    // 400 wide give an x offset of 100.
                    Location = new System.Drawing.Point(parentLocation.X + (frmSplashScreen.ActiveSplashScreen.Width - Width) / 2, parentLocation.Y + frmSplashScreen.ActiveSplashScreen.Height / 2);
                }
            }
            else
            {
                StartPosition = FormStartPosition.Manual;
                this.TopMost = true;

                // The location is working-area width minus form width and working-area height
                // minus form height, which is the bottom-right corner when the working area starts
                // at 0,0.
                var workingArea = Screen.GetWorkingArea(this);

                Location = new System.Drawing.Point(workingArea.Width - Width, workingArea.Height - Height);
            }

            if (isRestart)
            {
                this.sbRestart.Visible = true;
                this.lcRestart1.Visible = true;
                this.lcRestart2.Visible = true;
                this.sbDeferRestart.Visible = canDefer;
            }
            else
            {
                this.sbInstall.Visible = true;
                this.lcInstall1.Visible = true;
                this.lcInstall2.Visible = true;
                this.sbDeferInstall.Visible = canDefer;
            }

        }

        private void frmWindowsUpdate_Load(object sender, EventArgs e)
        {
            tmrCountdown.Start();
        }

        /// <summary>
        /// At 1000 ms per tick, the 60th tick comes after about a minute. The timeout then defers
        /// when deferral is allowed and otherwise installs or restarts.
        /// </summary>
        private void tmrCountdown_Tick(object sender, EventArgs e)
        {
            _countDown++;

            if (_countDown >= 60)
            {
                tmrCountdown.Stop();
                DoAction(_isRestart, _canDefer);
            }
            else
            {
                pbCountDown1.Increment(-1);
            }
        }

        private void DoAction(bool restart, bool defer)
        {
            if (restart)
            {
                if (defer)
                {
                    this.DWUR?.Invoke();
                    Logger.CLogger.Log("Windows Update Restart Deferred", LoggingSeverity.Info, nameof(DoAction));
                }
                else
                {
                    this.RWU?.Invoke();

                    if (_performAction)
                    {
                        // Forces the restart unless the profile's power options set DontForce.
                        PowerActions.Restart(!Globals.TKProfile.ComputerSettings.PowerOptions.DontForce);
                    }

                    this._restartNeeded = true;
                    Logger.CLogger.Log("Restart Windows Update", LoggingSeverity.Info, nameof(DoAction));
                }
            }
            else
            {
                if (defer)
                {
                    this.DWUI?.Invoke();
                    Logger.CLogger.Log("Windows Update Install Deferred", LoggingSeverity.Info, nameof(DoAction));
                }
                else
                {
                    this.IWU?.Invoke();
                    Logger.CLogger.Log("Install Windows Update", LoggingSeverity.Info, nameof(DoAction));
                }
            }

            // Stopping the timer here also covers button clicks, so a later tick cannot run
            // DoAction a second time.
            tmrCountdown.Stop();

            _canClose = true;
            Close();
        }

        private void sbRestart_Click(object sender, EventArgs e)
        {
            DoAction(true, false);
        }

        private void sbDeferRestart_Click(object sender, EventArgs e)
        {
            DoAction(true, true);
        }

        private void sbInstall_Click(object sender, EventArgs e)
        {
            DoAction(false, false);
        }

        private void sbDeferInstall_Click(object sender, EventArgs e)
        {
            DoAction(false, true);
        }

        /// <summary>
        /// Cancels every close, including the title-bar close box, until DoAction sets _canClose.
        /// </summary>
        private void frmWindowsUpdate_FormClosing(object sender, FormClosingEventArgs e)
        {
            if (!_canClose)
            {
                e.Cancel = true;
            }
        }

        #endregion

        #region Designer

        protected override void Dispose(bool disposing)
        {
            if (disposing && this.components != null)
            {
                this.components.Dispose();
            }

            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            var resources = new System.ComponentModel.ComponentResourceManager(typeof(frmWindowsUpdate));
            this.lcRestart2 = new LabelControl();
            this.sbDeferRestart = new SimpleButton();
            this.sbRestart = new SimpleButton();
            this.lcInstall1 = new LabelControl();
            this.tmrCountdown = new Timer();
            this.sbDeferInstall = new SimpleButton();
            this.sbInstall = new SimpleButton();
            this.pbCountDown1 = new ProgressBarControl();
            this.lcInstall2 = new LabelControl();
            this.lcRestart1 = new LabelControl();
            ((System.ComponentModel.ISupportInitialize)this.pbCountDown1.Properties).BeginInit();
            this.SuspendLayout();
            //
            // lcRestart2
            //
            resources.ApplyResources(this.lcRestart2, "lcRestart2");
            this.lcRestart2.Name = "lcRestart2";
            //
            // sbDeferRestart
            //
            resources.ApplyResources(this.sbDeferRestart, "sbDeferRestart");
            this.sbDeferRestart.Name = "sbDeferRestart";
            this.sbDeferRestart.Click += this.sbDeferRestart_Click;
            //
            // sbRestart
            //
            resources.ApplyResources(this.sbRestart, "sbRestart");
            this.sbRestart.Name = "sbRestart";
            this.sbRestart.Click += this.sbRestart_Click;
            //
            // lcInstall1
            //
            resources.ApplyResources(this.lcInstall1, "lcInstall1");
            this.lcInstall1.Name = "lcInstall1";
            //
            // tmrCountdown
            //
            this.tmrCountdown.Interval = 1000;
            this.tmrCountdown.Tick += this.tmrCountdown_Tick;
            //
            // sbDeferInstall
            //
            resources.ApplyResources(this.sbDeferInstall, "sbDeferInstall");
            this.sbDeferInstall.Name = "sbDeferInstall";
            this.sbDeferInstall.Click += this.sbDeferInstall_Click;
            //
            // sbInstall
            //
            resources.ApplyResources(this.sbInstall, "sbInstall");
            this.sbInstall.Name = "sbInstall";
            this.sbInstall.Click += this.sbInstall_Click;
            //
            // pbCountDown1
            //
            resources.ApplyResources(this.pbCountDown1, "pbCountDown1");
            this.pbCountDown1.Name = "pbCountDown1";
            this.pbCountDown1.Properties.FlowAnimationDelay = 3000;
            this.pbCountDown1.Properties.FlowAnimationDuration = 2000;
            this.pbCountDown1.Properties.FlowAnimationEnabled = true;
            this.pbCountDown1.Properties.Maximum = 60;
            //
            // lcInstall2
            //
            resources.ApplyResources(this.lcInstall2, "lcInstall2");
            this.lcInstall2.Name = "lcInstall2";
            //
            // lcRestart1
            //
            resources.ApplyResources(this.lcRestart1, "lcRestart1");
            this.lcRestart1.Name = "lcRestart1";
            //
            // frmWindowsUpdate
            //
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = AutoScaleMode.Font;
            this.Controls.Add(this.lcRestart2);
            this.Controls.Add(this.sbDeferRestart);
            this.Controls.Add(this.sbRestart);
            this.Controls.Add(this.lcInstall1);
            this.Controls.Add(this.sbDeferInstall);
            this.Controls.Add(this.sbInstall);
            this.Controls.Add(this.pbCountDown1);
            this.Controls.Add(this.lcInstall2);
            this.Controls.Add(this.lcRestart1);
            this.FormBorderStyle = FormBorderStyle.FixedSingle;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "frmWindowsUpdate";
            this.ShowInTaskbar = false;
            this.FormClosing += this.frmWindowsUpdate_FormClosing;
            this.Load += this.frmWindowsUpdate_Load;
            ((System.ComponentModel.ISupportInitialize)this.pbCountDown1.Properties).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        private System.ComponentModel.IContainer components;
        internal LabelControl lcRestart2;
        internal SimpleButton sbDeferRestart;
        internal SimpleButton sbRestart;
        internal LabelControl lcInstall1;
        internal Timer tmrCountdown;
        internal SimpleButton sbDeferInstall;
        internal SimpleButton sbInstall;
        internal ProgressBarControl pbCountDown1;
        internal LabelControl lcInstall2;
        internal LabelControl lcRestart1;

        #endregion

        #region Code

        /// <summary>
        /// Set only in DoAction, right before Close.
        /// </summary>
        bool _canClose = false;
        /// <summary>
        /// Ticks elapsed, counted up from 0 to 60.
        /// </summary>
        int _countDown = 0;
        bool _canDefer;
        bool _isRestart;
        bool _performAction;
        bool _restartNeeded;

        #endregion
    }
}
