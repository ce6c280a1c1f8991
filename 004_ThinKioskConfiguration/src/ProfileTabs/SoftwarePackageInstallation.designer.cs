namespace ThinKiosk.Configuration.ProfileTabs
{
    partial class SoftwarePackageInstallation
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
            this.groupControl52 = new DevExpress.XtraEditors.GroupControl();
            this.groupControl2 = new DevExpress.XtraEditors.GroupControl();
            this.ceSPIDontInstallOnProfileRefresh = new DevExpress.XtraEditors.CheckEdit();
            this.ceSPIInstallOnProfileRefreshWhenUIRunning = new DevExpress.XtraEditors.CheckEdit();
            this.ceSPIDontInstallWhenNotLoggdOn = new DevExpress.XtraEditors.CheckEdit();
            this.gcSPSecureApps = new DevExpress.XtraEditors.GroupControl();
            this.teSPSAMountPoint = new DevExpress.XtraEditors.TextEdit();
            this.lcSPSA3 = new DevExpress.XtraEditors.LabelControl();
            this.teSPSAVolumeLabel = new DevExpress.XtraEditors.TextEdit();
            this.lcSPSA2 = new DevExpress.XtraEditors.LabelControl();
            this.cbeSPSAVolumeSizeType = new DevExpress.XtraEditors.ComboBoxEdit();
            this.teSPSAVolumeSize = new DevExpress.XtraEditors.TextEdit();
            this.lcSPSA1 = new DevExpress.XtraEditors.LabelControl();
            this.lblSPSAWin10ProEntOnly = new DevExpress.XtraEditors.LabelControl();
            this.ceSPEnableSecureApps = new DevExpress.XtraEditors.CheckEdit();
            this.ceSPINoPackageListCantDefer = new DevExpress.XtraEditors.CheckEdit();
            this.labelControl75 = new DevExpress.XtraEditors.LabelControl();
            this.lcSPIDeferInstallation = new DevExpress.XtraEditors.LabelControl();
            this.teSPIDeferInstallation = new DevExpress.XtraEditors.TextEdit();
            this.ceSPIDeferInstallation = new DevExpress.XtraEditors.CheckEdit();
            this.ceSPIInstallOnUIEnd = new DevExpress.XtraEditors.CheckEdit();
            this.ceSPIInstallOnUIStart = new DevExpress.XtraEditors.CheckEdit();
            this.labelControl72 = new DevExpress.XtraEditors.LabelControl();
            ((System.ComponentModel.ISupportInitialize)(this.groupControl52)).BeginInit();
            this.groupControl52.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.groupControl2)).BeginInit();
            this.groupControl2.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.ceSPIDontInstallOnProfileRefresh.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceSPIInstallOnProfileRefreshWhenUIRunning.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceSPIDontInstallWhenNotLoggdOn.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.gcSPSecureApps)).BeginInit();
            this.gcSPSecureApps.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.teSPSAMountPoint.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.teSPSAVolumeLabel.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.cbeSPSAVolumeSizeType.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.teSPSAVolumeSize.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceSPEnableSecureApps.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceSPINoPackageListCantDefer.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.teSPIDeferInstallation.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceSPIDeferInstallation.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceSPIInstallOnUIEnd.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceSPIInstallOnUIStart.Properties)).BeginInit();
            this.SuspendLayout();
            // 
            // groupControl52
            // 
            this.groupControl52.Controls.Add(this.groupControl2);
            this.groupControl52.Controls.Add(this.gcSPSecureApps);
            this.groupControl52.Controls.Add(this.ceSPINoPackageListCantDefer);
            this.groupControl52.Controls.Add(this.labelControl75);
            this.groupControl52.Controls.Add(this.lcSPIDeferInstallation);
            this.groupControl52.Controls.Add(this.teSPIDeferInstallation);
            this.groupControl52.Controls.Add(this.ceSPIDeferInstallation);
            this.groupControl52.Controls.Add(this.ceSPIInstallOnUIEnd);
            this.groupControl52.Controls.Add(this.ceSPIInstallOnUIStart);
            this.groupControl52.Controls.Add(this.labelControl72);
            this.groupControl52.Dock = System.Windows.Forms.DockStyle.Top;
            this.groupControl52.Location = new System.Drawing.Point(0, 0);
            this.groupControl52.Name = "groupControl52";
            this.groupControl52.Size = new System.Drawing.Size(695, 463);
            this.groupControl52.TabIndex = 0;
            this.groupControl52.Text = "Software Package Installation:";
            // 
            // groupControl2
            // 
            this.groupControl2.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.groupControl2.Controls.Add(this.ceSPIDontInstallOnProfileRefresh);
            this.groupControl2.Controls.Add(this.ceSPIInstallOnProfileRefreshWhenUIRunning);
            this.groupControl2.Controls.Add(this.ceSPIDontInstallWhenNotLoggdOn);
            this.groupControl2.GroupStyle = DevExpress.Utils.GroupStyle.Light;
            this.groupControl2.Location = new System.Drawing.Point(22, 174);
            this.groupControl2.Name = "groupControl2";
            this.groupControl2.Size = new System.Drawing.Size(627, 121);
            this.groupControl2.TabIndex = 44;
            this.groupControl2.Text = "Software Packages";
            // 
            // ceSPIDontInstallOnProfileRefresh
            // 
            this.ceSPIDontInstallOnProfileRefresh.Location = new System.Drawing.Point(15, 26);
            this.ceSPIDontInstallOnProfileRefresh.Name = "ceSPIDontInstallOnProfileRefresh";
            this.ceSPIDontInstallOnProfileRefresh.Properties.AutoWidth = true;
            this.ceSPIDontInstallOnProfileRefresh.Properties.Caption = "Don\'t install software packages when the profile is refreshed";
            this.ceSPIDontInstallOnProfileRefresh.Size = new System.Drawing.Size(313, 20);
            this.ceSPIDontInstallOnProfileRefresh.TabIndex = 2;
            this.ceSPIDontInstallOnProfileRefresh.CheckedChanged += new System.EventHandler(this.ceSPIDontInstallOnProfileRefresh_CheckedChanged);
            // 
            // ceSPIInstallOnProfileRefreshWhenUIRunning
            // 
            this.ceSPIInstallOnProfileRefreshWhenUIRunning.Location = new System.Drawing.Point(46, 51);
            this.ceSPIInstallOnProfileRefreshWhenUIRunning.Name = "ceSPIInstallOnProfileRefreshWhenUIRunning";
            this.ceSPIInstallOnProfileRefreshWhenUIRunning.Properties.AutoWidth = true;
            this.ceSPIInstallOnProfileRefreshWhenUIRunning.Properties.Caption = "Only install software packages on profile refresh when the %PROD_NAME% UI is runn" +
    "ing";
            this.ceSPIInstallOnProfileRefreshWhenUIRunning.Size = new System.Drawing.Size(453, 20);
            this.ceSPIInstallOnProfileRefreshWhenUIRunning.TabIndex = 3;
            // 
            // ceSPIDontInstallWhenNotLoggdOn
            // 
            this.ceSPIDontInstallWhenNotLoggdOn.Location = new System.Drawing.Point(46, 76);
            this.ceSPIDontInstallWhenNotLoggdOn.Name = "ceSPIDontInstallWhenNotLoggdOn";
            this.ceSPIDontInstallWhenNotLoggdOn.Properties.AutoWidth = true;
            this.ceSPIDontInstallWhenNotLoggdOn.Properties.Caption = "Don\'t install software packages when the user is not logged onto Windows";
            this.ceSPIDontInstallWhenNotLoggdOn.Size = new System.Drawing.Size(379, 20);
            this.ceSPIDontInstallWhenNotLoggdOn.TabIndex = 4;
            // 
            // gcSPSecureApps
            // 
            this.gcSPSecureApps.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.gcSPSecureApps.Controls.Add(this.teSPSAMountPoint);
            this.gcSPSecureApps.Controls.Add(this.lcSPSA3);
            this.gcSPSecureApps.Controls.Add(this.teSPSAVolumeLabel);
            this.gcSPSecureApps.Controls.Add(this.lcSPSA2);
            this.gcSPSecureApps.Controls.Add(this.cbeSPSAVolumeSizeType);
            this.gcSPSecureApps.Controls.Add(this.teSPSAVolumeSize);
            this.gcSPSecureApps.Controls.Add(this.lcSPSA1);
            this.gcSPSecureApps.Controls.Add(this.lblSPSAWin10ProEntOnly);
            this.gcSPSecureApps.Controls.Add(this.ceSPEnableSecureApps);
            this.gcSPSecureApps.GroupStyle = DevExpress.Utils.GroupStyle.Light;
            this.gcSPSecureApps.Location = new System.Drawing.Point(20, 301);
            this.gcSPSecureApps.Name = "gcSPSecureApps";
            this.gcSPSecureApps.Size = new System.Drawing.Size(629, 149);
            this.gcSPSecureApps.TabIndex = 43;
            this.gcSPSecureApps.Text = "Secure Session Apps";
            // 
            // teSPSAMountPoint
            // 
            this.teSPSAMountPoint.EditValue = "%PROGRAMFILES%\\SRWSecureSessionApps";
            this.teSPSAMountPoint.Enabled = false;
            this.teSPSAMountPoint.Location = new System.Drawing.Point(104, 104);
            this.teSPSAMountPoint.Name = "teSPSAMountPoint";
            this.teSPSAMountPoint.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.Numeric;
            this.teSPSAMountPoint.Size = new System.Drawing.Size(308, 20);
            this.teSPSAMountPoint.TabIndex = 50;
            // 
            // lcSPSA3
            // 
            this.lcSPSA3.Enabled = false;
            this.lcSPSA3.Location = new System.Drawing.Point(39, 107);
            this.lcSPSA3.Name = "lcSPSA3";
            this.lcSPSA3.Size = new System.Drawing.Size(61, 13);
            this.lcSPSA3.TabIndex = 51;
            this.lcSPSA3.Text = "Mount Point:";
            // 
            // teSPSAVolumeLabel
            // 
            this.teSPSAVolumeLabel.EditValue = "Secure Remote Worker";
            this.teSPSAVolumeLabel.Enabled = false;
            this.teSPSAVolumeLabel.Location = new System.Drawing.Point(104, 78);
            this.teSPSAVolumeLabel.Name = "teSPSAVolumeLabel";
            this.teSPSAVolumeLabel.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.Numeric;
            this.teSPSAVolumeLabel.Size = new System.Drawing.Size(308, 20);
            this.teSPSAVolumeLabel.TabIndex = 49;
            // 
            // lcSPSA2
            // 
            this.lcSPSA2.Enabled = false;
            this.lcSPSA2.Location = new System.Drawing.Point(39, 81);
            this.lcSPSA2.Name = "lcSPSA2";
            this.lcSPSA2.Size = new System.Drawing.Size(59, 13);
            this.lcSPSA2.TabIndex = 48;
            this.lcSPSA2.Text = "Volume label";
            // 
            // cbeSPSAVolumeSizeType
            // 
            this.cbeSPSAVolumeSizeType.Enabled = false;
            this.cbeSPSAVolumeSizeType.Location = new System.Drawing.Point(154, 52);
            this.cbeSPSAVolumeSizeType.Name = "cbeSPSAVolumeSizeType";
            this.cbeSPSAVolumeSizeType.Properties.Buttons.AddRange(new DevExpress.XtraEditors.Controls.EditorButton[] {
            new DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)});
            this.cbeSPSAVolumeSizeType.Properties.Items.AddRange(new object[] {
            "MB",
            "GB"});
            this.cbeSPSAVolumeSizeType.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor;
            this.cbeSPSAVolumeSizeType.Size = new System.Drawing.Size(52, 20);
            this.cbeSPSAVolumeSizeType.TabIndex = 47;
            // 
            // teSPSAVolumeSize
            // 
            this.teSPSAVolumeSize.EditValue = "600";
            this.teSPSAVolumeSize.Enabled = false;
            this.teSPSAVolumeSize.Location = new System.Drawing.Point(104, 52);
            this.teSPSAVolumeSize.Name = "teSPSAVolumeSize";
            this.teSPSAVolumeSize.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.Numeric;
            this.teSPSAVolumeSize.Size = new System.Drawing.Size(44, 20);
            this.teSPSAVolumeSize.TabIndex = 46;
            // 
            // lcSPSA1
            // 
            this.lcSPSA1.Enabled = false;
            this.lcSPSA1.Location = new System.Drawing.Point(39, 55);
            this.lcSPSA1.Name = "lcSPSA1";
            this.lcSPSA1.Size = new System.Drawing.Size(55, 13);
            this.lcSPSA1.TabIndex = 45;
            this.lcSPSA1.Text = "Volume size";
            // 
            // lblSPSAWin10ProEntOnly
            // 
            this.lblSPSAWin10ProEntOnly.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.lblSPSAWin10ProEntOnly.Appearance.Options.UseTextOptions = true;
            this.lblSPSAWin10ProEntOnly.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far;
            this.lblSPSAWin10ProEntOnly.Location = new System.Drawing.Point(480, 29);
            this.lblSPSAWin10ProEntOnly.Name = "lblSPSAWin10ProEntOnly";
            this.lblSPSAWin10ProEntOnly.Size = new System.Drawing.Size(144, 13);
            this.lblSPSAWin10ProEntOnly.TabIndex = 44;
            this.lblSPSAWin10ProEntOnly.Text = "* Windows 10 and above only";
            // 
            // ceSPEnableSecureApps
            // 
            this.ceSPEnableSecureApps.Location = new System.Drawing.Point(17, 26);
            this.ceSPEnableSecureApps.Name = "ceSPEnableSecureApps";
            this.ceSPEnableSecureApps.Properties.AutoWidth = true;
            this.ceSPEnableSecureApps.Properties.Caption = "Enable Secure Session Apps";
            this.ceSPEnableSecureApps.Size = new System.Drawing.Size(157, 20);
            this.ceSPEnableSecureApps.TabIndex = 43;
            this.ceSPEnableSecureApps.CheckedChanged += new System.EventHandler(this.ceSPEnableSecureApps_CheckedChanged);
            // 
            // ceSPINoPackageListCantDefer
            // 
            this.ceSPINoPackageListCantDefer.Location = new System.Drawing.Point(22, 148);
            this.ceSPINoPackageListCantDefer.Name = "ceSPINoPackageListCantDefer";
            this.ceSPINoPackageListCantDefer.Properties.AutoWidth = true;
            this.ceSPINoPackageListCantDefer.Properties.Caption = "Don\'t show package install list if installation cannot be deferred";
            this.ceSPINoPackageListCantDefer.Size = new System.Drawing.Size(324, 20);
            this.ceSPINoPackageListCantDefer.TabIndex = 40;
            // 
            // labelControl75
            // 
            this.labelControl75.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.labelControl75.Location = new System.Drawing.Point(422, 125);
            this.labelControl75.Name = "labelControl75";
            this.labelControl75.Size = new System.Drawing.Size(227, 13);
            this.labelControl75.TabIndex = 39;
            this.labelControl75.Text = "* These settings apply to all assigned packages";
            // 
            // lcSPIDeferInstallation
            // 
            this.lcSPIDeferInstallation.Enabled = false;
            this.lcSPIDeferInstallation.Location = new System.Drawing.Point(274, 125);
            this.lcSPIDeferInstallation.Name = "lcSPIDeferInstallation";
            this.lcSPIDeferInstallation.Size = new System.Drawing.Size(25, 13);
            this.lcSPIDeferInstallation.TabIndex = 38;
            this.lcSPIDeferInstallation.Text = "times";
            // 
            // teSPIDeferInstallation
            // 
            this.teSPIDeferInstallation.EditValue = "10";
            this.teSPIDeferInstallation.Enabled = false;
            this.teSPIDeferInstallation.Location = new System.Drawing.Point(224, 122);
            this.teSPIDeferInstallation.Name = "teSPIDeferInstallation";
            this.teSPIDeferInstallation.Size = new System.Drawing.Size(44, 20);
            this.teSPIDeferInstallation.TabIndex = 37;
            // 
            // ceSPIDeferInstallation
            // 
            this.ceSPIDeferInstallation.Location = new System.Drawing.Point(22, 122);
            this.ceSPIDeferInstallation.Name = "ceSPIDeferInstallation";
            this.ceSPIDeferInstallation.Properties.AutoWidth = true;
            this.ceSPIDeferInstallation.Properties.Caption = "Package installation can be deferred";
            this.ceSPIDeferInstallation.Size = new System.Drawing.Size(197, 20);
            this.ceSPIDeferInstallation.TabIndex = 36;
            this.ceSPIDeferInstallation.CheckedChanged += new System.EventHandler(this.ceSPIDeferInstallation_CheckedChanged);
            // 
            // ceSPIInstallOnUIEnd
            // 
            this.ceSPIInstallOnUIEnd.Location = new System.Drawing.Point(22, 96);
            this.ceSPIInstallOnUIEnd.Name = "ceSPIInstallOnUIEnd";
            this.ceSPIInstallOnUIEnd.Properties.AutoWidth = true;
            this.ceSPIInstallOnUIEnd.Properties.Caption = "Install packages when the %PROD_NAME% UI is closed";
            this.ceSPIInstallOnUIEnd.Size = new System.Drawing.Size(292, 20);
            this.ceSPIInstallOnUIEnd.TabIndex = 9;
            this.ceSPIInstallOnUIEnd.CheckedChanged += new System.EventHandler(this.ceSPIInstallOnUIEnd_CheckedChanged);
            // 
            // ceSPIInstallOnUIStart
            // 
            this.ceSPIInstallOnUIStart.Location = new System.Drawing.Point(22, 71);
            this.ceSPIInstallOnUIStart.Name = "ceSPIInstallOnUIStart";
            this.ceSPIInstallOnUIStart.Properties.AutoWidth = true;
            this.ceSPIInstallOnUIStart.Properties.Caption = "Install packages when the %PROD_NAME% UI is launched";
            this.ceSPIInstallOnUIStart.Size = new System.Drawing.Size(305, 20);
            this.ceSPIInstallOnUIStart.TabIndex = 1;
            this.ceSPIInstallOnUIStart.CheckedChanged += new System.EventHandler(this.ceSPIInstallOnUIStart_CheckedChanged);
            // 
            // labelControl72
            // 
            this.labelControl72.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.labelControl72.Appearance.Options.UseTextOptions = true;
            this.labelControl72.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap;
            this.labelControl72.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Horizontal;
            this.labelControl72.Location = new System.Drawing.Point(5, 23);
            this.labelControl72.Name = "labelControl72";
            this.labelControl72.Size = new System.Drawing.Size(615, 42);
            this.labelControl72.TabIndex = 0;
            this.labelControl72.Text = "The following options control when the assigned software packages from the Exampl" +
    "esoft Management Console are installed on the %PROD_NAME% device";
            // 
            // SoftwarePackageInstallation
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Category = "Software Package Installation";
            this.Controls.Add(this.groupControl52);
            this.Name = "SoftwarePackageInstallation";
            this.Size = new System.Drawing.Size(695, 484);
            ((System.ComponentModel.ISupportInitialize)(this.groupControl52)).EndInit();
            this.groupControl52.ResumeLayout(false);
            this.groupControl52.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.groupControl2)).EndInit();
            this.groupControl2.ResumeLayout(false);
            this.groupControl2.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.ceSPIDontInstallOnProfileRefresh.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceSPIInstallOnProfileRefreshWhenUIRunning.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceSPIDontInstallWhenNotLoggdOn.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.gcSPSecureApps)).EndInit();
            this.gcSPSecureApps.ResumeLayout(false);
            this.gcSPSecureApps.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.teSPSAMountPoint.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.teSPSAVolumeLabel.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.cbeSPSAVolumeSizeType.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.teSPSAVolumeSize.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceSPEnableSecureApps.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceSPINoPackageListCantDefer.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.teSPIDeferInstallation.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceSPIDeferInstallation.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceSPIInstallOnUIEnd.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceSPIInstallOnUIStart.Properties)).EndInit();
            this.ResumeLayout(false);

        }

        #endregion

        internal DevExpress.XtraEditors.CheckEdit ceSPIDontInstallWhenNotLoggdOn;
        internal DevExpress.XtraEditors.CheckEdit ceSPIInstallOnProfileRefreshWhenUIRunning;
        internal DevExpress.XtraEditors.CheckEdit ceSPIInstallOnUIStart;
        internal DevExpress.XtraEditors.CheckEdit ceSPIDontInstallOnProfileRefresh;
        internal DevExpress.XtraEditors.LabelControl labelControl72;
        private DevExpress.XtraEditors.GroupControl groupControl52;
        internal DevExpress.XtraEditors.CheckEdit ceSPIInstallOnUIEnd;
        internal DevExpress.XtraEditors.CheckEdit ceSPINoPackageListCantDefer;
        internal DevExpress.XtraEditors.LabelControl labelControl75;
        internal DevExpress.XtraEditors.LabelControl lcSPIDeferInstallation;
        internal DevExpress.XtraEditors.TextEdit teSPIDeferInstallation;
        internal DevExpress.XtraEditors.CheckEdit ceSPIDeferInstallation;
        private DevExpress.XtraEditors.GroupControl groupControl2;
        private DevExpress.XtraEditors.GroupControl gcSPSecureApps;
        internal DevExpress.XtraEditors.TextEdit teSPSAMountPoint;
        private DevExpress.XtraEditors.LabelControl lcSPSA3;
        internal DevExpress.XtraEditors.TextEdit teSPSAVolumeLabel;
        private DevExpress.XtraEditors.LabelControl lcSPSA2;
        private DevExpress.XtraEditors.ComboBoxEdit cbeSPSAVolumeSizeType;
        internal DevExpress.XtraEditors.TextEdit teSPSAVolumeSize;
        private DevExpress.XtraEditors.LabelControl lcSPSA1;
        private DevExpress.XtraEditors.LabelControl lblSPSAWin10ProEntOnly;
        internal DevExpress.XtraEditors.CheckEdit ceSPEnableSecureApps;
    }
}
