/*
 * A profile tab that shows and edits a TKProfile's power settings: scheduled shutdown and restart
 * times, the warning duration, the force and warning flags, the monitor, hard disk and sleep
 * timeouts, and two sleep options. LoadProfile copies values from
 * tkProfile.ComputerSettings.PowerOptions into the controls, and SaveProfile writes them back,
 * turning clock times into tick counts and text into integers. Each schedule or timeout checkbox
 * enables its paired editor through a CheckedChanged handler wired in InitializeComponent. The
 * paired editors start disabled. The constructor runs InitializeComponent, so the controls exist
 * before either load or save touches them.
 */
namespace ThinKiosk.Configuration.ProfileTabs
{
    using System;
    using System.ComponentModel;
    using System.Diagnostics;
    using System.Drawing;
    using System.Windows.Forms;
    using DevExpress.XtraEditors;
    using ThinKiosk.Configuration.Controls;
    using ThinKiosk.Configuration.Profile;

    internal class PowerOptions : ProfileTabControl
    {
        private IContainer components;
        internal CheckEdit ceRequirePasswordAfterSleep;
        internal CheckEdit ceEnableHybridSleep;
        internal TextEdit teSleepTimeout;
        internal TextEdit teHardDiskTimeout;
        internal TextEdit teMonitorTimeout;
        internal CheckEdit ceSleepTimeout;
        internal CheckEdit ceTurnOffHardDisks;
        internal CheckEdit ceTurnOffMonitor;
        internal CheckEdit ceSupressPowerOptionsWarningDialogs;
        internal CheckEdit ceDontForcePower;
        internal TimeEdit tmrEditScheduledRestart;
        internal CheckEdit ceScheduledRestart;
        internal TimeEdit tmrEditTime;
        internal TextEdit tePowerWarningTime;
        internal Label Label2;
        internal CheckEdit ceTimedShutdown;
        private GroupControl groupControl21;

        public PowerOptions()
        {
            this.InitializeComponent();
        }

