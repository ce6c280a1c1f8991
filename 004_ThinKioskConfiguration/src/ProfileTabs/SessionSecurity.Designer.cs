namespace ThinKiosk.Configuration.ProfileTabs {
    partial class SessionSecurity {
        /// <summary> 
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary> 
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing) {
            if (disposing && (components != null)) {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Component Designer generated code

        /// <summary> 
        /// Required method for Designer support - do not modify 
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent() {
            this.gcPowerOptions = new DevExpress.XtraEditors.GroupControl();
            this.ceThinKioskCloseAction = new DevExpress.XtraEditors.CheckEdit();
            this.rgThinKioskCloseAction = new DevExpress.XtraEditors.RadioGroup();
            this.groupControl17 = new DevExpress.XtraEditors.GroupControl();
            this.LabelControl61 = new DevExpress.XtraEditors.LabelControl();
            this.teIdleAction = new DevExpress.XtraEditors.TextEdit();
            this.ceIdleActionNoDesktops = new DevExpress.XtraEditors.CheckEdit();
            this.rgIdleAction = new DevExpress.XtraEditors.RadioGroup();
            this.ceIdleAction = new DevExpress.XtraEditors.CheckEdit();
            ((System.ComponentModel.ISupportInitialize)(this.gcPowerOptions)).BeginInit();
            this.gcPowerOptions.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.ceThinKioskCloseAction.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.rgThinKioskCloseAction.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.groupControl17)).BeginInit();
            this.groupControl17.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.teIdleAction.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceIdleActionNoDesktops.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.rgIdleAction.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceIdleAction.Properties)).BeginInit();
            this.SuspendLayout();
            // 
            // gcPowerOptions
            // 
            this.gcPowerOptions.Controls.Add(this.ceThinKioskCloseAction);
            this.gcPowerOptions.Controls.Add(this.rgThinKioskCloseAction);
            this.gcPowerOptions.Dock = System.Windows.Forms.DockStyle.Top;
            this.gcPowerOptions.Location = new System.Drawing.Point(0, 142);
            this.gcPowerOptions.Name = "gcPowerOptions";
            this.gcPowerOptions.Size = new System.Drawing.Size(659, 102);
            this.gcPowerOptions.TabIndex = 1;
            this.gcPowerOptions.Text = "Power Options:";
            // 
            // ceThinKioskCloseAction
            // 
            this.ceThinKioskCloseAction.Location = new System.Drawing.Point(15, 32);
            this.ceThinKioskCloseAction.Name = "ceThinKioskCloseAction";
            this.ceThinKioskCloseAction.Properties.AutoWidth = true;
            this.ceThinKioskCloseAction.Properties.Caption = "Perform the following action when %PROD_NAME% is closed:";
            this.ceThinKioskCloseAction.Size = new System.Drawing.Size(319, 19);
            this.ceThinKioskCloseAction.TabIndex = 0;
            this.ceThinKioskCloseAction.CheckedChanged += new System.EventHandler(this.ceThinKioskCloseAction_CheckedChanged);
            // 
            // rgThinKioskCloseAction
            // 
            this.rgThinKioskCloseAction.Enabled = false;
            this.rgThinKioskCloseAction.Location = new System.Drawing.Point(67, 62);
            this.rgThinKioskCloseAction.Name = "rgThinKioskCloseAction";
            this.rgThinKioskCloseAction.Properties.Appearance.BackColor = System.Drawing.Color.Transparent;
            this.rgThinKioskCloseAction.Properties.Appearance.Options.UseBackColor = true;
            this.rgThinKioskCloseAction.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder;
            this.rgThinKioskCloseAction.Properties.Columns = 6;
            this.rgThinKioskCloseAction.Properties.Items.AddRange(new DevExpress.XtraEditors.Controls.RadioGroupItem[] {
            new DevExpress.XtraEditors.Controls.RadioGroupItem(null, "Log Off"),
            new DevExpress.XtraEditors.Controls.RadioGroupItem(null, "Restart"),
            new DevExpress.XtraEditors.Controls.RadioGroupItem(null, "Shutdown"),
            new DevExpress.XtraEditors.Controls.RadioGroupItem(null, "Lock")});
            this.rgThinKioskCloseAction.Size = new System.Drawing.Size(501, 21);
            this.rgThinKioskCloseAction.TabIndex = 1;
            // 
            // groupControl17
            // 
            this.groupControl17.Controls.Add(this.LabelControl61);
            this.groupControl17.Controls.Add(this.teIdleAction);
            this.groupControl17.Controls.Add(this.ceIdleActionNoDesktops);
            this.groupControl17.Controls.Add(this.rgIdleAction);
            this.groupControl17.Controls.Add(this.ceIdleAction);
            this.groupControl17.Dock = System.Windows.Forms.DockStyle.Top;
            this.groupControl17.Location = new System.Drawing.Point(0, 0);
            this.groupControl17.Name = "groupControl17";
            this.groupControl17.Size = new System.Drawing.Size(659, 142);
            this.groupControl17.TabIndex = 0;
            this.groupControl17.Text = "Power Options:";
            // 
            // LabelControl61
            // 
            this.LabelControl61.Location = new System.Drawing.Point(393, 38);
            this.LabelControl61.Name = "LabelControl61";
            this.LabelControl61.Size = new System.Drawing.Size(47, 13);
            this.LabelControl61.TabIndex = 2;
            this.LabelControl61.Text = "(seconds)";
            // 
            // teIdleAction
            // 
            this.teIdleAction.Enabled = false;
            this.teIdleAction.Location = new System.Drawing.Point(326, 35);
            this.teIdleAction.Name = "teIdleAction";
            this.teIdleAction.Size = new System.Drawing.Size(61, 20);
            this.teIdleAction.TabIndex = 1;
            // 
            // ceIdleActionNoDesktops
            // 
            this.ceIdleActionNoDesktops.Enabled = false;
            this.ceIdleActionNoDesktops.Location = new System.Drawing.Point(15, 93);
            this.ceIdleActionNoDesktops.Name = "ceIdleActionNoDesktops";
            this.ceIdleActionNoDesktops.Properties.Caption = "Idle timer starts when all remote sessions have ended";
            this.ceIdleActionNoDesktops.Size = new System.Drawing.Size(286, 19);
            this.ceIdleActionNoDesktops.TabIndex = 4;
            // 
            // rgIdleAction
            // 
            this.rgIdleAction.Enabled = false;
            this.rgIdleAction.Location = new System.Drawing.Point(67, 66);
            this.rgIdleAction.Name = "rgIdleAction";
            this.rgIdleAction.Properties.Appearance.BackColor = System.Drawing.Color.Transparent;
            this.rgIdleAction.Properties.Appearance.Options.UseBackColor = true;
            this.rgIdleAction.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder;
            this.rgIdleAction.Properties.Columns = 6;
            this.rgIdleAction.Properties.Items.AddRange(new DevExpress.XtraEditors.Controls.RadioGroupItem[] {
            new DevExpress.XtraEditors.Controls.RadioGroupItem(null, "Log Off"),
            new DevExpress.XtraEditors.Controls.RadioGroupItem(null, "Restart"),
            new DevExpress.XtraEditors.Controls.RadioGroupItem(null, "Shutdown"),
            new DevExpress.XtraEditors.Controls.RadioGroupItem(null, "Lock")});
            this.rgIdleAction.Size = new System.Drawing.Size(501, 21);
            this.rgIdleAction.TabIndex = 3;
            // 
            // ceIdleAction
            // 
            this.ceIdleAction.Location = new System.Drawing.Point(15, 36);
            this.ceIdleAction.Name = "ceIdleAction";
            this.ceIdleAction.Properties.Caption = "Perform the following action when the device is idle for:";
            this.ceIdleAction.Size = new System.Drawing.Size(290, 19);
            this.ceIdleAction.TabIndex = 0;
            this.ceIdleAction.CheckedChanged += new System.EventHandler(this.ceIdleAction_CheckedChanged);
            // 
            // SessionSecurity
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Category = "Session Security";
            this.Controls.Add(this.gcPowerOptions);
            this.Controls.Add(this.groupControl17);
            this.Name = "SessionSecurity";
            this.Size = new System.Drawing.Size(659, 285);
            ((System.ComponentModel.ISupportInitialize)(this.gcPowerOptions)).EndInit();
            this.gcPowerOptions.ResumeLayout(false);
            this.gcPowerOptions.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.ceThinKioskCloseAction.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.rgThinKioskCloseAction.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.groupControl17)).EndInit();
            this.groupControl17.ResumeLayout(false);
            this.groupControl17.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.teIdleAction.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceIdleActionNoDesktops.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.rgIdleAction.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceIdleAction.Properties)).EndInit();
            this.ResumeLayout(false);

        }

        #endregion

        internal DevExpress.XtraEditors.CheckEdit ceThinKioskCloseAction;
        internal DevExpress.XtraEditors.RadioGroup rgThinKioskCloseAction;
        private DevExpress.XtraEditors.GroupControl gcPowerOptions;
        private DevExpress.XtraEditors.GroupControl groupControl17;
        internal DevExpress.XtraEditors.LabelControl LabelControl61;
        internal DevExpress.XtraEditors.TextEdit teIdleAction;
        internal DevExpress.XtraEditors.CheckEdit ceIdleActionNoDesktops;
        internal DevExpress.XtraEditors.RadioGroup rgIdleAction;
        internal DevExpress.XtraEditors.CheckEdit ceIdleAction;

    }
}
