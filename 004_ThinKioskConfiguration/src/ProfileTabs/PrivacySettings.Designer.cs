namespace ThinKiosk.Configuration.ProfileTabs
{
    partial class PrivacySettings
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
            this.gcPrivacy = new DevExpress.XtraEditors.GroupControl();
            this.ButtonResetAll = new DevExpress.XtraEditors.SimpleButton();
            this.lblWin10ProEntOnly = new DevExpress.XtraEditors.LabelControl();
            ((System.ComponentModel.ISupportInitialize)(this.gcPrivacy)).BeginInit();
            this.gcPrivacy.SuspendLayout();
            this.SuspendLayout();
            // 
            // gcPrivacy
            // 
            this.gcPrivacy.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left)
            | System.Windows.Forms.AnchorStyles.Right)));
            this.gcPrivacy.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Office2003;
            this.gcPrivacy.Controls.Add(this.lblWin10ProEntOnly);
            this.gcPrivacy.Controls.Add(this.ButtonResetAll);
            this.gcPrivacy.Location = new System.Drawing.Point(0, 0);
            this.gcPrivacy.Name = "gcPrivacy";
            this.gcPrivacy.Size = new System.Drawing.Size(608, 68);
            this.gcPrivacy.TabIndex = 0;
            this.gcPrivacy.Text = "Privacy Settings";
            // 
            // ButtonResetAll
            // 
            this.ButtonResetAll.Location = new System.Drawing.Point(DefaultButtonLeft, 30);
            this.ButtonResetAll.Name = "ButtonResetAll";
            this.ButtonResetAll.Size = new System.Drawing.Size(75, 23);
            this.ButtonResetAll.TabIndex = 1;
            this.ButtonResetAll.Text = "Reset All";
            this.ButtonResetAll.Click += new System.EventHandler(this.ButtonResetAll_Click);
            // 
            // lblWin10ProEntOnly
            // 
            this.lblWin10ProEntOnly.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.lblWin10ProEntOnly.Appearance.Options.UseTextOptions = true;
            this.lblWin10ProEntOnly.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far;
            this.lblWin10ProEntOnly.Location = new System.Drawing.Point(448, 26);
            this.lblWin10ProEntOnly.Name = "lblWin10ProEntOnly";
            this.lblWin10ProEntOnly.Size = new System.Drawing.Size(144, 13);
            this.lblWin10ProEntOnly.TabIndex = 2;
            this.lblWin10ProEntOnly.Text = "* Windows 10 and above only";
            // 
            // PrivacySettings
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Category = "Privacy Settings";
            this.Controls.Add(this.gcPrivacy);
            this.Name = "PrivacySettings";
            this.Size = new System.Drawing.Size(608, 68);
            ((System.ComponentModel.ISupportInitialize)(this.gcPrivacy)).EndInit();
            this.gcPrivacy.ResumeLayout(false);
            this.gcPrivacy.PerformLayout();
            this.ResumeLayout(false);
        }

        private DevExpress.XtraEditors.GroupControl gcPrivacy;
        private DevExpress.XtraEditors.SimpleButton ButtonResetAll;
        private DevExpress.XtraEditors.LabelControl lblWin10ProEntOnly;
    }
}