        /// <summary>
        /// Each enabled time is stored as ticks since midnight, and adding them to today's date
        /// gives a DateTime whose time of day the HH:mm editor shows. For example, 810,000,000,000
        /// ticks is 81,000 seconds, or 22.5 hours, and shows as 22:30.
        /// </summary>
        public override void LoadProfile(TKProfile tkProfile)
        {
            ceTimedShutdown.Checked = tkProfile.ComputerSettings.PowerOptions.ShutdownAt.Enabled;
            if (tkProfile.ComputerSettings.PowerOptions.ShutdownAt.Enabled)
            {
                tmrEditTime.Time = DateTime.Now.Date.AddTicks(tkProfile.ComputerSettings.PowerOptions.ShutdownAt.Data);
            }
            else
            {
                // A disabled schedule gets tick 0, which shows as 00:00 in the editor.
                tmrEditTime.Time = DateTime.FromBinary(0L);
            }
            ceScheduledRestart.Checked = tkProfile.ComputerSettings.PowerOptions.RestartAt.Enabled;
            if (tkProfile.ComputerSettings.PowerOptions.RestartAt.Enabled)
            {
                tmrEditScheduledRestart.Time = DateTime.Now.Date.AddTicks(tkProfile.ComputerSettings.PowerOptions.RestartAt.Data);
            }
            else
            {
                tmrEditScheduledRestart.Time = DateTime.FromBinary(0L);
            }
            // The warning duration is shown as plain text, and SaveProfile parses it back with
            // Convert.ToInt32.
            this.tePowerWarningTime.Text = tkProfile.ComputerSettings.PowerOptions.WarningDuration.ToString();
            this.ceDontForcePower.Checked = tkProfile.ComputerSettings.PowerOptions.DontForce;
            this.ceSupressPowerOptionsWarningDialogs.Checked = tkProfile.ComputerSettings.PowerOptions.SurpressWarnings;
            // When a timeout is off, its text falls back to the designer's default (600, 900 or
            // 5400 seconds), so checking the box later offers a starting value.
            if (tkProfile.ComputerSettings.PowerOptions.TurnMonitorOffAfter.Enabled)
            {
                this.ceTurnOffMonitor.Checked = true;
                this.teMonitorTimeout.Text = tkProfile.ComputerSettings.PowerOptions.TurnMonitorOffAfter.Data.ToString();
            }
            else
            {
                this.ceTurnOffMonitor.Checked = false;
                this.teMonitorTimeout.Text = "600";
            }
            if (tkProfile.ComputerSettings.PowerOptions.TurnHarddiskOffAfter.Enabled)
            {
                this.ceTurnOffHardDisks.Checked = true;
                this.teHardDiskTimeout.Text = tkProfile.ComputerSettings.PowerOptions.TurnHarddiskOffAfter.Data.ToString();
            }
            else
            {
                this.ceTurnOffHardDisks.Checked = false;
                this.teHardDiskTimeout.Text = "900";
            }
            if (tkProfile.ComputerSettings.PowerOptions.GotoSleepAfter.Enabled)
            {
                this.ceSleepTimeout.Checked = true;
                this.teSleepTimeout.Text = tkProfile.ComputerSettings.PowerOptions.GotoSleepAfter.Data.ToString();
            }
            else
            {
                this.ceSleepTimeout.Checked = false;
                this.teSleepTimeout.Text = "5400";
            }
            ceRequirePasswordAfterSleep.Checked = tkProfile.ComputerSettings.PowerOptions.RequirePasswordAfterSleep;
            ceEnableHybridSleep.Checked = tkProfile.ComputerSettings.PowerOptions.EnableHybridSleep;
        }
        /// <summary>
        /// Schedule and timeout entries are written only when their box is checked. An unchecked
        /// box leaves the profile's existing value for that entry unchanged here.
        /// </summary>
        public override void SaveProfile(TKProfile tkProfile)
        {
            if (ceTimedShutdown.Checked)
            {
                // TimeOfDay.Ticks drops the date part, so only the clock time is kept. For
                // example, 06:15 becomes 22,500 seconds, which is 225,000,000,000 ticks.
                tkProfile.ComputerSettings.PowerOptions.ShutdownAt = new ValueBool<long>(true, tmrEditTime.Time.TimeOfDay.Ticks);
            }
            if (ceScheduledRestart.Checked)
            {
                tkProfile.ComputerSettings.PowerOptions.RestartAt = new ValueBool<long>(true, tmrEditScheduledRestart.Time.TimeOfDay.Ticks);
            }
            // Convert.ToInt32 throws on empty, non-numeric or out-of-range text. The catch
            // rethrows with a message naming the field, which stops the save, but values assigned
            // earlier in this method are already written to the profile.
            try
            {
                tkProfile.ComputerSettings.PowerOptions.WarningDuration = Convert.ToInt32(tePowerWarningTime.Text);
            }
            catch (Exception)
            {
                throw new Exception("Enter a valid length of time to display power warning messages");
            }
            tkProfile.ComputerSettings.PowerOptions.DontForce = ceDontForcePower.Checked;
            tkProfile.ComputerSettings.PowerOptions.SurpressWarnings = ceSupressPowerOptionsWarningDialogs.Checked;
            if (ceTurnOffMonitor.Checked)
            {
                try
                {
                    // The seconds value is parsed as int and widened to long for ValueBool<long>.
                    // Because it is parsed only while the box is checked, bad text in an unchecked
                    // field never raises an error.
                    tkProfile.ComputerSettings.PowerOptions.TurnMonitorOffAfter = new ValueBool<long>(true, Convert.ToInt32(teMonitorTimeout.Text));
                }
                catch (Exception)
                {
                    throw new Exception("Enter a valid time to turn monitors off after");
                }
            }
            if (ceTurnOffHardDisks.Checked)
            {
                try
                {
                    tkProfile.ComputerSettings.PowerOptions.TurnHarddiskOffAfter = new ValueBool<long>(true, Convert.ToInt32(teHardDiskTimeout.Text));
                }
                catch (Exception)
                {
                    throw new Exception("Enter a valid time to turn hard disks off after");
                }
            }
            if (ceSleepTimeout.Checked)
            {
                try
                {
                    tkProfile.ComputerSettings.PowerOptions.GotoSleepAfter = new ValueBool<long>(true, Convert.ToInt32(teSleepTimeout.Text));
                }
                catch (Exception)
                {
                    throw new Exception("Enter a valid time to goto sleep after");
                }
            }
            tkProfile.ComputerSettings.PowerOptions.RequirePasswordAfterSleep = ceRequirePasswordAfterSleep.Checked;
            tkProfile.ComputerSettings.PowerOptions.EnableHybridSleep = ceEnableHybridSleep.Checked;
        }
        /// <summary>
        /// This keeps the shutdown time editor usable only while its box is checked. The four
        /// handlers below do the same for their own checkbox and editor pairs.
        /// </summary>
        private void ceTimedShutdown_CheckedChanged(object sender, EventArgs e)
        {
            tmrEditTime.Enabled = ceTimedShutdown.Checked;
        }
        private void ceScheduledRestart_CheckedChanged(object sender, EventArgs e)
        {
            tmrEditScheduledRestart.Enabled = ceScheduledRestart.Checked;
        }
        private void ceTurnOffMonitor_CheckedChanged(object sender, EventArgs e)
        {
            teMonitorTimeout.Enabled = ceTurnOffMonitor.Checked;
        }
        private void ceTurnOffHardDisks_CheckedChanged(object sender, EventArgs e)
        {
            teHardDiskTimeout.Enabled = ceTurnOffHardDisks.Checked;
        }
        private void ceSleepTimeout_CheckedChanged(object sender, EventArgs e)
        {
            teSleepTimeout.Enabled = ceSleepTimeout.Checked;
        }
        /// <summary>
        /// This disposes the designer container only when called from Dispose() rather than a
        /// finalizer, then lets the base class release the child controls.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (this.components != null))
            {
                this.components.Dispose();
            }
            base.Dispose(disposing);
        }
        /// <summary>
        /// Builds the group box and its sixteen child controls, starts the timeout and time editors
        /// disabled, gives the time editors an HH:mm mask and hooks the five CheckedChanged
        /// handlers. It also sets Category to "Power Options". The BeginInit/EndInit and
        /// Suspend/ResumeLayout pairs make the property changes apply together, without a layout
        /// pass for each one.
        /// </summary>
        [DebuggerStepThrough]
        private void InitializeComponent()
        {
            this.groupControl21 = new GroupControl();
            this.ceRequirePasswordAfterSleep = new CheckEdit();
            this.ceEnableHybridSleep = new CheckEdit();
            this.teSleepTimeout = new TextEdit();
            this.teHardDiskTimeout = new TextEdit();
            this.teMonitorTimeout = new TextEdit();
            this.ceSleepTimeout = new CheckEdit();
            this.ceTurnOffHardDisks = new CheckEdit();
            this.ceTurnOffMonitor = new CheckEdit();
            this.ceSupressPowerOptionsWarningDialogs = new CheckEdit();
            this.ceDontForcePower = new CheckEdit();
            this.tmrEditScheduledRestart = new TimeEdit();
            this.ceScheduledRestart = new CheckEdit();
            this.tmrEditTime = new TimeEdit();
            this.tePowerWarningTime = new TextEdit();
            this.Label2 = new Label();
            this.ceTimedShutdown = new CheckEdit();
            ((ISupportInitialize)this.groupControl21).BeginInit();
            this.groupControl21.SuspendLayout();
            this.ceRequirePasswordAfterSleep.Properties.BeginInit();
            this.ceEnableHybridSleep.Properties.BeginInit();
            this.teSleepTimeout.Properties.BeginInit();
            this.teHardDiskTimeout.Properties.BeginInit();
            this.teMonitorTimeout.Properties.BeginInit();
            this.ceSleepTimeout.Properties.BeginInit();
            this.ceTurnOffHardDisks.Properties.BeginInit();
            this.ceTurnOffMonitor.Properties.BeginInit();
            this.ceSupressPowerOptionsWarningDialogs.Properties.BeginInit();
            this.ceDontForcePower.Properties.BeginInit();
            this.tmrEditScheduledRestart.Properties.BeginInit();
            this.ceScheduledRestart.Properties.BeginInit();
            this.tmrEditTime.Properties.BeginInit();
            this.tePowerWarningTime.Properties.BeginInit();
            this.ceTimedShutdown.Properties.BeginInit();
            base.SuspendLayout();
            this.groupControl21.Controls.Add(this.ceRequirePasswordAfterSleep);
            this.groupControl21.Controls.Add(this.ceEnableHybridSleep);
            this.groupControl21.Controls.Add(this.teSleepTimeout);
            this.groupControl21.Controls.Add(this.teHardDiskTimeout);
            this.groupControl21.Controls.Add(this.teMonitorTimeout);
            this.groupControl21.Controls.Add(this.ceSleepTimeout);
            this.groupControl21.Controls.Add(this.ceTurnOffHardDisks);
            this.groupControl21.Controls.Add(this.ceTurnOffMonitor);
            this.groupControl21.Controls.Add(this.ceSupressPowerOptionsWarningDialogs);
            this.groupControl21.Controls.Add(this.ceDontForcePower);
            this.groupControl21.Controls.Add(this.tmrEditScheduledRestart);
            this.groupControl21.Controls.Add(this.ceScheduledRestart);
            this.groupControl21.Controls.Add(this.tmrEditTime);
            this.groupControl21.Controls.Add(this.tePowerWarningTime);
            this.groupControl21.Controls.Add(this.Label2);
            this.groupControl21.Controls.Add(this.ceTimedShutdown);
            this.groupControl21.Dock = DockStyle.Top;
            this.groupControl21.Location = new Point(0, 0);
            this.groupControl21.Name = "groupControl21";
            this.groupControl21.Size = new Size(0x268, 0x130);
            this.groupControl21.TabIndex = 0;
            this.groupControl21.Text = "Power Saving Options:";
            this.ceRequirePasswordAfterSleep.Location = new Point(6, 0xf5);
            this.ceRequirePasswordAfterSleep.Name = "ceRequirePasswordAfterSleep";
            this.ceRequirePasswordAfterSleep.Properties.Caption = "Require password after Sleep (not recommended)";
            this.ceRequirePasswordAfterSleep.Size = new Size(0x108, 20);
            this.ceRequirePasswordAfterSleep.TabIndex = 14;
            this.ceEnableHybridSleep.Location = new Point(6, 270);
            this.ceEnableHybridSleep.Name = "ceEnableHybridSleep";
            this.ceEnableHybridSleep.Properties.Caption = "Enable Hybrid Sleep (not recommended)";
            this.ceEnableHybridSleep.Size = new Size(0xe1, 20);
            this.ceEnableHybridSleep.TabIndex = 15;
            this.teSleepTimeout.EditValue = "5400";
            this.teSleepTimeout.Enabled = false;
            this.teSleepTimeout.Location = new Point(0x12e, 0xdb);
            this.teSleepTimeout.Name = "teSleepTimeout";
            this.teSleepTimeout.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.Numeric;
            this.teSleepTimeout.Size = new Size(0x3d, 20);
            this.teSleepTimeout.TabIndex = 13;
            this.teHardDiskTimeout.EditValue = "900";
            this.teHardDiskTimeout.Enabled = false;
            this.teHardDiskTimeout.Location = new Point(0x12e, 0xc1);
            this.teHardDiskTimeout.Name = "teHardDiskTimeout";
            this.teHardDiskTimeout.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.Numeric;
            this.teHardDiskTimeout.Size = new Size(0x3d, 20);
            this.teHardDiskTimeout.TabIndex = 11;
            this.teMonitorTimeout.EditValue = "600";
            this.teMonitorTimeout.Enabled = false;
            this.teMonitorTimeout.Location = new Point(0x12e, 0xa8);
            this.teMonitorTimeout.Name = "teMonitorTimeout";
            this.teMonitorTimeout.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.Numeric;
            this.teMonitorTimeout.Size = new Size(0x3d, 20);
            this.teMonitorTimeout.TabIndex = 9;
            this.ceSleepTimeout.Location = new Point(6, 220);
            this.ceSleepTimeout.Name = "ceSleepTimeout";
            this.ceSleepTimeout.Properties.Caption = "Go to Sleep after (not recommended): (in seconds)";
            this.ceSleepTimeout.Size = new Size(0x115, 20);
            this.ceSleepTimeout.TabIndex = 12;
            this.ceSleepTimeout.CheckedChanged += new EventHandler(this.ceSleepTimeout_CheckedChanged);
            this.ceTurnOffHardDisks.Location = new Point(5, 0xc2);
            this.ceTurnOffHardDisks.Name = "ceTurnOffHardDisks";
            this.ceTurnOffHardDisks.Properties.Caption = "Turn off  Hard Disk after: (in seconds)";
            this.ceTurnOffHardDisks.Size = new Size(0xd7, 20);
            this.ceTurnOffHardDisks.TabIndex = 10;
            this.ceTurnOffHardDisks.CheckedChanged += new EventHandler(this.ceTurnOffHardDisks_CheckedChanged);
            this.ceTurnOffMonitor.Location = new Point(5, 0xa9);
            this.ceTurnOffMonitor.Name = "ceTurnOffMonitor";
            this.ceTurnOffMonitor.Properties.Caption = "Turn off Monitor after: (in seconds)";
            this.ceTurnOffMonitor.Size = new Size(0xc5, 20);
            this.ceTurnOffMonitor.TabIndex = 8;
            this.ceTurnOffMonitor.CheckedChanged += new EventHandler(this.ceTurnOffMonitor_CheckedChanged);
            this.ceSupressPowerOptionsWarningDialogs.Location = new Point(5, 0x90);
            this.ceSupressPowerOptionsWarningDialogs.Name = "ceSupressPowerOptionsWarningDialogs";
            this.ceSupressPowerOptionsWarningDialogs.Properties.Caption = "Suppress power options warning dialogs";
            this.ceSupressPowerOptionsWarningDialogs.Size = new Size(0x12f, 20);
            this.ceSupressPowerOptionsWarningDialogs.TabIndex = 7;
            this.ceDontForcePower.Location = new Point(5, 0x77);
            this.ceDontForcePower.Name = "ceDontForcePower";
            this.ceDontForcePower.Properties.Caption = "Don't force power options";
            this.ceDontForcePower.Size = new Size(160, 20);
            this.ceDontForcePower.TabIndex = 6;
            this.tmrEditScheduledRestart.EditValue = new DateTime(0x7dd, 2, 0x11, 0, 0, 0, 0);
            this.tmrEditScheduledRestart.Enabled = false;
            this.tmrEditScheduledRestart.Location = new Point(300, 0x3b);
            this.tmrEditScheduledRestart.Name = "tmrEditScheduledRestart";
            DevExpress.XtraEditors.Controls.EditorButton[] buttons = new DevExpress.XtraEditors.Controls.EditorButton[1];
            buttons[0] = new DevExpress.XtraEditors.Controls.EditorButton();
            this.tmrEditScheduledRestart.Properties.Buttons.AddRange((buttons));
            this.tmrEditScheduledRestart.Properties.Mask.EditMask = "HH:mm";
            this.tmrEditScheduledRestart.Size = new Size(0x3d, 20);
            this.tmrEditScheduledRestart.TabIndex = 3;
            this.ceScheduledRestart.Location = new Point(5, 0x3b);
            this.ceScheduledRestart.Name = "ceScheduledRestart";
            this.ceScheduledRestart.Properties.Caption = "Restart Endpoint at this time: (HH:MM)";
            this.ceScheduledRestart.Size = new Size(0xf1, 20);
            this.ceScheduledRestart.TabIndex = 2;
            this.ceScheduledRestart.CheckedChanged += new EventHandler(this.ceScheduledRestart_CheckedChanged);
            this.tmrEditTime.EditValue = new DateTime(0x7dd, 2, 0x11, 0, 0, 0, 0);
            this.tmrEditTime.Enabled = false;
            this.tmrEditTime.Location = new Point(300, 0x22);
            this.tmrEditTime.Name = "tmrEditTime";
            DevExpress.XtraEditors.Controls.EditorButton[] editArray2 = new DevExpress.XtraEditors.Controls.EditorButton[1];
            editArray2[0] = new DevExpress.XtraEditors.Controls.EditorButton();
            this.tmrEditTime.Properties.Buttons.AddRange(editArray2);
            this.tmrEditTime.Properties.Mask.EditMask = "HH:mm";
            this.tmrEditTime.Size = new Size(0x3d, 20);
            this.tmrEditTime.TabIndex = 1;
            this.tePowerWarningTime.EditValue = "300";
            this.tePowerWarningTime.Location = new Point(0x141, 0x5e);
            this.tePowerWarningTime.Name = "tePowerWarningTime";
            this.tePowerWarningTime.Size = new Size(40, 20);
            this.tePowerWarningTime.TabIndex = 5;
            this.Label2.AutoSize = true;
            this.Label2.Location = new Point(5, 0x61);
            this.Label2.Name = "Label2";
            this.Label2.Size = new Size(0x12b, 13);
            this.Label2.TabIndex = 4;
            this.Label2.Text = "Length of time to display a warning to the user: (In Seconds)";
            this.ceTimedShutdown.Location = new Point(5, 0x22);
            this.ceTimedShutdown.Name = "ceTimedShutdown";
            this.ceTimedShutdown.Properties.Caption = "Shutdown Endpoint at this time: (HH:MM)";
            this.ceTimedShutdown.Size = new Size(0xf1, 20);
            this.ceTimedShutdown.TabIndex = 0;
            this.ceTimedShutdown.CheckedChanged += new EventHandler(this.ceTimedShutdown_CheckedChanged);
            base.AutoScaleDimensions = new SizeF(6f, 13f);
            base.AutoScaleMode = AutoScaleMode.Font;
            this.Category = "Power Options";
            base.Controls.Add(this.groupControl21);
            base.Name = "PowerOptions";
            base.Size = new Size(0x268, 0x155);
            ((ISupportInitialize)this.groupControl21).EndInit();
            this.groupControl21.ResumeLayout(false);
            this.groupControl21.PerformLayout();
            this.ceRequirePasswordAfterSleep.Properties.EndInit();
            this.ceEnableHybridSleep.Properties.EndInit();
            this.teSleepTimeout.Properties.EndInit();
            this.teHardDiskTimeout.Properties.EndInit();
            this.teMonitorTimeout.Properties.EndInit();
            this.ceSleepTimeout.Properties.EndInit();
            this.ceTurnOffHardDisks.Properties.EndInit();
            this.ceTurnOffMonitor.Properties.EndInit();
            this.ceSupressPowerOptionsWarningDialogs.Properties.EndInit();
            this.ceDontForcePower.Properties.EndInit();
            this.tmrEditScheduledRestart.Properties.EndInit();
            this.ceScheduledRestart.Properties.EndInit();
            this.tmrEditTime.Properties.EndInit();
            this.tePowerWarningTime.Properties.EndInit();
            this.ceTimedShutdown.Properties.EndInit();
            base.ResumeLayout(false);
        }
    }
}
