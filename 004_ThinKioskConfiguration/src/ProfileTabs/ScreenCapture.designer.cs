using DevExpress.XtraEditors;
using PrileRex.Core;
using System.Windows.Forms;

namespace ThinKiosk.Configuration.ProfileTabs
{
    partial class ScreenCapture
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
            this.groupControl35 = new DevExpress.XtraEditors.GroupControl();
            this.sbTestEmailSettings = new DevExpress.XtraEditors.SimpleButton();
            this.gcSmtpDefaults = new DevExpress.XtraEditors.GroupControl();
            this.ceEmailBodyMandatory = new DevExpress.XtraEditors.CheckEdit();
            this.ceCantChangeEmailDetails = new DevExpress.XtraEditors.CheckEdit();
            this.LabelControl27 = new DevExpress.XtraEditors.LabelControl();
            this.teSMTPSubject = new DevExpress.XtraEditors.TextEdit();
            this.LabelControl26 = new DevExpress.XtraEditors.LabelControl();
            this.LabelControl28 = new DevExpress.XtraEditors.LabelControl();
            this.teSMTPFrom = new DevExpress.XtraEditors.TextEdit();
            this.teSMTPTo = new DevExpress.XtraEditors.TextEdit();
            this.gcSmtpServer = new DevExpress.XtraEditors.GroupControl();
            this.ceSMTPrequiresssl = new DevExpress.XtraEditors.CheckEdit();
            this.teSMTPPort = new DevExpress.XtraEditors.TextEdit();
            this.teSMTPServername = new DevExpress.XtraEditors.TextEdit();
            this.LabelControl23 = new DevExpress.XtraEditors.LabelControl();
            this.LabelControl22 = new DevExpress.XtraEditors.LabelControl();
            this.ceSMTPCredsRequired = new DevExpress.XtraEditors.CheckEdit();
            this.gcSMTPLoginDetails = new DevExpress.XtraEditors.GroupControl();
            this.btnSMTPRevealPwd = new DevExpress.XtraEditors.SimpleButton();
            this.teSMTPPassword = new DevExpress.XtraEditors.TextEdit();
            this.teSMTPUsername = new DevExpress.XtraEditors.TextEdit();
            this.LabelControl25 = new DevExpress.XtraEditors.LabelControl();
            this.LabelControl24 = new DevExpress.XtraEditors.LabelControl();
            this.ceEnableSMTPOptions = new DevExpress.XtraEditors.CheckEdit();
            ((System.ComponentModel.ISupportInitialize)(this.groupControl35)).BeginInit();
            this.groupControl35.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.gcSmtpDefaults)).BeginInit();
            this.gcSmtpDefaults.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.ceEmailBodyMandatory.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceCantChangeEmailDetails.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.teSMTPSubject.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.teSMTPFrom.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.teSMTPTo.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.gcSmtpServer)).BeginInit();
            this.gcSmtpServer.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.ceSMTPrequiresssl.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.teSMTPPort.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.teSMTPServername.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceSMTPCredsRequired.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.gcSMTPLoginDetails)).BeginInit();
            this.gcSMTPLoginDetails.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.teSMTPPassword.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.teSMTPUsername.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceEnableSMTPOptions.Properties)).BeginInit();
            this.SuspendLayout();
            // 
            // groupControl35
            // 
            this.groupControl35.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.groupControl35.Controls.Add(this.sbTestEmailSettings);
            this.groupControl35.Controls.Add(this.gcSmtpDefaults);
            this.groupControl35.Controls.Add(this.gcSmtpServer);
            this.groupControl35.Controls.Add(this.gcSMTPLoginDetails);
            this.groupControl35.Controls.Add(this.ceEnableSMTPOptions);
            this.groupControl35.Location = new System.Drawing.Point(0, 0);
            this.groupControl35.Name = "groupControl35";
            this.groupControl35.Size = new System.Drawing.Size(680, 454);
            this.groupControl35.TabIndex = 0;
            this.groupControl35.Text = "SMTP Settings:";
            // 
            // sbTestEmailSettings
            // 
            this.sbTestEmailSettings.Location = new System.Drawing.Point(8, 415);
            this.sbTestEmailSettings.Name = "sbTestEmailSettings";
            this.sbTestEmailSettings.Size = new System.Drawing.Size(96, 23);
            this.sbTestEmailSettings.TabIndex = 4;
            this.sbTestEmailSettings.Text = "Test Settings";
            this.sbTestEmailSettings.Click += new System.EventHandler(this.sbTestEmailSettings_Click);
            // 
            // gcSmtpDefaults
            // 
            this.gcSmtpDefaults.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.gcSmtpDefaults.Controls.Add(this.ceEmailBodyMandatory);
            this.gcSmtpDefaults.Controls.Add(this.ceCantChangeEmailDetails);
            this.gcSmtpDefaults.Controls.Add(this.LabelControl27);
            this.gcSmtpDefaults.Controls.Add(this.teSMTPSubject);
            this.gcSmtpDefaults.Controls.Add(this.LabelControl26);
            this.gcSmtpDefaults.Controls.Add(this.LabelControl28);
            this.gcSmtpDefaults.Controls.Add(this.teSMTPFrom);
            this.gcSmtpDefaults.Controls.Add(this.teSMTPTo);
            this.gcSmtpDefaults.Enabled = false;
            this.gcSmtpDefaults.Location = new System.Drawing.Point(5, 287);
            this.gcSmtpDefaults.Name = "gcSmtpDefaults";
            this.gcSmtpDefaults.Size = new System.Drawing.Size(670, 122);
            this.gcSmtpDefaults.TabIndex = 3;
            this.gcSmtpDefaults.Text = "Default Values:";
            // 
            // ceEmailBodyMandatory
            // 
            this.ceEmailBodyMandatory.Location = new System.Drawing.Point(339, 56);
            this.ceEmailBodyMandatory.Name = "ceEmailBodyMandatory";
            this.ceEmailBodyMandatory.Properties.Caption = "Email Body is Required";
            this.ceEmailBodyMandatory.Size = new System.Drawing.Size(144, 19);
            this.ceEmailBodyMandatory.TabIndex = 8;
            // 
            // ceCantChangeEmailDetails
            // 
            this.ceCantChangeEmailDetails.Location = new System.Drawing.Point(339, 81);
            this.ceCantChangeEmailDetails.Name = "ceCantChangeEmailDetails";
            this.ceCantChangeEmailDetails.Properties.Caption = "Read Only in %PROD_NAME%";
            this.ceCantChangeEmailDetails.Size = new System.Drawing.Size(144, 19);
            this.ceCantChangeEmailDetails.TabIndex = 6;
            // 
            // LabelControl27
            // 
            this.LabelControl27.Location = new System.Drawing.Point(28, 31);
            this.LabelControl27.Name = "LabelControl27";
            this.LabelControl27.Size = new System.Drawing.Size(70, 13);
            this.LabelControl27.TabIndex = 0;
            this.LabelControl27.Text = "From Address:";
            // 
            // teSMTPSubject
            // 
            this.teSMTPSubject.Location = new System.Drawing.Point(115, 80);
            this.teSMTPSubject.Name = "teSMTPSubject";
            this.teSMTPSubject.Size = new System.Drawing.Size(200, 20);
            this.teSMTPSubject.TabIndex = 5;
            // 
            // LabelControl26
            // 
            this.LabelControl26.Location = new System.Drawing.Point(40, 57);
            this.LabelControl26.Name = "LabelControl26";
            this.LabelControl26.Size = new System.Drawing.Size(58, 13);
            this.LabelControl26.TabIndex = 2;
            this.LabelControl26.Text = "To Address:";
            // 
            // LabelControl28
            // 
            this.LabelControl28.Location = new System.Drawing.Point(28, 83);
            this.LabelControl28.Name = "LabelControl28";
            this.LabelControl28.Size = new System.Drawing.Size(67, 13);
            this.LabelControl28.TabIndex = 4;
            this.LabelControl28.Text = "Email Subject:";
            // 
            // teSMTPFrom
            // 
            this.teSMTPFrom.Location = new System.Drawing.Point(115, 24);
            this.teSMTPFrom.Name = "teSMTPFrom";
            this.teSMTPFrom.Size = new System.Drawing.Size(200, 20);
            this.teSMTPFrom.TabIndex = 1;
            // 
            // teSMTPTo
            // 
            this.teSMTPTo.Location = new System.Drawing.Point(115, 54);
            this.teSMTPTo.Name = "teSMTPTo";
            this.teSMTPTo.Size = new System.Drawing.Size(200, 20);
            this.teSMTPTo.TabIndex = 3;
            // 
            // gcSmtpServer
            // 
            this.gcSmtpServer.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.gcSmtpServer.Controls.Add(this.ceSMTPrequiresssl);
            this.gcSmtpServer.Controls.Add(this.teSMTPPort);
            this.gcSmtpServer.Controls.Add(this.teSMTPServername);
            this.gcSmtpServer.Controls.Add(this.LabelControl23);
            this.gcSmtpServer.Controls.Add(this.LabelControl22);
            this.gcSmtpServer.Controls.Add(this.ceSMTPCredsRequired);
            this.gcSmtpServer.Enabled = false;
            this.gcSmtpServer.Location = new System.Drawing.Point(3, 61);
            this.gcSmtpServer.Name = "gcSmtpServer";
            this.gcSmtpServer.Size = new System.Drawing.Size(672, 121);
            this.gcSmtpServer.TabIndex = 1;
            this.gcSmtpServer.Text = "Server Details:";
            // 
            // ceSMTPrequiresssl
            // 
            this.ceSMTPrequiresssl.Location = new System.Drawing.Point(341, 31);
            this.ceSMTPrequiresssl.Name = "ceSMTPrequiresssl";
            this.ceSMTPrequiresssl.Properties.Caption = "SMTP Server Requires SSL";
            this.ceSMTPrequiresssl.Size = new System.Drawing.Size(156, 19);
            this.ceSMTPrequiresssl.TabIndex = 2;
            // 
            // teSMTPPort
            // 
            this.teSMTPPort.Location = new System.Drawing.Point(117, 63);
            this.teSMTPPort.Name = "teSMTPPort";
            this.teSMTPPort.Size = new System.Drawing.Size(54, 20);
            this.teSMTPPort.TabIndex = 4;
            // 
            // teSMTPServername
            // 
            this.teSMTPServername.Location = new System.Drawing.Point(117, 30);
            this.teSMTPServername.Name = "teSMTPServername";
            this.teSMTPServername.Size = new System.Drawing.Size(200, 20);
            this.teSMTPServername.TabIndex = 1;
            // 
            // LabelControl23
            // 
            this.LabelControl23.Location = new System.Drawing.Point(47, 66);
            this.LabelControl23.Name = "LabelControl23";
            this.LabelControl23.Size = new System.Drawing.Size(53, 13);
            this.LabelControl23.TabIndex = 3;
            this.LabelControl23.Text = "SMTP Port:";
            // 
            // LabelControl22
            // 
            this.LabelControl22.Location = new System.Drawing.Point(5, 33);
            this.LabelControl22.Name = "LabelControl22";
            this.LabelControl22.Size = new System.Drawing.Size(95, 13);
            this.LabelControl22.TabIndex = 0;
            this.LabelControl22.Text = "SMTP Server Name:";
            // 
            // ceSMTPCredsRequired
            // 
            this.ceSMTPCredsRequired.Location = new System.Drawing.Point(2, 97);
            this.ceSMTPCredsRequired.Name = "ceSMTPCredsRequired";
            this.ceSMTPCredsRequired.Properties.Caption = "SMTP Server Requires Credentials:";
            this.ceSMTPCredsRequired.Size = new System.Drawing.Size(192, 19);
            this.ceSMTPCredsRequired.TabIndex = 5;
            // 
            // gcSMTPLoginDetails
            // 
            this.gcSMTPLoginDetails.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.gcSMTPLoginDetails.Controls.Add(this.btnSMTPRevealPwd);
            this.gcSMTPLoginDetails.Controls.Add(this.teSMTPPassword);
            this.gcSMTPLoginDetails.Controls.Add(this.teSMTPUsername);
            this.gcSMTPLoginDetails.Controls.Add(this.LabelControl25);
            this.gcSMTPLoginDetails.Controls.Add(this.LabelControl24);
            this.gcSMTPLoginDetails.Enabled = false;
            this.gcSMTPLoginDetails.Location = new System.Drawing.Point(5, 188);
            this.gcSMTPLoginDetails.Name = "gcSMTPLoginDetails";
            this.gcSMTPLoginDetails.Size = new System.Drawing.Size(670, 93);
            this.gcSMTPLoginDetails.TabIndex = 2;
            this.gcSMTPLoginDetails.Text = "SMTP User Credentials:";
            // 
            // btnSMTPRevealPwd
            // 
            this.btnSMTPRevealPwd.Location = new System.Drawing.Point(339, 45);
            this.btnSMTPRevealPwd.Name = "btnSMTPRevealPwd";
            this.btnSMTPRevealPwd.Size = new System.Drawing.Size(87, 23);
            this.btnSMTPRevealPwd.TabIndex = 4;
            this.btnSMTPRevealPwd.Text = "Set Password";
            this.btnSMTPRevealPwd.Click += new System.EventHandler(this.btnSMTPRevealPwd_Click);
            // 
            // teSMTPPassword
            // 
            this.teSMTPPassword.Location = new System.Drawing.Point(115, 52);
            this.teSMTPPassword.Name = "teSMTPPassword";
            this.teSMTPPassword.Properties.ReadOnly = true;
            this.teSMTPPassword.Properties.UseSystemPasswordChar = true;
            this.teSMTPPassword.Size = new System.Drawing.Size(200, 20);
            this.teSMTPPassword.TabIndex = 3;
            // 
            // teSMTPUsername
            // 
            this.teSMTPUsername.Location = new System.Drawing.Point(115, 26);
            this.teSMTPUsername.Name = "teSMTPUsername";
            this.teSMTPUsername.Size = new System.Drawing.Size(200, 20);
            this.teSMTPUsername.TabIndex = 1;
            // 
            // LabelControl25
            // 
            this.LabelControl25.Location = new System.Drawing.Point(19, 55);
            this.LabelControl25.Name = "LabelControl25";
            this.LabelControl25.Size = new System.Drawing.Size(79, 13);
            this.LabelControl25.TabIndex = 2;
            this.LabelControl25.Text = "SMTP Password:";
            // 
            // LabelControl24
            // 
            this.LabelControl24.Location = new System.Drawing.Point(17, 29);
            this.LabelControl24.Name = "LabelControl24";
            this.LabelControl24.Size = new System.Drawing.Size(81, 13);
            this.LabelControl24.TabIndex = 0;
            this.LabelControl24.Text = "SMTP Username:";
            // 
            // ceEnableSMTPOptions
            // 
            this.ceEnableSMTPOptions.Location = new System.Drawing.Point(5, 23);
            this.ceEnableSMTPOptions.Name = "ceEnableSMTPOptions";
            this.ceEnableSMTPOptions.Properties.Caption = "Enable Email Functionality";
            this.ceEnableSMTPOptions.Size = new System.Drawing.Size(157, 19);
            this.ceEnableSMTPOptions.TabIndex = 0;
            this.ceEnableSMTPOptions.CheckedChanged += new System.EventHandler(this.ceEnableSMTPOptions_CheckedChanged);
            // 
            // ScreenCapture
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Category = "Screen Capture";
            this.Controls.Add(this.groupControl35);
            this.Name = "ScreenCapture";
            this.Size = new System.Drawing.Size(680, 457);
            ((System.ComponentModel.ISupportInitialize)(this.groupControl35)).EndInit();
            this.groupControl35.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.gcSmtpDefaults)).EndInit();
            this.gcSmtpDefaults.ResumeLayout(false);
            this.gcSmtpDefaults.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.ceEmailBodyMandatory.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceCantChangeEmailDetails.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.teSMTPSubject.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.teSMTPFrom.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.teSMTPTo.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.gcSmtpServer)).EndInit();
            this.gcSmtpServer.ResumeLayout(false);
            this.gcSmtpServer.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.ceSMTPrequiresssl.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.teSMTPPort.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.teSMTPServername.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceSMTPCredsRequired.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.gcSMTPLoginDetails)).EndInit();
            this.gcSMTPLoginDetails.ResumeLayout(false);
            this.gcSMTPLoginDetails.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.teSMTPPassword.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.teSMTPUsername.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceEnableSMTPOptions.Properties)).EndInit();
            this.ResumeLayout(false);

        }

        #endregion

        internal SimpleButton sbTestEmailSettings;
        internal CheckEdit ceCantChangeEmailDetails;
        internal LabelControl LabelControl27;
        internal TextEdit teSMTPSubject;
        internal LabelControl LabelControl26;
        internal LabelControl LabelControl28;
        internal TextEdit teSMTPFrom;
        internal TextEdit teSMTPTo;
        internal CheckEdit ceSMTPrequiresssl;
        internal TextEdit teSMTPPort;
        internal TextEdit teSMTPServername;
        internal LabelControl LabelControl23;
        internal LabelControl LabelControl22;
        internal CheckEdit ceSMTPCredsRequired;
        internal SimpleButton btnSMTPRevealPwd;
        internal TextEdit teSMTPPassword;
        internal TextEdit teSMTPUsername;
        internal LabelControl LabelControl25;
        internal LabelControl LabelControl24;
        internal CheckEdit ceEnableSMTPOptions;
        private GroupControl groupControl35;
        private GroupControl gcSmtpDefaults;
        private GroupControl gcSmtpServer;
        private GroupControl gcSMTPLoginDetails;
        internal CheckEdit ceEmailBodyMandatory;
    }
}
