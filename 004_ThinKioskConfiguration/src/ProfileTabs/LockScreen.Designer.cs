namespace ThinKiosk.Configuration.ProfileTabs
{
    partial class LockScreen
    {
        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing)
        {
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
            this.groupControl17 = new DevExpress.XtraEditors.GroupControl();
            this.lcLockOptions = new DevExpress.XtraEditors.LabelControl();
            this.ceLSAllowRestart = new DevExpress.XtraEditors.CheckEdit();
            this.ceLSAllowShutdown = new DevExpress.XtraEditors.CheckEdit();
            this.ceLSAllowLogoff = new DevExpress.XtraEditors.CheckEdit();
            this.lblLSEntPlusRequired = new DevExpress.XtraEditors.LabelControl();
            this.ceLSEnable = new DevExpress.XtraEditors.CheckEdit();
            ((System.ComponentModel.ISupportInitialize)(this.groupControl17)).BeginInit();
            this.groupControl17.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.ceLSAllowRestart.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceLSAllowShutdown.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceLSAllowLogoff.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceLSEnable.Properties)).BeginInit();
            this.SuspendLayout();
            // 
            // groupControl17
            // 
            this.groupControl17.Controls.Add(this.lcLockOptions);
            this.groupControl17.Controls.Add(this.ceLSAllowRestart);
            this.groupControl17.Controls.Add(this.ceLSAllowShutdown);
            this.groupControl17.Controls.Add(this.ceLSAllowLogoff);
            this.groupControl17.Controls.Add(this.lblLSEntPlusRequired);
            this.groupControl17.Controls.Add(this.ceLSEnable);
            this.groupControl17.Dock = System.Windows.Forms.DockStyle.Top;
            this.groupControl17.Location = new System.Drawing.Point(0, 0);
            this.groupControl17.Name = "groupControl17";
            this.groupControl17.Size = new System.Drawing.Size(670, 173);
            this.groupControl17.TabIndex = 1;
            this.groupControl17.Text = "Lock Screen:";
            // 
            // lcLockOptions
            // 
            this.lcLockOptions.Appearance.Options.UseTextOptions = true;
            this.lcLockOptions.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far;
            this.lcLockOptions.Enabled = false;
            this.lcLockOptions.Location = new System.Drawing.Point(15, 66);
            this.lcLockOptions.Name = "lcLockOptions";
            this.lcLockOptions.Size = new System.Drawing.Size(128, 13);
            this.lcLockOptions.TabIndex = 17;
            this.lcLockOptions.Text = "When the device is locked:";
            // 
            // ceLSAllowRestart
            // 
            this.ceLSAllowRestart.Enabled = false;
            this.ceLSAllowRestart.Location = new System.Drawing.Point(28, 137);
            this.ceLSAllowRestart.Name = "ceLSAllowRestart";
            this.ceLSAllowRestart.Properties.AutoWidth = true;
            this.ceLSAllowRestart.Properties.Caption = "Allow Restart";
            this.ceLSAllowRestart.Size = new System.Drawing.Size(87, 20);
            this.ceLSAllowRestart.TabIndex = 16;
            // 
            // ceLSAllowShutdown
            // 
            this.ceLSAllowShutdown.Enabled = false;
            this.ceLSAllowShutdown.Location = new System.Drawing.Point(28, 111);
            this.ceLSAllowShutdown.Name = "ceLSAllowShutdown";
            this.ceLSAllowShutdown.Properties.AutoWidth = true;
            this.ceLSAllowShutdown.Properties.Caption = "Allow Shutdown";
            this.ceLSAllowShutdown.Size = new System.Drawing.Size(99, 20);
            this.ceLSAllowShutdown.TabIndex = 15;
            // 
            // ceLSAllowLogoff
            // 
            this.ceLSAllowLogoff.Enabled = false;
            this.ceLSAllowLogoff.Location = new System.Drawing.Point(28, 85);
            this.ceLSAllowLogoff.Name = "ceLSAllowLogoff";
            this.ceLSAllowLogoff.Properties.AutoWidth = true;
            this.ceLSAllowLogoff.Properties.Caption = "Allow Logoff";
            this.ceLSAllowLogoff.Size = new System.Drawing.Size(83, 20);
            this.ceLSAllowLogoff.TabIndex = 14;
            // 
            // lblLSEntPlusRequired
            // 
            this.lblLSEntPlusRequired.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.lblLSEntPlusRequired.Appearance.Options.UseTextOptions = true;
            this.lblLSEntPlusRequired.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far;
            this.lblLSEntPlusRequired.Location = new System.Drawing.Point(480, 36);
            this.lblLSEntPlusRequired.Name = "lblLSEntPlusRequired";
            this.lblLSEntPlusRequired.Size = new System.Drawing.Size(175, 13);
            this.lblLSEntPlusRequired.TabIndex = 13;
            this.lblLSEntPlusRequired.Text = "**requires an Enterprise Plus license";
            this.lblLSEntPlusRequired.Visible = false;
            // 
            // ceLSEnable
            // 
            this.ceLSEnable.Location = new System.Drawing.Point(15, 33);
            this.ceLSEnable.Name = "ceLSEnable";
            this.ceLSEnable.Properties.AutoWidth = true;
            this.ceLSEnable.Properties.Caption = "Enable the Lock Screen";
            this.ceLSEnable.Size = new System.Drawing.Size(134, 20);
            this.ceLSEnable.TabIndex = 0;
            this.ceLSEnable.CheckedChanged += new System.EventHandler(this.ceLSEnable_CheckedChanged);
            // 
            // LockScreen
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Category = "Lock Screen";
            this.Controls.Add(this.groupControl17);
            this.Name = "LockScreen";
            this.Size = new System.Drawing.Size(670, 512);
            ((System.ComponentModel.ISupportInitialize)(this.groupControl17)).EndInit();
            this.groupControl17.ResumeLayout(false);
            this.groupControl17.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.ceLSAllowRestart.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceLSAllowShutdown.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceLSAllowLogoff.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceLSEnable.Properties)).EndInit();
            this.ResumeLayout(false);

        }

        #endregion

        private DevExpress.XtraEditors.GroupControl groupControl17;
        private DevExpress.XtraEditors.LabelControl lblLSEntPlusRequired;
        internal DevExpress.XtraEditors.CheckEdit ceLSEnable;
        internal DevExpress.XtraEditors.CheckEdit ceLSAllowRestart;
        internal DevExpress.XtraEditors.CheckEdit ceLSAllowShutdown;
        internal DevExpress.XtraEditors.CheckEdit ceLSAllowLogoff;
        private DevExpress.XtraEditors.LabelControl lcLockOptions;
    }
}
