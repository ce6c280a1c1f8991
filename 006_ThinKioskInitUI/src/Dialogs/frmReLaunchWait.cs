/*
 * Shows a wait form while the program relaunches, and closes it when another caller sets CanClose
 * or after about 15 seconds. ShowMe creates the single static instance and blocks while it runs.
 * CloseMe only flags that instance, and the Shown handler's background poll sees the flag and
 * closes the form.
 */
using System;
using System.Windows.Forms;
using DevExpress.XtraEditors;

namespace ThinKiosk.Init.UI.Dialogs
{
    public class frmReLaunchWait : XtraForm
    {
        /// <summary>
        /// Written by CloseMe and read by the polling task on a pool thread.
        /// </summary>
        public Boolean CanClose { get; set; } = false;

        private static frmReLaunchWait frmWait;

        private const int CP_NOCLOSE_BUTTON = 0x200;

        /// <summary>
        /// Has effect only while ShowMe is running; before or after that, frmWait is null and the
        /// call does nothing, so the form waits out the full 15 s.
        /// </summary>
        public static void CloseMe()
        {
            try
            {
                if (frmWait != null)
                {
                    frmWait.CanClose = true;
                }
            }
            catch { }
        }

        public static void ShowMe()
        {
            // frmWait is cleared only after the form has closed and been disposed.
            frmWait = new frmReLaunchWait();

            using (frmWait)
            {
                if (Application.MessageLoop)
                {
                    frmWait.ShowDialog();
                }
                else
                {
                    Application.Run(frmWait);
                }
            }

            frmWait = null;
        }

        private frmReLaunchWait()
        {
            InitializeComponent();
            this.Icon = PrileRex.Core.ThinClient.ThinClientManager.HardwareId == string.Empty ? Properties.Resources.ThinKiosk : Properties.Resources.SRW;
        }

        /// <summary>
        /// Adding CP_NOCLOSE_BUTTON to the window class style disables the window's close command,
        /// so the form ends only through the poll.
        /// </summary>
        protected override CreateParams CreateParams
        {
            get
            {
                CreateParams myCp = base.CreateParams;
                myCp.ClassStyle = myCp.ClassStyle | CP_NOCLOSE_BUTTON;
                return myCp;
            }
        }

        private void WaitForm_Load(object sender, EventArgs e)
        {
            progressPanel1.Caption = "Relaunching ThinKiosk";
        }

        private async void WaitForm_Shown(object sender, EventArgs e)
        {
            this.SetDescription("Waiting for ThinKiosk to exit...");

            // The poll runs on the thread pool so the UI stays responsive, capped at 30 × 500 ms =
            // 15 s. Close is then invoked on this form's thread: the awaiting context may belong
            // to another UI thread (under Mono, the first one), which may have ended.
            await System.Threading.Tasks.Task.Factory.StartNew(() =>
            {
                for (int i = 0; i < 30; i++)
                {
                    if (CanClose)
                    {
                        break;
                    }

                    System.Threading.Thread.Sleep(500);
                }
            }).ConfigureAwait(false);

            Invoke(new Action(Close));
        }
        
        /// <summary>
        /// Re-enters itself through Invoke when called off the UI thread, so the panel is only
        /// changed on the thread that owns it.
        /// </summary>
        private void SetDescription(string text)
        {
            if (this.InvokeRequired)
            {
                this.Invoke(new Action(() => SetDescription(text)));
                return;
            }
            progressPanel1.Description = text;
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }

            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            this.progressPanel1 = new DevExpress.XtraWaitForm.ProgressPanel();
            this.SuspendLayout();
            //
            // progressPanel1
            //
            this.progressPanel1.Appearance.BackColor = System.Drawing.Color.Transparent;
            this.progressPanel1.Appearance.Options.UseBackColor = true;
            this.progressPanel1.BarAnimationElementThickness = 2;
            this.progressPanel1.Location = new System.Drawing.Point(13, 0);
            this.progressPanel1.Name = "progressPanel1";
            this.progressPanel1.Size = new System.Drawing.Size(246, 66);
            this.progressPanel1.TabIndex = 0;
            this.progressPanel1.Text = "progressPanel1";
            //
            // frmReLaunchWait
            //
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(282, 67);
            this.Controls.Add(this.progressPanel1);
            this.FormBorderStyle = FormBorderStyle.FixedSingle;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "frmReLaunchWait";
            this.ShowInTaskbar = false;
            this.StartPosition = FormStartPosition.CenterScreen;
            this.Text = "ThinKiosk";
            this.Load += this.WaitForm_Load;
            this.Shown += this.WaitForm_Shown;
            this.ResumeLayout(false);
        }

        private System.ComponentModel.IContainer components;
        private DevExpress.XtraWaitForm.ProgressPanel progressPanel1;
    }
}
