namespace ThinKiosk.Configuration.ProfileTabs
{
    partial class APNetwork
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

        #region Component Designer generated code

        private void InitializeComponent()
        {
            this.groupControl26 = new DevExpress.XtraEditors.GroupControl();
            this.teDownloadSeconds = new DevExpress.XtraEditors.TextEdit();
            this.lcDownload3 = new DevExpress.XtraEditors.LabelControl();
            this.ceDownloadTime = new DevExpress.XtraEditors.CheckEdit();
            this.teDownloadMB = new DevExpress.XtraEditors.TextEdit();
            this.teCustomWebServer = new DevExpress.XtraEditors.TextEdit();
            this.lcDownload2 = new DevExpress.XtraEditors.LabelControl();
            this.lcDownload1 = new DevExpress.XtraEditors.LabelControl();
            this.ceUseCustomWebServer = new DevExpress.XtraEditors.CheckEdit();
            this.ceUseManagementServer = new DevExpress.XtraEditors.CheckEdit();
            this.groupControl1 = new DevExpress.XtraEditors.GroupControl();
            this.teUploadSeconds = new DevExpress.XtraEditors.TextEdit();
            this.lcDownload4 = new DevExpress.XtraEditors.LabelControl();
            this.ceUploadTime = new DevExpress.XtraEditors.CheckEdit();
            this.teUploadMB = new DevExpress.XtraEditors.TextEdit();
            this.labelControl3 = new DevExpress.XtraEditors.LabelControl();
            this.labelControl4 = new DevExpress.XtraEditors.LabelControl();
            this.groupControl2 = new DevExpress.XtraEditors.GroupControl();
            this.tePublicIPMask = new DevExpress.XtraEditors.TextEdit();
            this.labelControl1 = new DevExpress.XtraEditors.LabelControl();
            ((System.ComponentModel.ISupportInitialize)(this.groupControl26)).BeginInit();
            this.groupControl26.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.teDownloadSeconds.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceDownloadTime.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.teDownloadMB.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.teCustomWebServer.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceUseCustomWebServer.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceUseManagementServer.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.groupControl1)).BeginInit();
            this.groupControl1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.teUploadSeconds.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceUploadTime.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.teUploadMB.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.groupControl2)).BeginInit();
            this.groupControl2.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.tePublicIPMask.Properties)).BeginInit();
            this.SuspendLayout();
            // 
            // groupControl26
            // 
            this.groupControl26.Controls.Add(this.teDownloadSeconds);
            this.groupControl26.Controls.Add(this.lcDownload3);
            this.groupControl26.Controls.Add(this.ceDownloadTime);
            this.groupControl26.Controls.Add(this.teDownloadMB);
            this.groupControl26.Controls.Add(this.teCustomWebServer);
            this.groupControl26.Controls.Add(this.lcDownload2);
            this.groupControl26.Controls.Add(this.lcDownload1);
            this.groupControl26.Controls.Add(this.ceUseCustomWebServer);
            this.groupControl26.Controls.Add(this.ceUseManagementServer);
            this.groupControl26.Dock = System.Windows.Forms.DockStyle.Top;
            this.groupControl26.Location = new System.Drawing.Point(0, 0);
            this.groupControl26.Name = "groupControl26";
            this.groupControl26.Size = new System.Drawing.Size(594, 170);
            this.groupControl26.TabIndex = 0;
            this.groupControl26.Text = "Bandwidth - Configure Download Settings";
            // 
            // teDownloadSeconds
            // 
            this.teDownloadSeconds.Enabled = false;
            this.teDownloadSeconds.Location = new System.Drawing.Point(173, 141);
            this.teDownloadSeconds.Name = "teDownloadSeconds";
            this.teDownloadSeconds.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.Numeric;
            this.teDownloadSeconds.Properties.MaskSettings.Set("MaskManagerType", typeof(DevExpress.Data.Mask.NumericMaskManager));
            this.teDownloadSeconds.Properties.MaskSettings.Set("mask", "d");
            this.teDownloadSeconds.Size = new System.Drawing.Size(45, 20);
            this.teDownloadSeconds.TabIndex = 29;
            // 
            // lcDownload3
            // 
            this.lcDownload3.Enabled = false;
            this.lcDownload3.Location = new System.Drawing.Point(224, 144);
            this.lcDownload3.Name = "lcDownload3";
            this.lcDownload3.Size = new System.Drawing.Size(39, 13);
            this.lcDownload3.TabIndex = 30;
            this.lcDownload3.Text = "seconds";
            // 
            // ceDownloadTime
            // 
            this.ceDownloadTime.Location = new System.Drawing.Point(18, 141);
            this.ceDownloadTime.Name = "ceDownloadTime";
            this.ceDownloadTime.Properties.AutoWidth = true;
            this.ceDownloadTime.Properties.Caption = "Perform download test for";
            this.ceDownloadTime.Size = new System.Drawing.Size(149, 20);
            this.ceDownloadTime.TabIndex = 28;
            this.ceDownloadTime.CheckedChanged += new System.EventHandler(this.ceDownloadTime_CheckedChanged);
            // 
            // teDownloadMB
            // 
            this.teDownloadMB.Location = new System.Drawing.Point(117, 55);
            this.teDownloadMB.Name = "teDownloadMB";
            this.teDownloadMB.Properties.BeepOnError = false;
            this.teDownloadMB.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.Numeric;
            this.teDownloadMB.Properties.MaskSettings.Set("MaskManagerType", typeof(DevExpress.Data.Mask.NumericMaskManager));
            this.teDownloadMB.Properties.MaskSettings.Set("mask", "d");
            this.teDownloadMB.Size = new System.Drawing.Size(45, 20);
            this.teDownloadMB.TabIndex = 2;
            // 
            // teCustomWebServer
            // 
            this.teCustomWebServer.Location = new System.Drawing.Point(42, 106);
            this.teCustomWebServer.Name = "teCustomWebServer";
            this.teCustomWebServer.Size = new System.Drawing.Size(389, 20);
            this.teCustomWebServer.TabIndex = 5;
            // 
            // lcDownload2
            // 
            this.lcDownload2.Location = new System.Drawing.Point(168, 58);
            this.lcDownload2.Name = "lcDownload2";
            this.lcDownload2.Size = new System.Drawing.Size(14, 13);
            this.lcDownload2.TabIndex = 3;
            this.lcDownload2.Text = "MB";
            // 
            // lcDownload1
            // 
            this.lcDownload1.Location = new System.Drawing.Point(42, 58);
            this.lcDownload1.Name = "lcDownload1";
            this.lcDownload1.Size = new System.Drawing.Size(69, 13);
            this.lcDownload1.TabIndex = 1;
            this.lcDownload1.Text = "Download Size";
            // 
            // ceUseCustomWebServer
            // 
            this.ceUseCustomWebServer.Location = new System.Drawing.Point(18, 81);
            this.ceUseCustomWebServer.Name = "ceUseCustomWebServer";
            this.ceUseCustomWebServer.Properties.AutoWidth = true;
            this.ceUseCustomWebServer.Properties.Caption = "Use Custom Web Server";
            this.ceUseCustomWebServer.Properties.CheckBoxOptions.Style = DevExpress.XtraEditors.Controls.CheckBoxStyle.Radio;
            this.ceUseCustomWebServer.Properties.RadioGroupIndex = 1;
            this.ceUseCustomWebServer.Size = new System.Drawing.Size(140, 20);
            this.ceUseCustomWebServer.TabIndex = 4;
            this.ceUseCustomWebServer.TabStop = false;
            this.ceUseCustomWebServer.CheckedChanged += new System.EventHandler(this.ceUseCustomWebServer_CheckedChanged);
            // 
            // ceUseManagementServer
            // 
            this.ceUseManagementServer.Location = new System.Drawing.Point(18, 29);
            this.ceUseManagementServer.Name = "ceUseManagementServer";
            this.ceUseManagementServer.Properties.AutoWidth = true;
            this.ceUseManagementServer.Properties.Caption = "Use PrileRex Management Server";
            this.ceUseManagementServer.Properties.CheckBoxOptions.Style = DevExpress.XtraEditors.Controls.CheckBoxStyle.Radio;
            this.ceUseManagementServer.Properties.RadioGroupIndex = 1;
            this.ceUseManagementServer.Size = new System.Drawing.Size(189, 20);
            this.ceUseManagementServer.TabIndex = 0;
            this.ceUseManagementServer.TabStop = false;
            this.ceUseManagementServer.CheckedChanged += new System.EventHandler(this.ceUseManagementServer_CheckedChanged);
            // 
            // groupControl1
            // 
            this.groupControl1.Controls.Add(this.teUploadSeconds);
            this.groupControl1.Controls.Add(this.lcDownload4);
            this.groupControl1.Controls.Add(this.ceUploadTime);
            this.groupControl1.Controls.Add(this.teUploadMB);
            this.groupControl1.Controls.Add(this.labelControl3);
            this.groupControl1.Controls.Add(this.labelControl4);
            this.groupControl1.Dock = System.Windows.Forms.DockStyle.Top;
            this.groupControl1.Location = new System.Drawing.Point(0, 170);
            this.groupControl1.Name = "groupControl1";
            this.groupControl1.Size = new System.Drawing.Size(594, 95);
            this.groupControl1.TabIndex = 1;
            this.groupControl1.Text = "Bandwidth - Configure Upload Settings";
            // 
            // teUploadSeconds
            // 
            this.teUploadSeconds.Enabled = false;
            this.teUploadSeconds.Location = new System.Drawing.Point(159, 63);
            this.teUploadSeconds.Name = "teUploadSeconds";
            this.teUploadSeconds.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.Numeric;
            this.teUploadSeconds.Properties.MaskSettings.Set("MaskManagerType", typeof(DevExpress.Data.Mask.NumericMaskManager));
            this.teUploadSeconds.Properties.MaskSettings.Set("mask", "d");
            this.teUploadSeconds.Size = new System.Drawing.Size(45, 20);
            this.teUploadSeconds.TabIndex = 32;
            // 
            // lcDownload4
            // 
            this.lcDownload4.Enabled = false;
            this.lcDownload4.Location = new System.Drawing.Point(210, 66);
            this.lcDownload4.Name = "lcDownload4";
            this.lcDownload4.Size = new System.Drawing.Size(39, 13);
            this.lcDownload4.TabIndex = 33;
            this.lcDownload4.Text = "seconds";
            // 
            // ceUploadTime
            // 
            this.ceUploadTime.Location = new System.Drawing.Point(18, 63);
            this.ceUploadTime.Name = "ceUploadTime";
            this.ceUploadTime.Properties.AutoWidth = true;
            this.ceUploadTime.Properties.Caption = "Perform upload test for";
            this.ceUploadTime.Size = new System.Drawing.Size(135, 20);
            this.ceUploadTime.TabIndex = 31;
            this.ceUploadTime.CheckedChanged += new System.EventHandler(this.ceUploadTime_CheckedChanged);
            // 
            // teUploadMB
            // 
            this.teUploadMB.Location = new System.Drawing.Point(79, 31);
            this.teUploadMB.Name = "teUploadMB";
            this.teUploadMB.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.Numeric;
            this.teUploadMB.Size = new System.Drawing.Size(45, 20);
            this.teUploadMB.TabIndex = 1;
            // 
            // labelControl3
            // 
            this.labelControl3.Location = new System.Drawing.Point(130, 34);
            this.labelControl3.Name = "labelControl3";
            this.labelControl3.Size = new System.Drawing.Size(14, 13);
            this.labelControl3.TabIndex = 2;
            this.labelControl3.Text = "MB";
            // 
            // labelControl4
            // 
            this.labelControl4.Location = new System.Drawing.Point(18, 34);
            this.labelControl4.Name = "labelControl4";
            this.labelControl4.Size = new System.Drawing.Size(55, 13);
            this.labelControl4.TabIndex = 0;
            this.labelControl4.Text = "Upload Size";
            // 
            // groupControl2
            // 
            this.groupControl2.Controls.Add(this.tePublicIPMask);
            this.groupControl2.Controls.Add(this.labelControl1);
            this.groupControl2.Dock = System.Windows.Forms.DockStyle.Top;
            this.groupControl2.Location = new System.Drawing.Point(0, 265);
            this.groupControl2.Name = "groupControl2";
            this.groupControl2.Size = new System.Drawing.Size(594, 86);
            this.groupControl2.TabIndex = 2;
            this.groupControl2.Text = "Public IP Address Change Mask";
            // 
            // tePublicIPMask
            // 
            this.tePublicIPMask.Location = new System.Drawing.Point(42, 51);
            this.tePublicIPMask.Name = "tePublicIPMask";
            this.tePublicIPMask.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.Numeric;
            this.tePublicIPMask.Size = new System.Drawing.Size(166, 20);
            this.tePublicIPMask.TabIndex = 1;
            // 
            // labelControl1
            // 
            this.labelControl1.Location = new System.Drawing.Point(18, 32);
            this.labelControl1.Name = "labelControl1";
            this.labelControl1.Size = new System.Drawing.Size(298, 13);
            this.labelControl1.TabIndex = 0;
            this.labelControl1.Text = "Enter the network mask allowed for Public IP Address changes";
            // 
            // APNetwork
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Category = "Network";
            this.Controls.Add(this.groupControl2);
            this.Controls.Add(this.groupControl1);
            this.Controls.Add(this.groupControl26);
            this.Name = "APNetwork";
            this.Size = new System.Drawing.Size(594, 519);
            ((System.ComponentModel.ISupportInitialize)(this.groupControl26)).EndInit();
            this.groupControl26.ResumeLayout(false);
            this.groupControl26.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.teDownloadSeconds.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceDownloadTime.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.teDownloadMB.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.teCustomWebServer.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceUseCustomWebServer.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceUseManagementServer.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.groupControl1)).EndInit();
            this.groupControl1.ResumeLayout(false);
            this.groupControl1.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.teUploadSeconds.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceUploadTime.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.teUploadMB.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.groupControl2)).EndInit();
            this.groupControl2.ResumeLayout(false);
            this.groupControl2.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.tePublicIPMask.Properties)).EndInit();
            this.ResumeLayout(false);

        }

        #endregion

        private DevExpress.XtraEditors.GroupControl groupControl26;
        private DevExpress.XtraEditors.TextEdit teDownloadMB;
        private DevExpress.XtraEditors.TextEdit teCustomWebServer;
        internal DevExpress.XtraEditors.LabelControl lcDownload2;
        internal DevExpress.XtraEditors.LabelControl lcDownload1;
        internal DevExpress.XtraEditors.CheckEdit ceUseCustomWebServer;
        internal DevExpress.XtraEditors.CheckEdit ceUseManagementServer;
        private DevExpress.XtraEditors.GroupControl groupControl1;
        private DevExpress.XtraEditors.TextEdit teUploadMB;
        internal DevExpress.XtraEditors.LabelControl labelControl3;
        internal DevExpress.XtraEditors.LabelControl labelControl4;
        private DevExpress.XtraEditors.GroupControl groupControl2;
        private DevExpress.XtraEditors.TextEdit tePublicIPMask;
        internal DevExpress.XtraEditors.LabelControl labelControl1;
        private DevExpress.XtraEditors.TextEdit teDownloadSeconds;
        internal DevExpress.XtraEditors.LabelControl lcDownload3;
        internal DevExpress.XtraEditors.CheckEdit ceDownloadTime;
        private DevExpress.XtraEditors.TextEdit teUploadSeconds;
        internal DevExpress.XtraEditors.LabelControl lcDownload4;
        internal DevExpress.XtraEditors.CheckEdit ceUploadTime;
    }
}
