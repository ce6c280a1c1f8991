namespace ThinKiosk.Configuration.ProfileTabs
{
    partial class TempStorage
    {
        private System.ComponentModel.IContainer components = null;

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            this.groupControl17 = new DevExpress.XtraEditors.GroupControl();
            this.lblEntPlusRequired = new DevExpress.XtraEditors.LabelControl();
            this.lblWin10Only = new DevExpress.XtraEditors.LabelControl();
            this.ceTSEraseAfterReboot = new DevExpress.XtraEditors.CheckEdit();
            this.lcTS3 = new DevExpress.XtraEditors.LabelControl();
            this.teTSVolumeLabel = new DevExpress.XtraEditors.TextEdit();
            this.ceTSEraseAfterLogoff = new DevExpress.XtraEditors.CheckEdit();
            this.ceTSUseAvailableDrive = new DevExpress.XtraEditors.CheckEdit();
            this.cbeTSVolumeSizeType = new DevExpress.XtraEditors.ComboBoxEdit();
            this.cbeTSDriveLetter = new DevExpress.XtraEditors.ComboBoxEdit();
            this.lcTS2 = new DevExpress.XtraEditors.LabelControl();
            this.lcTS1 = new DevExpress.XtraEditors.LabelControl();
            this.teTSVolumeSize = new DevExpress.XtraEditors.TextEdit();
            this.ceTSEnable = new DevExpress.XtraEditors.CheckEdit();
            ((System.ComponentModel.ISupportInitialize)(this.groupControl17)).BeginInit();
            this.groupControl17.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.ceTSEraseAfterReboot.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.teTSVolumeLabel.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceTSEraseAfterLogoff.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceTSUseAvailableDrive.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.cbeTSVolumeSizeType.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.cbeTSDriveLetter.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.teTSVolumeSize.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceTSEnable.Properties)).BeginInit();
            this.SuspendLayout();
            // 
            // groupControl17
            // 
            this.groupControl17.Controls.Add(this.lblEntPlusRequired);
            this.groupControl17.Controls.Add(this.lblWin10Only);
            this.groupControl17.Controls.Add(this.ceTSEraseAfterReboot);
            this.groupControl17.Controls.Add(this.lcTS3);
            this.groupControl17.Controls.Add(this.teTSVolumeLabel);
            this.groupControl17.Controls.Add(this.ceTSEraseAfterLogoff);
            this.groupControl17.Controls.Add(this.ceTSUseAvailableDrive);
            this.groupControl17.Controls.Add(this.cbeTSVolumeSizeType);
            this.groupControl17.Controls.Add(this.cbeTSDriveLetter);
            this.groupControl17.Controls.Add(this.lcTS2);
            this.groupControl17.Controls.Add(this.lcTS1);
            this.groupControl17.Controls.Add(this.teTSVolumeSize);
            this.groupControl17.Controls.Add(this.ceTSEnable);
            this.groupControl17.Dock = System.Windows.Forms.DockStyle.Top;
            this.groupControl17.Location = new System.Drawing.Point(0, 0);
            this.groupControl17.Name = "groupControl17";
            this.groupControl17.Size = new System.Drawing.Size(643, 240);
            this.groupControl17.TabIndex = 0;
            this.groupControl17.Text = "Temporary Storage:";
            // 
            // lblEntPlusRequired
            // 
            this.lblEntPlusRequired.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.lblEntPlusRequired.Appearance.Options.UseTextOptions = true;
            this.lblEntPlusRequired.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far;
            this.lblEntPlusRequired.Location = new System.Drawing.Point(454, 55);
            this.lblEntPlusRequired.Name = "lblEntPlusRequired";
            this.lblEntPlusRequired.Size = new System.Drawing.Size(175, 13);
            this.lblEntPlusRequired.TabIndex = 13;
            this.lblEntPlusRequired.Text = "**requires an Enterprise Plus license";
            this.lblEntPlusRequired.Visible = false;
            // 
            // lblWin10Only
            // 
            this.lblWin10Only.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.lblWin10Only.Appearance.Options.UseTextOptions = true;
            this.lblWin10Only.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far;
            this.lblWin10Only.Location = new System.Drawing.Point(485, 36);
            this.lblWin10Only.Name = "lblWin10Only";
            this.lblWin10Only.Size = new System.Drawing.Size(144, 13);
            this.lblWin10Only.TabIndex = 12;
            this.lblWin10Only.Text = "* Windows 10 and above only";
            // 
            // ceTSEraseAfterReboot
            // 
            this.ceTSEraseAfterReboot.Enabled = false;
            this.ceTSEraseAfterReboot.Location = new System.Drawing.Point(55, 207);
            this.ceTSEraseAfterReboot.Name = "ceTSEraseAfterReboot";
            this.ceTSEraseAfterReboot.Properties.AutoWidth = true;
            this.ceTSEraseAfterReboot.Properties.Caption = "Erase volume after reboot";
            this.ceTSEraseAfterReboot.Size = new System.Drawing.Size(149, 20);
            this.ceTSEraseAfterReboot.TabIndex = 11;
            // 
            // lcTS3
            // 
            this.lcTS3.Enabled = false;
            this.lcTS3.Location = new System.Drawing.Point(55, 102);
            this.lcTS3.Name = "lcTS3";
            this.lcTS3.Size = new System.Drawing.Size(59, 13);
            this.lcTS3.TabIndex = 5;
            this.lcTS3.Text = "Volume label";
            // 
            // teTSVolumeLabel
            // 
            this.teTSVolumeLabel.EditValue = "Temporary Storage";
            this.teTSVolumeLabel.Enabled = false;
            this.teTSVolumeLabel.Location = new System.Drawing.Point(120, 99);
            this.teTSVolumeLabel.Name = "teTSVolumeLabel";
            this.teTSVolumeLabel.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.Numeric;
            this.teTSVolumeLabel.Size = new System.Drawing.Size(308, 20);
            this.teTSVolumeLabel.TabIndex = 6;
            // 
            // ceTSEraseAfterLogoff
            // 
            this.ceTSEraseAfterLogoff.Enabled = false;
            this.ceTSEraseAfterLogoff.Location = new System.Drawing.Point(55, 182);
            this.ceTSEraseAfterLogoff.Name = "ceTSEraseAfterLogoff";
            this.ceTSEraseAfterLogoff.Properties.AutoWidth = true;
            this.ceTSEraseAfterLogoff.Properties.Caption = "Erase volume after logoff";
            this.ceTSEraseAfterLogoff.Size = new System.Drawing.Size(146, 20);
            this.ceTSEraseAfterLogoff.TabIndex = 10;
            // 
            // ceTSUseAvailableDrive
            // 
            this.ceTSUseAvailableDrive.Enabled = false;
            this.ceTSUseAvailableDrive.Location = new System.Drawing.Point(93, 157);
            this.ceTSUseAvailableDrive.Name = "ceTSUseAvailableDrive";
            this.ceTSUseAvailableDrive.Properties.AutoWidth = true;
            this.ceTSUseAvailableDrive.Properties.Caption = "Use an available drive letter if the preferred one is not available";
            this.ceTSUseAvailableDrive.Size = new System.Drawing.Size(329, 20);
            this.ceTSUseAvailableDrive.TabIndex = 9;
            // 
            // cbeTSVolumeSizeType
            // 
            this.cbeTSVolumeSizeType.Enabled = false;
            this.cbeTSVolumeSizeType.Location = new System.Drawing.Point(170, 67);
            this.cbeTSVolumeSizeType.Name = "cbeTSVolumeSizeType";
            this.cbeTSVolumeSizeType.Properties.Buttons.AddRange(new DevExpress.XtraEditors.Controls.EditorButton[] {
            new DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)});
            this.cbeTSVolumeSizeType.Properties.Items.AddRange(new object[] {
            "MB",
            "GB"});
            this.cbeTSVolumeSizeType.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor;
            this.cbeTSVolumeSizeType.Size = new System.Drawing.Size(52, 20);
            this.cbeTSVolumeSizeType.TabIndex = 4;
            // 
            // cbeTSDriveLetter
            // 
            this.cbeTSDriveLetter.Enabled = false;
            this.cbeTSDriveLetter.Location = new System.Drawing.Point(200, 131);
            this.cbeTSDriveLetter.Name = "cbeTSDriveLetter";
            this.cbeTSDriveLetter.Properties.Buttons.AddRange(new DevExpress.XtraEditors.Controls.EditorButton[] {
            new DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)});
            this.cbeTSDriveLetter.Properties.DropDownRows = 15;
            this.cbeTSDriveLetter.Properties.Items.AddRange(new object[] {
            "A:",
            "B:",
            "C:",
            "D:",
            "E:",
            "F:",
            "G:",
            "H:",
            "I:",
            "J:",
            "K:",
            "L:",
            "M:",
            "N:",
            "O:",
            "P:",
            "Q:",
            "R:",
            "S:",
            "T:",
            "U:",
            "V:",
            "W:",
            "X:",
            "Y:",
            "Z:"});
            this.cbeTSDriveLetter.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor;
            this.cbeTSDriveLetter.Size = new System.Drawing.Size(52, 20);
            this.cbeTSDriveLetter.TabIndex = 8;
            // 
            // lcTS2
            // 
            this.lcTS2.Enabled = false;
            this.lcTS2.Location = new System.Drawing.Point(55, 134);
            this.lcTS2.Name = "lcTS2";
            this.lcTS2.Size = new System.Drawing.Size(139, 13);
            this.lcTS2.TabIndex = 7;
            this.lcTS2.Text = "Preferred volume drive letter";
            // 
            // lcTS1
            // 
            this.lcTS1.Enabled = false;
            this.lcTS1.Location = new System.Drawing.Point(59, 70);
            this.lcTS1.Name = "lcTS1";
            this.lcTS1.Size = new System.Drawing.Size(55, 13);
            this.lcTS1.TabIndex = 2;
            this.lcTS1.Text = "Volume size";
            // 
            // teTSVolumeSize
            // 
            this.teTSVolumeSize.EditValue = "600";
            this.teTSVolumeSize.Enabled = false;
            this.teTSVolumeSize.Location = new System.Drawing.Point(120, 67);
            this.teTSVolumeSize.Name = "teTSVolumeSize";
            this.teTSVolumeSize.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.Numeric;
            this.teTSVolumeSize.Size = new System.Drawing.Size(44, 20);
            this.teTSVolumeSize.TabIndex = 3;
            // 
            // ceTSEnable
            // 
            this.ceTSEnable.Location = new System.Drawing.Point(15, 33);
            this.ceTSEnable.Name = "ceTSEnable";
            this.ceTSEnable.Properties.AutoWidth = true;
            this.ceTSEnable.Properties.Caption = "Enable Temporary Storage";
            this.ceTSEnable.Size = new System.Drawing.Size(151, 20);
            this.ceTSEnable.TabIndex = 0;
            this.ceTSEnable.CheckedChanged += new System.EventHandler(this.ceTSEnable_CheckedChanged);
            // 
            // TempStorage
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Category = "Temporary Storage";
            this.Controls.Add(this.groupControl17);
            this.Name = "TempStorage";
            this.Size = new System.Drawing.Size(643, 295);
            ((System.ComponentModel.ISupportInitialize)(this.groupControl17)).EndInit();
            this.groupControl17.ResumeLayout(false);
            this.groupControl17.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.ceTSEraseAfterReboot.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.teTSVolumeLabel.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceTSEraseAfterLogoff.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceTSUseAvailableDrive.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.cbeTSVolumeSizeType.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.cbeTSDriveLetter.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.teTSVolumeSize.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceTSEnable.Properties)).EndInit();
            this.ResumeLayout(false);
        }

        private DevExpress.XtraEditors.GroupControl groupControl17;
        private DevExpress.XtraEditors.LabelControl lcTS3;
        internal DevExpress.XtraEditors.TextEdit teTSVolumeLabel;
        internal DevExpress.XtraEditors.CheckEdit ceTSEraseAfterLogoff;
        internal DevExpress.XtraEditors.CheckEdit ceTSUseAvailableDrive;
        private DevExpress.XtraEditors.ComboBoxEdit cbeTSVolumeSizeType;
        private DevExpress.XtraEditors.ComboBoxEdit cbeTSDriveLetter;
        private DevExpress.XtraEditors.LabelControl lcTS2;
        private DevExpress.XtraEditors.LabelControl lcTS1;
        internal DevExpress.XtraEditors.TextEdit teTSVolumeSize;
        internal DevExpress.XtraEditors.CheckEdit ceTSEnable;
        internal DevExpress.XtraEditors.CheckEdit ceTSEraseAfterReboot;
        private DevExpress.XtraEditors.LabelControl lblWin10Only;
        private DevExpress.XtraEditors.LabelControl lblEntPlusRequired;
    }
}
