namespace ThinKiosk.Configuration.ProfileTabs
{
    partial class SecureRemoteWorker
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
            DevExpress.Utils.SuperToolTip superToolTip1 = new DevExpress.Utils.SuperToolTip();
            DevExpress.Utils.ToolTipItem toolTipItem1 = new DevExpress.Utils.ToolTipItem();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(SecureRemoteWorker));
            this.gcSecureRemoteWorker = new DevExpress.XtraEditors.GroupControl();
            this.ceUseLDAPPassword = new DevExpress.XtraEditors.CheckEdit();
            this.lcStopServiceInfo = new DevExpress.XtraEditors.LabelControl();
            this.ceMinimumPasswordLength = new DevExpress.XtraEditors.CheckEdit();
            this.ceRequireComplexPassword = new DevExpress.XtraEditors.CheckEdit();
            this.nudMinimumPasswordLength = new System.Windows.Forms.NumericUpDown();
            this.ceEnableSessionPassword = new DevExpress.XtraEditors.CheckEdit();
            this.ceSRWPreventComms = new DevExpress.XtraEditors.CheckEdit();
            this.ceSRWStopService = new DevExpress.XtraEditors.CheckEdit();
            this.label14 = new System.Windows.Forms.Label();
            this.meSecureRemoteWorkerMessage = new DevExpress.XtraEditors.MemoEdit();
            this.label5 = new System.Windows.Forms.Label();
            this.label1 = new System.Windows.Forms.Label();
            this.teSecureRemoteWorkerTitle = new DevExpress.XtraEditors.TextEdit();
            this.gcGeneral = new DevExpress.XtraEditors.GroupControl();
            this.ceSRWHelperTray = new DevExpress.XtraEditors.CheckEdit();
            this.ceExcludeSystemAccount = new DevExpress.XtraEditors.CheckEdit();
            this.labelControl41 = new DevExpress.XtraEditors.LabelControl();
            this.tePullDownMenuHotkey = new DevExpress.XtraEditors.TextEdit();
            this.ceEnablePullDownMenu = new DevExpress.XtraEditors.CheckEdit();
            this.ceSupressHardErrors = new DevExpress.XtraEditors.CheckEdit();
            this.ceUseEmergencyShell = new DevExpress.XtraEditors.CheckEdit();
            this.ceAllowClose = new DevExpress.XtraEditors.CheckEdit();
            this.gcDeviceLoginOptions = new DevExpress.XtraEditors.GroupControl();
            this.ceDeviceLoginIgnoreShiftOverride = new DevExpress.XtraEditors.CheckEdit();
            ((System.ComponentModel.ISupportInitialize)(this.gcSecureRemoteWorker)).BeginInit();
            this.gcSecureRemoteWorker.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.ceUseLDAPPassword.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceMinimumPasswordLength.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceRequireComplexPassword.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.nudMinimumPasswordLength)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceEnableSessionPassword.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceSRWPreventComms.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceSRWStopService.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.meSecureRemoteWorkerMessage.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.teSecureRemoteWorkerTitle.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.gcGeneral)).BeginInit();
            this.gcGeneral.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.ceSRWHelperTray.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceExcludeSystemAccount.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.tePullDownMenuHotkey.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceEnablePullDownMenu.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceSupressHardErrors.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceUseEmergencyShell.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceAllowClose.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.gcDeviceLoginOptions)).BeginInit();
            this.gcDeviceLoginOptions.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.ceDeviceLoginIgnoreShiftOverride.Properties)).BeginInit();
            this.SuspendLayout();
            // 
            // gcSecureRemoteWorker
            // 
            this.gcSecureRemoteWorker.Controls.Add(this.ceUseLDAPPassword);
            this.gcSecureRemoteWorker.Controls.Add(this.lcStopServiceInfo);
            this.gcSecureRemoteWorker.Controls.Add(this.ceMinimumPasswordLength);
            this.gcSecureRemoteWorker.Controls.Add(this.ceRequireComplexPassword);
            this.gcSecureRemoteWorker.Controls.Add(this.nudMinimumPasswordLength);
            this.gcSecureRemoteWorker.Controls.Add(this.ceEnableSessionPassword);
            this.gcSecureRemoteWorker.Controls.Add(this.ceSRWPreventComms);
            this.gcSecureRemoteWorker.Controls.Add(this.ceSRWStopService);
            this.gcSecureRemoteWorker.Controls.Add(this.label14);
            this.gcSecureRemoteWorker.Controls.Add(this.meSecureRemoteWorkerMessage);
            this.gcSecureRemoteWorker.Controls.Add(this.label5);
            this.gcSecureRemoteWorker.Controls.Add(this.label1);
            this.gcSecureRemoteWorker.Controls.Add(this.teSecureRemoteWorkerTitle);
            this.gcSecureRemoteWorker.Dock = System.Windows.Forms.DockStyle.Top;
            this.gcSecureRemoteWorker.Location = new System.Drawing.Point(0, 0);
            this.gcSecureRemoteWorker.Name = "gcSecureRemoteWorker";
            this.gcSecureRemoteWorker.Size = new System.Drawing.Size(666, 426);
            this.gcSecureRemoteWorker.TabIndex = 0;
            this.gcSecureRemoteWorker.Text = "Secure Remote Worker:";
            // 
            // ceUseLDAPPassword
            // 
            this.ceUseLDAPPassword.Enabled = false;
            this.ceUseLDAPPassword.Location = new System.Drawing.Point(33, 343);
            this.ceUseLDAPPassword.Name = "ceUseLDAPPassword";
            this.ceUseLDAPPassword.Properties.AutoWidth = true;
            this.ceUseLDAPPassword.Properties.Caption = "Use LDAP Auth Provider password if available";
            this.ceUseLDAPPassword.Size = new System.Drawing.Size(241, 20);
            this.ceUseLDAPPassword.TabIndex = 13;
            // 
            // lcStopServiceInfo
            // 
            this.lcStopServiceInfo.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.lcStopServiceInfo.Enabled = false;
            this.lcStopServiceInfo.Location = new System.Drawing.Point(30, 56);
            this.lcStopServiceInfo.Name = "lcStopServiceInfo";
            this.lcStopServiceInfo.Size = new System.Drawing.Size(176, 13);
            this.lcStopServiceInfo.TabIndex = 12;
            this.lcStopServiceInfo.Text = "Applies to v6.2 and older clients only";
            // 
            // ceMinimumPasswordLength
            // 
            this.ceMinimumPasswordLength.Enabled = false;
            this.ceMinimumPasswordLength.Location = new System.Drawing.Point(33, 394);
            this.ceMinimumPasswordLength.Name = "ceMinimumPasswordLength";
            this.ceMinimumPasswordLength.Properties.AutoWidth = true;
            this.ceMinimumPasswordLength.Properties.Caption = "Minimum password length";
            this.ceMinimumPasswordLength.Size = new System.Drawing.Size(145, 20);
            this.ceMinimumPasswordLength.TabIndex = 9;
            this.ceMinimumPasswordLength.CheckedChanged += new System.EventHandler(this.ceMinimumPasswordLength_CheckedChanged);
            // 
            // ceRequireComplexPassword
            // 
            this.ceRequireComplexPassword.Enabled = false;
            this.ceRequireComplexPassword.Location = new System.Drawing.Point(33, 369);
            this.ceRequireComplexPassword.Name = "ceRequireComplexPassword";
            this.ceRequireComplexPassword.Properties.AutoWidth = true;
            this.ceRequireComplexPassword.Properties.Caption = "Require complex password";
            this.ceRequireComplexPassword.Size = new System.Drawing.Size(151, 20);
            this.ceRequireComplexPassword.TabIndex = 8;
            this.ceRequireComplexPassword.ToolTip = "Complex passwords must include at least one of each of lower-case letters, upper" +
    "-case letters, numbers and symbols";
            // 
            // nudMinimumPasswordLength
            // 
            this.nudMinimumPasswordLength.Enabled = false;
            this.nudMinimumPasswordLength.Location = new System.Drawing.Point(184, 395);
            this.nudMinimumPasswordLength.Maximum = new decimal(new int[] {
            256,
            0,
            0,
            0});
            this.nudMinimumPasswordLength.Minimum = new decimal(new int[] {
            1,
            0,
            0,
            0});
            this.nudMinimumPasswordLength.Name = "nudMinimumPasswordLength";
            this.nudMinimumPasswordLength.Size = new System.Drawing.Size(52, 21);
            this.nudMinimumPasswordLength.TabIndex = 10;
            this.nudMinimumPasswordLength.Value = new decimal(new int[] {
            7,
            0,
            0,
            0});
            // 
            // ceEnableSessionPassword
            // 
            this.ceEnableSessionPassword.Location = new System.Drawing.Point(14, 317);
            this.ceEnableSessionPassword.Name = "ceEnableSessionPassword";
            this.ceEnableSessionPassword.Properties.Appearance.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(32)))), ((int)(((byte)(31)))), ((int)(((byte)(53)))));
            this.ceEnableSessionPassword.Properties.Appearance.Options.UseForeColor = true;
            this.ceEnableSessionPassword.Properties.AutoWidth = true;
            this.ceEnableSessionPassword.Properties.Caption = "Enable Session Password";
            this.ceEnableSessionPassword.Size = new System.Drawing.Size(143, 20);
            this.ceEnableSessionPassword.TabIndex = 7;
            this.ceEnableSessionPassword.CheckedChanged += new System.EventHandler(this.ceEnableSessionPassword_CheckedChanged);
            // 
            // ceSRWPreventComms
            // 
            this.ceSRWPreventComms.Location = new System.Drawing.Point(3, 86);
            this.ceSRWPreventComms.Name = "ceSRWPreventComms";
            this.ceSRWPreventComms.Properties.AutoWidth = true;
            this.ceSRWPreventComms.Properties.Caption = "Prevent Management Server communications when Secure Remote Worker is not active";
            this.ceSRWPreventComms.Size = new System.Drawing.Size(443, 20);
            this.ceSRWPreventComms.TabIndex = 1;
            // 
            // ceSRWStopService
            // 
            this.ceSRWStopService.Location = new System.Drawing.Point(5, 30);
            this.ceSRWStopService.Name = "ceSRWStopService";
            this.ceSRWStopService.Properties.AutoWidth = true;
            this.ceSRWStopService.Properties.Caption = "Stop the Machine Service when Secure Remote Worker is not active";
            this.ceSRWStopService.Size = new System.Drawing.Size(348, 20);
            this.ceSRWStopService.TabIndex = 0;
            // 
            // label14
            // 
            this.label14.AutoSize = true;
            this.label14.Location = new System.Drawing.Point(8, 119);
            this.label14.Name = "label14";
            this.label14.Size = new System.Drawing.Size(592, 13);
            this.label14.TabIndex = 2;
            this.label14.Text = "Before the Secure Remote Worker launches a warning message is displayed to the use" +
    "r before their session is logged out:";
            // 
            // meSecureRemoteWorkerMessage
            // 
            this.meSecureRemoteWorkerMessage.Location = new System.Drawing.Point(67, 181);
            this.meSecureRemoteWorkerMessage.Name = "meSecureRemoteWorkerMessage";
            this.meSecureRemoteWorkerMessage.Size = new System.Drawing.Size(361, 118);
            this.meSecureRemoteWorkerMessage.TabIndex = 6;
            // 
            // label5
            // 
            this.label5.AutoSize = true;
            this.label5.Location = new System.Drawing.Point(8, 183);
            this.label5.Name = "label5";
            this.label5.Size = new System.Drawing.Size(53, 13);
            this.label5.TabIndex = 5;
            this.label5.Text = "Message:";
            // 
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.Location = new System.Drawing.Point(8, 148);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(31, 13);
            this.label1.TabIndex = 3;
            this.label1.Text = "Title:";
            // 
            // teSecureRemoteWorkerTitle
            // 
            this.teSecureRemoteWorkerTitle.Location = new System.Drawing.Point(67, 145);
            this.teSecureRemoteWorkerTitle.Name = "teSecureRemoteWorkerTitle";
            this.teSecureRemoteWorkerTitle.Size = new System.Drawing.Size(361, 20);
            this.teSecureRemoteWorkerTitle.TabIndex = 4;
            this.teSecureRemoteWorkerTitle.ToolTip = "A title you wish to display at the top of the SRW window (This value supports vari" +
    "ables).";
            // 
            // gcGeneral
            // 
            this.gcGeneral.Controls.Add(this.ceSRWHelperTray);
            this.gcGeneral.Controls.Add(this.ceExcludeSystemAccount);
            this.gcGeneral.Controls.Add(this.labelControl41);
            this.gcGeneral.Controls.Add(this.tePullDownMenuHotkey);
            this.gcGeneral.Controls.Add(this.ceEnablePullDownMenu);
            this.gcGeneral.Controls.Add(this.ceSupressHardErrors);
            this.gcGeneral.Controls.Add(this.ceUseEmergencyShell);
            this.gcGeneral.Controls.Add(this.ceAllowClose);
            this.gcGeneral.Dock = System.Windows.Forms.DockStyle.Top;
            this.gcGeneral.Location = new System.Drawing.Point(0, 490);
            this.gcGeneral.Name = "gcGeneral";
            this.gcGeneral.Size = new System.Drawing.Size(666, 160);
            this.gcGeneral.TabIndex = 2;
            this.gcGeneral.Text = "General:";
            // 
            // ceSRWHelperTray
            // 
            this.ceSRWHelperTray.Location = new System.Drawing.Point(11, 124);
            this.ceSRWHelperTray.Name = "ceSRWHelperTray";
            this.ceSRWHelperTray.Properties.AutoWidth = true;
            this.ceSRWHelperTray.Properties.Caption = "Enable Secure Remote Worker Helper Tray";
            this.ceSRWHelperTray.Size = new System.Drawing.Size(228, 20);
            this.ceSRWHelperTray.TabIndex = 7;
            // 
            // ceExcludeSystemAccount
            // 
            this.ceExcludeSystemAccount.Location = new System.Drawing.Point(10, 98);
            this.ceExcludeSystemAccount.Name = "ceExcludeSystemAccount";
            this.ceExcludeSystemAccount.Properties.AutoWidth = true;
            this.ceExcludeSystemAccount.Properties.Caption = "Exclude SYSTEM account from Secure Remote Worker policy";
            this.ceExcludeSystemAccount.Size = new System.Drawing.Size(311, 20);
            this.ceExcludeSystemAccount.TabIndex = 3;
            // 
            // labelControl41
            // 
            this.labelControl41.Location = new System.Drawing.Point(320, 48);
            this.labelControl41.Name = "labelControl41";
            this.labelControl41.Size = new System.Drawing.Size(115, 13);
            this.labelControl41.TabIndex = 5;
            this.labelControl41.Text = "Hotkey : CTRL + ALT + ";
            // 
            // tePullDownMenuHotkey
            // 
            this.tePullDownMenuHotkey.EditValue = "";
            this.tePullDownMenuHotkey.Enabled = false;
            this.tePullDownMenuHotkey.Location = new System.Drawing.Point(441, 45);
            this.tePullDownMenuHotkey.Name = "tePullDownMenuHotkey";
            this.tePullDownMenuHotkey.Size = new System.Drawing.Size(71, 20);
            this.tePullDownMenuHotkey.TabIndex = 6;
            // 
            // ceEnablePullDownMenu
            // 
            this.ceEnablePullDownMenu.Location = new System.Drawing.Point(283, 23);
            this.ceEnablePullDownMenu.Name = "ceEnablePullDownMenu";
            this.ceEnablePullDownMenu.Properties.Appearance.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(32)))), ((int)(((byte)(31)))), ((int)(((byte)(53)))));
            this.ceEnablePullDownMenu.Properties.Appearance.Options.UseForeColor = true;
            this.ceEnablePullDownMenu.Properties.Caption = "Enable Secure Remote Worker \'Pull Down\' menu";
            this.ceEnablePullDownMenu.Size = new System.Drawing.Size(250, 20);
            toolTipItem1.Text = "SRW\'s pull down menu is activated via the Hotkey CTL+ALT+DARROW, and provides a s" +
    "ystem information toolbar that can be seen over full screen remote sessions";
            superToolTip1.Items.Add(toolTipItem1);
            this.ceEnablePullDownMenu.SuperTip = superToolTip1;
            this.ceEnablePullDownMenu.TabIndex = 4;
            this.ceEnablePullDownMenu.ToolTip = "SRW\'s pull down menu is activated via the Hotkey CTL+ALT+DARROW, and provides a s" +
    "ystem information toolbar that can be seen over full screen remote sessions";
            this.ceEnablePullDownMenu.CheckedChanged += new System.EventHandler(this.ceEnablePullDownMenu_CheckedChanged);
            // 
            // ceSupressHardErrors
            // 
            this.ceSupressHardErrors.Location = new System.Drawing.Point(10, 73);
            this.ceSupressHardErrors.Name = "ceSupressHardErrors";
            this.ceSupressHardErrors.Properties.Caption = "Don\'t silently restart if a hard error occurs";
            this.ceSupressHardErrors.Size = new System.Drawing.Size(251, 20);
            this.ceSupressHardErrors.TabIndex = 2;
            this.ceSupressHardErrors.ToolTip = "When this setting is enabled, SRW warns you when it traps hard errors and relaunc" +
    "hes itself.\r\n";
            // 
            // ceUseEmergencyShell
            // 
            this.ceUseEmergencyShell.Location = new System.Drawing.Point(10, 48);
            this.ceUseEmergencyShell.Name = "ceUseEmergencyShell";
            this.ceUseEmergencyShell.Properties.Caption = "Enable shell monitoring";
            this.ceUseEmergencyShell.Size = new System.Drawing.Size(152, 20);
            this.ceUseEmergencyShell.TabIndex = 1;
            this.ceUseEmergencyShell.ToolTip = resources.GetString("ceUseEmergencyShell.ToolTip");
            // 
            // ceAllowClose
            // 
            this.ceAllowClose.Location = new System.Drawing.Point(10, 23);
            this.ceAllowClose.Name = "ceAllowClose";
            this.ceAllowClose.Properties.Caption = "Allow Secure Remote Worker to be closed";
            this.ceAllowClose.Size = new System.Drawing.Size(222, 20);
            this.ceAllowClose.TabIndex = 0;
            // 
            // gcDeviceLoginOptions
            // 
            this.gcDeviceLoginOptions.Controls.Add(this.ceDeviceLoginIgnoreShiftOverride);
            this.gcDeviceLoginOptions.Dock = System.Windows.Forms.DockStyle.Top;
            this.gcDeviceLoginOptions.Location = new System.Drawing.Point(0, 426);
            this.gcDeviceLoginOptions.Name = "gcDeviceLoginOptions";
            this.gcDeviceLoginOptions.Size = new System.Drawing.Size(666, 64);
            this.gcDeviceLoginOptions.TabIndex = 1;
            this.gcDeviceLoginOptions.Text = "Device Login Options:";
            // 
            // ceDeviceLoginIgnoreShiftOverride
            // 
            this.ceDeviceLoginIgnoreShiftOverride.Location = new System.Drawing.Point(8, 30);
            this.ceDeviceLoginIgnoreShiftOverride.Name = "ceDeviceLoginIgnoreShiftOverride";
            this.ceDeviceLoginIgnoreShiftOverride.Properties.Caption = "Ignore Shift Override";
            this.ceDeviceLoginIgnoreShiftOverride.Size = new System.Drawing.Size(126, 20);
            this.ceDeviceLoginIgnoreShiftOverride.TabIndex = 0;
            this.ceDeviceLoginIgnoreShiftOverride.ToolTip = "To override the auto login feature in windows, the Shift key can be held to gain " +
    "access to the login screen. Setting this value overrides that behaviour. (Not Rec" +
    "ommended).";
            // 
            // SecureRemoteWorker
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Category = "Secure Remote Worker";
            this.Controls.Add(this.gcGeneral);
            this.Controls.Add(this.gcDeviceLoginOptions);
            this.Controls.Add(this.gcSecureRemoteWorker);
            this.Name = "SecureRemoteWorker";
            this.Size = new System.Drawing.Size(666, 716);
            ((System.ComponentModel.ISupportInitialize)(this.gcSecureRemoteWorker)).EndInit();
            this.gcSecureRemoteWorker.ResumeLayout(false);
            this.gcSecureRemoteWorker.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.ceUseLDAPPassword.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceMinimumPasswordLength.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceRequireComplexPassword.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.nudMinimumPasswordLength)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceEnableSessionPassword.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceSRWPreventComms.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceSRWStopService.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.meSecureRemoteWorkerMessage.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.teSecureRemoteWorkerTitle.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.gcGeneral)).EndInit();
            this.gcGeneral.ResumeLayout(false);
            this.gcGeneral.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.ceSRWHelperTray.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceExcludeSystemAccount.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.tePullDownMenuHotkey.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceEnablePullDownMenu.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceSupressHardErrors.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceUseEmergencyShell.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceAllowClose.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.gcDeviceLoginOptions)).EndInit();
            this.gcDeviceLoginOptions.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.ceDeviceLoginIgnoreShiftOverride.Properties)).EndInit();
            this.ResumeLayout(false);

        }

        #endregion

        private DevExpress.XtraEditors.GroupControl gcSecureRemoteWorker;
        internal DevExpress.XtraEditors.CheckEdit ceSRWPreventComms;
        internal DevExpress.XtraEditors.CheckEdit ceSRWStopService;
        internal System.Windows.Forms.Label label14;
        private DevExpress.XtraEditors.MemoEdit meSecureRemoteWorkerMessage;
        internal System.Windows.Forms.Label label5;
        internal System.Windows.Forms.Label label1;
        internal DevExpress.XtraEditors.TextEdit teSecureRemoteWorkerTitle;
        private DevExpress.XtraEditors.GroupControl gcGeneral;
        private DevExpress.XtraEditors.LabelControl labelControl41;
        internal DevExpress.XtraEditors.TextEdit tePullDownMenuHotkey;
        internal DevExpress.XtraEditors.CheckEdit ceEnablePullDownMenu;
        internal DevExpress.XtraEditors.CheckEdit ceSupressHardErrors;
        internal DevExpress.XtraEditors.CheckEdit ceUseEmergencyShell;
        internal DevExpress.XtraEditors.CheckEdit ceAllowClose;
        internal DevExpress.XtraEditors.CheckEdit ceExcludeSystemAccount;
        private DevExpress.XtraEditors.GroupControl gcDeviceLoginOptions;
        internal DevExpress.XtraEditors.CheckEdit ceDeviceLoginIgnoreShiftOverride;
        internal DevExpress.XtraEditors.CheckEdit ceEnableSessionPassword;
        private System.Windows.Forms.NumericUpDown nudMinimumPasswordLength;
        private DevExpress.XtraEditors.CheckEdit ceRequireComplexPassword;
        private DevExpress.XtraEditors.CheckEdit ceMinimumPasswordLength;
        private DevExpress.XtraEditors.LabelControl lcStopServiceInfo;
        private DevExpress.XtraEditors.CheckEdit ceUseLDAPPassword;
        internal DevExpress.XtraEditors.CheckEdit ceSRWHelperTray;
    }
}
