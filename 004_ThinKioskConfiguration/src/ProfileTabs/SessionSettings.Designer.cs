namespace ThinKiosk.Configuration.ProfileTabs
{
    partial class SessionSettings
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
            this.gcMouse = new DevExpress.XtraEditors.GroupControl();
            this.cbeMousePrimaryButton = new DevExpress.XtraEditors.ComboBoxEdit();
            this.ceMousePrimaryButton = new DevExpress.XtraEditors.CheckEdit();
            this.GroupControl41 = new DevExpress.XtraEditors.GroupControl();
            this.ceRDPDelay = new DevExpress.XtraEditors.CheckEdit();
            this.teRehookWindows = new DevExpress.XtraEditors.TextEdit();
            this.ceICADelay = new DevExpress.XtraEditors.CheckEdit();
            this.ceDisableEnhancedMF = new DevExpress.XtraEditors.CheckEdit();
            this.teviewdelay = new DevExpress.XtraEditors.TextEdit();
            this.ceMagicFilterLogging = new DevExpress.XtraEditors.CheckEdit();
            this.terdpdelay = new DevExpress.XtraEditors.TextEdit();
            this.cePassWINLtoVDI = new DevExpress.XtraEditors.CheckEdit();
            this.ceRehookCtxSessions = new DevExpress.XtraEditors.CheckEdit();
            this.cePassCADtoVDI = new DevExpress.XtraEditors.CheckEdit();
            this.teicaDelay = new DevExpress.XtraEditors.TextEdit();
            this.ceviewdelay = new DevExpress.XtraEditors.CheckEdit();
            this.gcGeneral = new DevExpress.XtraEditors.GroupControl();
            this.ceHideOpenConnections = new DevExpress.XtraEditors.CheckEdit();
            this.ceOpenWinNetworkSettings = new DevExpress.XtraEditors.CheckEdit();
            this.cePreventWin7EOSMessages = new DevExpress.XtraEditors.CheckEdit();
            this.cePersistUserInit = new DevExpress.XtraEditors.CheckEdit();
            this.ceDisableUserInit = new DevExpress.XtraEditors.CheckEdit();
            this.leEnableWindowsUpdates = new System.Windows.Forms.Label();
            this.ceEnableWindowsUpdates = new DevExpress.XtraEditors.CheckEdit();
            this.ceEnableUWPApps = new DevExpress.XtraEditors.CheckEdit();
            this.cePerformActiveSetup = new DevExpress.XtraEditors.CheckEdit();
            this.ceDontAllowWiFiChanges = new DevExpress.XtraEditors.CheckEdit();
            this.gcPrinters = new DevExpress.XtraEditors.GroupControl();
            this.CeDisableRemovePrinters = new DevExpress.XtraEditors.CheckEdit();
            this.ceDisableAddPrinters = new DevExpress.XtraEditors.CheckEdit();
            this.gcCleanupProfile = new DevExpress.XtraEditors.GroupControl();
            this.LabelControl59 = new DevExpress.XtraEditors.LabelControl();
            this.teCleanupMaxAge = new DevExpress.XtraEditors.TextEdit();
            this.ceCleanupProfiles = new DevExpress.XtraEditors.CheckEdit();
            this.GroupControl27 = new DevExpress.XtraEditors.GroupControl();
            this.cePasswordScreenSaver = new DevExpress.XtraEditors.CheckEdit();
            this.LabelControl21 = new DevExpress.XtraEditors.LabelControl();
            this.teScreensaverTimeout = new DevExpress.XtraEditors.TextEdit();
            this.ceControlScreenSaver = new DevExpress.XtraEditors.CheckEdit();
            this.GroupControl19 = new DevExpress.XtraEditors.GroupControl();
            this.cpeBackColour = new DevExpress.XtraEditors.ColorPickEdit();
            this.CeSetBackGroundColour = new DevExpress.XtraEditors.CheckEdit();
            this.GroupControl18 = new DevExpress.XtraEditors.GroupControl();
            this.ceEnableVolumeHotkeys = new DevExpress.XtraEditors.CheckEdit();
            this.ceSetVolumeMuted = new DevExpress.XtraEditors.CheckEdit();
            this.tbcVolume = new DevExpress.XtraEditors.TrackBarControl();
            this.ceSetVolume = new DevExpress.XtraEditors.CheckEdit();
            this.ceProjectHotkey = new DevExpress.XtraEditors.CheckEdit();
            ((System.ComponentModel.ISupportInitialize)(this.gcMouse)).BeginInit();
            this.gcMouse.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.cbeMousePrimaryButton.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceMousePrimaryButton.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.GroupControl41)).BeginInit();
            this.GroupControl41.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.ceRDPDelay.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.teRehookWindows.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceICADelay.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceDisableEnhancedMF.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.teviewdelay.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceMagicFilterLogging.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.terdpdelay.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.cePassWINLtoVDI.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceRehookCtxSessions.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.cePassCADtoVDI.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.teicaDelay.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceviewdelay.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.gcGeneral)).BeginInit();
            this.gcGeneral.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.ceHideOpenConnections.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceOpenWinNetworkSettings.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.cePreventWin7EOSMessages.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.cePersistUserInit.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceDisableUserInit.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceEnableWindowsUpdates.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceEnableUWPApps.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.cePerformActiveSetup.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceDontAllowWiFiChanges.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.gcPrinters)).BeginInit();
            this.gcPrinters.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.CeDisableRemovePrinters.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceDisableAddPrinters.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.gcCleanupProfile)).BeginInit();
            this.gcCleanupProfile.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.teCleanupMaxAge.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceCleanupProfiles.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.GroupControl27)).BeginInit();
            this.GroupControl27.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.cePasswordScreenSaver.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.teScreensaverTimeout.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceControlScreenSaver.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.GroupControl19)).BeginInit();
            this.GroupControl19.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.cpeBackColour.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.CeSetBackGroundColour.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.GroupControl18)).BeginInit();
            this.GroupControl18.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.ceEnableVolumeHotkeys.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceSetVolumeMuted.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.tbcVolume)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.tbcVolume.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceSetVolume.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceProjectHotkey.Properties)).BeginInit();
            this.SuspendLayout();
            // 
            // gcMouse
            // 
            this.gcMouse.Controls.Add(this.cbeMousePrimaryButton);
            this.gcMouse.Controls.Add(this.ceMousePrimaryButton);
            this.gcMouse.Dock = System.Windows.Forms.DockStyle.Top;
            this.gcMouse.Location = new System.Drawing.Point(0, 663);
            this.gcMouse.Name = "gcMouse";
            this.gcMouse.Size = new System.Drawing.Size(693, 83);
            this.gcMouse.TabIndex = 7;
            this.gcMouse.Text = "Mouse:";
            // 
            // cbeMousePrimaryButton
            // 
            this.cbeMousePrimaryButton.EditValue = "Left";
            this.cbeMousePrimaryButton.Enabled = false;
            this.cbeMousePrimaryButton.Location = new System.Drawing.Point(31, 49);
            this.cbeMousePrimaryButton.Name = "cbeMousePrimaryButton";
            this.cbeMousePrimaryButton.Properties.Buttons.AddRange(new DevExpress.XtraEditors.Controls.EditorButton[] {
            new DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)});
            this.cbeMousePrimaryButton.Properties.DropDownRows = 2;
            this.cbeMousePrimaryButton.Properties.Items.AddRange(new object[] {
            "Right",
            "Left"});
            this.cbeMousePrimaryButton.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor;
            this.cbeMousePrimaryButton.Size = new System.Drawing.Size(88, 20);
            this.cbeMousePrimaryButton.TabIndex = 1;
            // 
            // ceMousePrimaryButton
            // 
            this.ceMousePrimaryButton.Location = new System.Drawing.Point(5, 24);
            this.ceMousePrimaryButton.Name = "ceMousePrimaryButton";
            this.ceMousePrimaryButton.Properties.AutoWidth = true;
            this.ceMousePrimaryButton.Properties.Caption = "Reset primary mouse button on startup";
            this.ceMousePrimaryButton.Size = new System.Drawing.Size(212, 20);
            this.ceMousePrimaryButton.TabIndex = 0;
            this.ceMousePrimaryButton.CheckedChanged += new System.EventHandler(this.ceMousePrimaryButton_CheckedChanged);
            // 
            // GroupControl41
            // 
            this.GroupControl41.Controls.Add(this.ceRDPDelay);
            this.GroupControl41.Controls.Add(this.teRehookWindows);
            this.GroupControl41.Controls.Add(this.ceICADelay);
            this.GroupControl41.Controls.Add(this.ceDisableEnhancedMF);
            this.GroupControl41.Controls.Add(this.teviewdelay);
            this.GroupControl41.Controls.Add(this.ceMagicFilterLogging);
            this.GroupControl41.Controls.Add(this.terdpdelay);
            this.GroupControl41.Controls.Add(this.cePassWINLtoVDI);
            this.GroupControl41.Controls.Add(this.ceRehookCtxSessions);
            this.GroupControl41.Controls.Add(this.cePassCADtoVDI);
            this.GroupControl41.Controls.Add(this.teicaDelay);
            this.GroupControl41.Controls.Add(this.ceviewdelay);
            this.GroupControl41.Dock = System.Windows.Forms.DockStyle.Top;
            this.GroupControl41.Location = new System.Drawing.Point(0, 519);
            this.GroupControl41.Name = "GroupControl41";
            this.GroupControl41.Size = new System.Drawing.Size(693, 144);
            this.GroupControl41.TabIndex = 6;
            this.GroupControl41.Text = "Magic Filter:";
            // 
            // ceRDPDelay
            // 
            this.ceRDPDelay.Enabled = false;
            this.ceRDPDelay.Location = new System.Drawing.Point(5, 82);
            this.ceRDPDelay.Name = "ceRDPDelay";
            this.ceRDPDelay.Properties.AutoWidth = true;
            this.ceRDPDelay.Properties.Caption = "RDP Delay:";
            this.ceRDPDelay.Size = new System.Drawing.Size(77, 20);
            this.ceRDPDelay.TabIndex = 0;
            // 
            // teRehookWindows
            // 
            this.teRehookWindows.Enabled = false;
            this.teRehookWindows.Location = new System.Drawing.Point(119, 108);
            this.teRehookWindows.Name = "teRehookWindows";
            this.teRehookWindows.Size = new System.Drawing.Size(455, 20);
            this.teRehookWindows.TabIndex = 7;
            // 
            // ceICADelay
            // 
            this.ceICADelay.Enabled = false;
            this.ceICADelay.Location = new System.Drawing.Point(205, 82);
            this.ceICADelay.Name = "ceICADelay";
            this.ceICADelay.Properties.AutoWidth = true;
            this.ceICADelay.Properties.Caption = "Ica Delay:";
            this.ceICADelay.Size = new System.Drawing.Size(72, 20);
            this.ceICADelay.TabIndex = 2;
            // 
            // ceDisableEnhancedMF
            // 
            this.ceDisableEnhancedMF.Location = new System.Drawing.Point(5, 57);
            this.ceDisableEnhancedMF.Name = "ceDisableEnhancedMF";
            this.ceDisableEnhancedMF.Properties.AutoWidth = true;
            this.ceDisableEnhancedMF.Properties.Caption = "Disable Enhanced Magic Filter";
            this.ceDisableEnhancedMF.Size = new System.Drawing.Size(164, 20);
            this.ceDisableEnhancedMF.TabIndex = 2;
            this.ceDisableEnhancedMF.CheckedChanged += new System.EventHandler(this.ceDisableEnhancedMF_CheckedChanged);
            // 
            // teviewdelay
            // 
            this.teviewdelay.EditValue = "250";
            this.teviewdelay.Enabled = false;
            this.teviewdelay.Location = new System.Drawing.Point(494, 82);
            this.teviewdelay.Name = "teviewdelay";
            this.teviewdelay.Size = new System.Drawing.Size(80, 20);
            this.teviewdelay.TabIndex = 5;
            // 
            // ceMagicFilterLogging
            // 
            this.ceMagicFilterLogging.Location = new System.Drawing.Point(321, 57);
            this.ceMagicFilterLogging.Name = "ceMagicFilterLogging";
            this.ceMagicFilterLogging.Properties.AutoWidth = true;
            this.ceMagicFilterLogging.Properties.Caption = "Enable Magic Filter debug logging";
            this.ceMagicFilterLogging.Size = new System.Drawing.Size(182, 20);
            this.ceMagicFilterLogging.TabIndex = 3;
            // 
            // terdpdelay
            // 
            this.terdpdelay.EditValue = "250";
            this.terdpdelay.Enabled = false;
            this.terdpdelay.Location = new System.Drawing.Point(87, 82);
            this.terdpdelay.Name = "terdpdelay";
            this.terdpdelay.Size = new System.Drawing.Size(80, 20);
            this.terdpdelay.TabIndex = 1;
            // 
            // cePassWINLtoVDI
            // 
            this.cePassWINLtoVDI.Location = new System.Drawing.Point(321, 32);
            this.cePassWINLtoVDI.Name = "cePassWINLtoVDI";
            this.cePassWINLtoVDI.Properties.AutoWidth = true;
            this.cePassWINLtoVDI.Properties.Caption = "Pass [Windows] [L] key sequence to VDI resources";
            this.cePassWINLtoVDI.Size = new System.Drawing.Size(267, 20);
            this.cePassWINLtoVDI.TabIndex = 1;
            // 
            // ceRehookCtxSessions
            // 
            this.ceRehookCtxSessions.Enabled = false;
            this.ceRehookCtxSessions.Location = new System.Drawing.Point(5, 108);
            this.ceRehookCtxSessions.Name = "ceRehookCtxSessions";
            this.ceRehookCtxSessions.Properties.AutoWidth = true;
            this.ceRehookCtxSessions.Properties.Caption = "Rehook Windows:";
            this.ceRehookCtxSessions.Size = new System.Drawing.Size(109, 20);
            this.ceRehookCtxSessions.TabIndex = 6;
            // 
            // cePassCADtoVDI
            // 
            this.cePassCADtoVDI.Location = new System.Drawing.Point(5, 32);
            this.cePassCADtoVDI.Name = "cePassCADtoVDI";
            this.cePassCADtoVDI.Properties.AutoWidth = true;
            this.cePassCADtoVDI.Properties.Caption = "Pass [Ctrl] [Alt] [Delete] key sequence to VDI resources";
            this.cePassCADtoVDI.Size = new System.Drawing.Size(291, 20);
            this.cePassCADtoVDI.TabIndex = 0;
            // 
            // teicaDelay
            // 
            this.teicaDelay.EditValue = "250";
            this.teicaDelay.Enabled = false;
            this.teicaDelay.Location = new System.Drawing.Point(282, 82);
            this.teicaDelay.Name = "teicaDelay";
            this.teicaDelay.Size = new System.Drawing.Size(80, 20);
            this.teicaDelay.TabIndex = 3;
            // 
            // ceviewdelay
            // 
            this.ceviewdelay.Enabled = false;
            this.ceviewdelay.Location = new System.Drawing.Point(410, 82);
            this.ceviewdelay.Name = "ceviewdelay";
            this.ceviewdelay.Properties.AutoWidth = true;
            this.ceviewdelay.Properties.Caption = "View Delay:";
            this.ceviewdelay.Size = new System.Drawing.Size(79, 20);
            this.ceviewdelay.TabIndex = 4;
            // 
            // gcGeneral
            // 
            this.gcGeneral.Controls.Add(this.ceProjectHotkey);
            this.gcGeneral.Controls.Add(this.ceHideOpenConnections);
            this.gcGeneral.Controls.Add(this.ceOpenWinNetworkSettings);
            this.gcGeneral.Controls.Add(this.cePreventWin7EOSMessages);
            this.gcGeneral.Controls.Add(this.cePersistUserInit);
            this.gcGeneral.Controls.Add(this.ceDisableUserInit);
            this.gcGeneral.Controls.Add(this.leEnableWindowsUpdates);
            this.gcGeneral.Controls.Add(this.ceEnableWindowsUpdates);
            this.gcGeneral.Controls.Add(this.ceEnableUWPApps);
            this.gcGeneral.Controls.Add(this.cePerformActiveSetup);
            this.gcGeneral.Controls.Add(this.ceDontAllowWiFiChanges);
            this.gcGeneral.Dock = System.Windows.Forms.DockStyle.Top;
            this.gcGeneral.Location = new System.Drawing.Point(0, 331);
            this.gcGeneral.Name = "gcGeneral";
            this.gcGeneral.Size = new System.Drawing.Size(693, 188);
            this.gcGeneral.TabIndex = 5;
            this.gcGeneral.Text = "General:";
            // 
            // ceHideOpenConnections
            // 
            this.ceHideOpenConnections.Location = new System.Drawing.Point(22, 83);
            this.ceHideOpenConnections.Name = "ceHideOpenConnections";
            this.ceHideOpenConnections.Properties.AutoWidth = true;
            this.ceHideOpenConnections.Properties.Caption = "Hide \'Open Network Connections\'";
            this.ceHideOpenConnections.Size = new System.Drawing.Size(182, 20);
            this.ceHideOpenConnections.TabIndex = 9;
            // 
            // ceOpenWinNetworkSettings
            // 
            this.ceOpenWinNetworkSettings.Location = new System.Drawing.Point(22, 58);
            this.ceOpenWinNetworkSettings.Name = "ceOpenWinNetworkSettings";
            this.ceOpenWinNetworkSettings.Properties.AutoWidth = true;
            this.ceOpenWinNetworkSettings.Properties.Caption = "Use Windows Network Panel";
            this.ceOpenWinNetworkSettings.Size = new System.Drawing.Size(159, 20);
            this.ceOpenWinNetworkSettings.TabIndex = 8;
            this.ceOpenWinNetworkSettings.CheckedChanged += new System.EventHandler(this.ceOpenWinNetworkSettings_CheckedChanged);
            // 
            // cePreventWin7EOSMessages
            // 
            this.cePreventWin7EOSMessages.Location = new System.Drawing.Point(321, 143);
            this.cePreventWin7EOSMessages.Name = "cePreventWin7EOSMessages";
            this.cePreventWin7EOSMessages.Properties.AutoWidth = true;
            this.cePreventWin7EOSMessages.Properties.Caption = "Prevent Windows 7 EOS Warning Messages";
            this.cePreventWin7EOSMessages.Size = new System.Drawing.Size(232, 20);
            this.cePreventWin7EOSMessages.TabIndex = 7;
            // 
            // cePersistUserInit
            // 
            this.cePersistUserInit.Location = new System.Drawing.Point(5, 158);
            this.cePersistUserInit.Name = "cePersistUserInit";
            this.cePersistUserInit.Properties.AutoWidth = true;
            this.cePersistUserInit.Properties.Caption = "Persist Userinit configuration";
            this.cePersistUserInit.Size = new System.Drawing.Size(160, 20);
            this.cePersistUserInit.TabIndex = 6;
            // 
            // ceDisableUserInit
            // 
            this.ceDisableUserInit.Location = new System.Drawing.Point(5, 108);
            this.ceDisableUserInit.Name = "ceDisableUserInit";
            this.ceDisableUserInit.Properties.AutoWidth = true;
            this.ceDisableUserInit.Properties.Caption = "Disable Userinit integration";
            this.ceDisableUserInit.Size = new System.Drawing.Size(151, 20);
            this.ceDisableUserInit.TabIndex = 2;
            this.ceDisableUserInit.CheckedChanged += new System.EventHandler(this.ceDisableUserInit_CheckedChanged);
            // 
            // leEnableWindowsUpdates
            // 
            this.leEnableWindowsUpdates.Font = new System.Drawing.Font("Tahoma", 8.25F);
            this.leEnableWindowsUpdates.Location = new System.Drawing.Point(337, 107);
            this.leEnableWindowsUpdates.Name = "leEnableWindowsUpdates";
            this.leEnableWindowsUpdates.Size = new System.Drawing.Size(339, 35);
            this.leEnableWindowsUpdates.TabIndex = 5;
            this.leEnableWindowsUpdates.Text = "(* ThinKiosk 5.0 and below only. ThinKiosk 5.1 and above clients must use the Win" +
    "dows Patch Management options)";
            // 
            // ceEnableWindowsUpdates
            // 
            this.ceEnableWindowsUpdates.Location = new System.Drawing.Point(321, 85);
            this.ceEnableWindowsUpdates.Name = "ceEnableWindowsUpdates";
            this.ceEnableWindowsUpdates.Properties.AutoWidth = true;
            this.ceEnableWindowsUpdates.Properties.Caption = "Install automatic updates *";
            this.ceEnableWindowsUpdates.Size = new System.Drawing.Size(153, 20);
            this.ceEnableWindowsUpdates.TabIndex = 4;
            // 
            // ceEnableUWPApps
            // 
            this.ceEnableUWPApps.Location = new System.Drawing.Point(321, 33);
            this.ceEnableUWPApps.Name = "ceEnableUWPApps";
            this.ceEnableUWPApps.Properties.AutoWidth = true;
            this.ceEnableUWPApps.Properties.Caption = "Enable Windows 10 UWP Applications";
            this.ceEnableUWPApps.Size = new System.Drawing.Size(202, 20);
            this.ceEnableUWPApps.TabIndex = 1;
            // 
            // cePerformActiveSetup
            // 
            this.cePerformActiveSetup.Location = new System.Drawing.Point(22, 133);
            this.cePerformActiveSetup.Name = "cePerformActiveSetup";
            this.cePerformActiveSetup.Properties.AutoWidth = true;
            this.cePerformActiveSetup.Properties.Caption = "Perform Active Setup for user";
            this.cePerformActiveSetup.Size = new System.Drawing.Size(166, 20);
            this.cePerformActiveSetup.TabIndex = 3;
            // 
            // ceDontAllowWiFiChanges
            // 
            this.ceDontAllowWiFiChanges.Location = new System.Drawing.Point(5, 33);
            this.ceDontAllowWiFiChanges.Name = "ceDontAllowWiFiChanges";
            this.ceDontAllowWiFiChanges.Properties.AutoWidth = true;
            this.ceDontAllowWiFiChanges.Properties.Caption = "Don\'t allow Wi-Fi network changes";
            this.ceDontAllowWiFiChanges.Size = new System.Drawing.Size(187, 20);
            this.ceDontAllowWiFiChanges.TabIndex = 0;
            this.ceDontAllowWiFiChanges.CheckedChanged += new System.EventHandler(this.ceDontAllowWiFiChanges_CheckedChanged);
            // 
            // gcPrinters
            // 
            this.gcPrinters.Controls.Add(this.CeDisableRemovePrinters);
            this.gcPrinters.Controls.Add(this.ceDisableAddPrinters);
            this.gcPrinters.Dock = System.Windows.Forms.DockStyle.Top;
            this.gcPrinters.Location = new System.Drawing.Point(0, 272);
            this.gcPrinters.Name = "gcPrinters";
            this.gcPrinters.Size = new System.Drawing.Size(693, 59);
            this.gcPrinters.TabIndex = 4;
            this.gcPrinters.Text = "Printers:";
            // 
            // CeDisableRemovePrinters
            // 
            this.CeDisableRemovePrinters.Location = new System.Drawing.Point(171, 28);
            this.CeDisableRemovePrinters.Name = "CeDisableRemovePrinters";
            this.CeDisableRemovePrinters.Properties.AutoWidth = true;
            this.CeDisableRemovePrinters.Properties.Caption = "Disallow Removing Printers";
            this.CeDisableRemovePrinters.Size = new System.Drawing.Size(151, 20);
            this.CeDisableRemovePrinters.TabIndex = 1;
            // 
            // ceDisableAddPrinters
            // 
            this.ceDisableAddPrinters.Location = new System.Drawing.Point(5, 28);
            this.ceDisableAddPrinters.Name = "ceDisableAddPrinters";
            this.ceDisableAddPrinters.Properties.AutoWidth = true;
            this.ceDisableAddPrinters.Properties.Caption = "Disallow Adding Printers";
            this.ceDisableAddPrinters.Size = new System.Drawing.Size(137, 20);
            this.ceDisableAddPrinters.TabIndex = 0;
            // 
            // gcCleanupProfile
            // 
            this.gcCleanupProfile.Controls.Add(this.LabelControl59);
            this.gcCleanupProfile.Controls.Add(this.teCleanupMaxAge);
            this.gcCleanupProfile.Controls.Add(this.ceCleanupProfiles);
            this.gcCleanupProfile.Dock = System.Windows.Forms.DockStyle.Top;
            this.gcCleanupProfile.Location = new System.Drawing.Point(0, 213);
            this.gcCleanupProfile.Name = "gcCleanupProfile";
            this.gcCleanupProfile.Size = new System.Drawing.Size(693, 59);
            this.gcCleanupProfile.TabIndex = 3;
            this.gcCleanupProfile.Text = "Local Clean-up:";
            // 
            // LabelControl59
            // 
            this.LabelControl59.Location = new System.Drawing.Point(177, 27);
            this.LabelControl59.Name = "LabelControl59";
            this.LabelControl59.Size = new System.Drawing.Size(76, 13);
            this.LabelControl59.TabIndex = 2;
            this.LabelControl59.Text = "Max Age (days)";
            // 
            // teCleanupMaxAge
            // 
            this.teCleanupMaxAge.EditValue = "21";
            this.teCleanupMaxAge.Enabled = false;
            this.teCleanupMaxAge.Location = new System.Drawing.Point(127, 24);
            this.teCleanupMaxAge.Name = "teCleanupMaxAge";
            this.teCleanupMaxAge.Size = new System.Drawing.Size(44, 20);
            this.teCleanupMaxAge.TabIndex = 1;
            // 
            // ceCleanupProfiles
            // 
            this.ceCleanupProfiles.Location = new System.Drawing.Point(5, 24);
            this.ceCleanupProfiles.Name = "ceCleanupProfiles";
            this.ceCleanupProfiles.Properties.AutoWidth = true;
            this.ceCleanupProfiles.Properties.Caption = "Delete local profiles";
            this.ceCleanupProfiles.Size = new System.Drawing.Size(116, 20);
            this.ceCleanupProfiles.TabIndex = 0;
            this.ceCleanupProfiles.CheckedChanged += new System.EventHandler(this.ceCleanupProfiles_CheckedChanged);
            // 
            // GroupControl27
            // 
            this.GroupControl27.Controls.Add(this.cePasswordScreenSaver);
            this.GroupControl27.Controls.Add(this.LabelControl21);
            this.GroupControl27.Controls.Add(this.teScreensaverTimeout);
            this.GroupControl27.Controls.Add(this.ceControlScreenSaver);
            this.GroupControl27.Dock = System.Windows.Forms.DockStyle.Top;
            this.GroupControl27.Location = new System.Drawing.Point(0, 154);
            this.GroupControl27.Name = "GroupControl27";
            this.GroupControl27.Size = new System.Drawing.Size(693, 59);
            this.GroupControl27.TabIndex = 2;
            this.GroupControl27.Text = "Screen Saver:";
            // 
            // cePasswordScreenSaver
            // 
            this.cePasswordScreenSaver.Location = new System.Drawing.Point(362, 25);
            this.cePasswordScreenSaver.Name = "cePasswordScreenSaver";
            this.cePasswordScreenSaver.Properties.AutoWidth = true;
            this.cePasswordScreenSaver.Properties.Caption = "Password Protect Screen Saver";
            this.cePasswordScreenSaver.Size = new System.Drawing.Size(174, 20);
            this.cePasswordScreenSaver.TabIndex = 3;
            // 
            // LabelControl21
            // 
            this.LabelControl21.Location = new System.Drawing.Point(171, 27);
            this.LabelControl21.Name = "LabelControl21";
            this.LabelControl21.Size = new System.Drawing.Size(92, 13);
            this.LabelControl21.TabIndex = 1;
            this.LabelControl21.Text = "Timeout (seconds):";
            // 
            // teScreensaverTimeout
            // 
            this.teScreensaverTimeout.EditValue = "900";
            this.teScreensaverTimeout.Enabled = false;
            this.teScreensaverTimeout.Location = new System.Drawing.Point(269, 24);
            this.teScreensaverTimeout.Name = "teScreensaverTimeout";
            this.teScreensaverTimeout.Size = new System.Drawing.Size(51, 20);
            this.teScreensaverTimeout.TabIndex = 2;
            // 
            // ceControlScreenSaver
            // 
            this.ceControlScreenSaver.Location = new System.Drawing.Point(5, 24);
            this.ceControlScreenSaver.Name = "ceControlScreenSaver";
            this.ceControlScreenSaver.Properties.AutoWidth = true;
            this.ceControlScreenSaver.Properties.Caption = "Control Local Screen Saver";
            this.ceControlScreenSaver.Size = new System.Drawing.Size(152, 20);
            this.ceControlScreenSaver.TabIndex = 0;
            this.ceControlScreenSaver.CheckedChanged += new System.EventHandler(this.ceControlScreenSaver_CheckedChanged);
            // 
            // GroupControl19
            // 
            this.GroupControl19.Controls.Add(this.cpeBackColour);
            this.GroupControl19.Controls.Add(this.CeSetBackGroundColour);
            this.GroupControl19.Dock = System.Windows.Forms.DockStyle.Top;
            this.GroupControl19.Location = new System.Drawing.Point(0, 95);
            this.GroupControl19.Name = "GroupControl19";
            this.GroupControl19.Size = new System.Drawing.Size(693, 59);
            this.GroupControl19.TabIndex = 1;
            this.GroupControl19.Text = "Appearance:";
            // 
            // cpeBackColour
            // 
            this.cpeBackColour.EditValue = System.Drawing.Color.Empty;
            this.cpeBackColour.Enabled = false;
            this.cpeBackColour.Location = new System.Drawing.Point(152, 24);
            this.cpeBackColour.Name = "cpeBackColour";
            this.cpeBackColour.Properties.AutomaticColor = System.Drawing.Color.Black;
            this.cpeBackColour.Properties.Buttons.AddRange(new DevExpress.XtraEditors.Controls.EditorButton[] {
            new DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)});
            this.cpeBackColour.Size = new System.Drawing.Size(156, 20);
            this.cpeBackColour.TabIndex = 1;
            // 
            // CeSetBackGroundColour
            // 
            this.CeSetBackGroundColour.Location = new System.Drawing.Point(5, 24);
            this.CeSetBackGroundColour.Name = "CeSetBackGroundColour";
            this.CeSetBackGroundColour.Properties.AutoWidth = true;
            this.CeSetBackGroundColour.Properties.Caption = "Set Background Colour:";
            this.CeSetBackGroundColour.Size = new System.Drawing.Size(136, 20);
            this.CeSetBackGroundColour.TabIndex = 0;
            this.CeSetBackGroundColour.CheckedChanged += new System.EventHandler(this.CeSetBackGroundColour_CheckedChanged);
            // 
            // GroupControl18
            // 
            this.GroupControl18.Controls.Add(this.ceEnableVolumeHotkeys);
            this.GroupControl18.Controls.Add(this.ceSetVolumeMuted);
            this.GroupControl18.Controls.Add(this.tbcVolume);
            this.GroupControl18.Controls.Add(this.ceSetVolume);
            this.GroupControl18.Dock = System.Windows.Forms.DockStyle.Top;
            this.GroupControl18.Location = new System.Drawing.Point(0, 0);
            this.GroupControl18.Name = "GroupControl18";
            this.GroupControl18.Size = new System.Drawing.Size(693, 95);
            this.GroupControl18.TabIndex = 0;
            this.GroupControl18.Text = "Local Volume:";
            // 
            // ceEnableVolumeHotkeys
            // 
            this.ceEnableVolumeHotkeys.Location = new System.Drawing.Point(5, 57);
            this.ceEnableVolumeHotkeys.Name = "ceEnableVolumeHotkeys";
            this.ceEnableVolumeHotkeys.Properties.AutoWidth = true;
            this.ceEnableVolumeHotkeys.Properties.Caption = "Enable Volume Hotkey Support";
            this.ceEnableVolumeHotkeys.Size = new System.Drawing.Size(170, 20);
            this.ceEnableVolumeHotkeys.TabIndex = 3;
            // 
            // ceSetVolumeMuted
            // 
            this.ceSetVolumeMuted.Enabled = false;
            this.ceSetVolumeMuted.Location = new System.Drawing.Point(428, 32);
            this.ceSetVolumeMuted.Name = "ceSetVolumeMuted";
            this.ceSetVolumeMuted.Properties.AutoWidth = true;
            this.ceSetVolumeMuted.Properties.Caption = "Muted";
            this.ceSetVolumeMuted.Size = new System.Drawing.Size(53, 20);
            this.ceSetVolumeMuted.TabIndex = 2;
            // 
            // tbcVolume
            // 
            this.tbcVolume.EditValue = 50;
            this.tbcVolume.Enabled = false;
            this.tbcVolume.Location = new System.Drawing.Point(197, 28);
            this.tbcVolume.Name = "tbcVolume";
            this.tbcVolume.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder;
            this.tbcVolume.Properties.LabelAppearance.Options.UseTextOptions = true;
            this.tbcVolume.Properties.LabelAppearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center;
            this.tbcVolume.Properties.Maximum = 100;
            this.tbcVolume.Properties.TickFrequency = 10;
            this.tbcVolume.Size = new System.Drawing.Size(225, 45);
            this.tbcVolume.TabIndex = 1;
            this.tbcVolume.Value = 50;
            // 
            // ceSetVolume
            // 
            this.ceSetVolume.Location = new System.Drawing.Point(5, 32);
            this.ceSetVolume.Name = "ceSetVolume";
            this.ceSetVolume.Properties.AutoWidth = true;
            this.ceSetVolume.Properties.Caption = "Set Local System Playback Volume";
            this.ceSetVolume.Size = new System.Drawing.Size(186, 20);
            this.ceSetVolume.TabIndex = 0;
            this.ceSetVolume.CheckedChanged += new System.EventHandler(this.ceSetVolume_CheckedChanged);
            // 
            // ceProjectHotkey
            // 
            this.ceProjectHotkey.Location = new System.Drawing.Point(340, 59);
            this.ceProjectHotkey.Name = "ceProjectHotkey";
            this.ceProjectHotkey.Properties.AutoWidth = true;
            this.ceProjectHotkey.Properties.Caption = "Enable Project Hotkey (Win+P)";
            this.ceProjectHotkey.Size = new System.Drawing.Size(172, 20);
            this.ceProjectHotkey.TabIndex = 10;
            // 
            // SessionSettings
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Category = "Session Settings";
            this.Controls.Add(this.gcMouse);
            this.Controls.Add(this.GroupControl41);
            this.Controls.Add(this.gcGeneral);
            this.Controls.Add(this.gcPrinters);
            this.Controls.Add(this.gcCleanupProfile);
            this.Controls.Add(this.GroupControl27);
            this.Controls.Add(this.GroupControl19);
            this.Controls.Add(this.GroupControl18);
            this.Name = "SessionSettings";
            this.Size = new System.Drawing.Size(693, 772);
            ((System.ComponentModel.ISupportInitialize)(this.gcMouse)).EndInit();
            this.gcMouse.ResumeLayout(false);
            this.gcMouse.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.cbeMousePrimaryButton.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceMousePrimaryButton.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.GroupControl41)).EndInit();
            this.GroupControl41.ResumeLayout(false);
            this.GroupControl41.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.ceRDPDelay.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.teRehookWindows.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceICADelay.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceDisableEnhancedMF.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.teviewdelay.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceMagicFilterLogging.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.terdpdelay.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.cePassWINLtoVDI.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceRehookCtxSessions.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.cePassCADtoVDI.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.teicaDelay.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceviewdelay.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.gcGeneral)).EndInit();
            this.gcGeneral.ResumeLayout(false);
            this.gcGeneral.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.ceHideOpenConnections.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceOpenWinNetworkSettings.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.cePreventWin7EOSMessages.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.cePersistUserInit.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceDisableUserInit.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceEnableWindowsUpdates.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceEnableUWPApps.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.cePerformActiveSetup.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceDontAllowWiFiChanges.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.gcPrinters)).EndInit();
            this.gcPrinters.ResumeLayout(false);
            this.gcPrinters.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.CeDisableRemovePrinters.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceDisableAddPrinters.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.gcCleanupProfile)).EndInit();
            this.gcCleanupProfile.ResumeLayout(false);
            this.gcCleanupProfile.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.teCleanupMaxAge.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceCleanupProfiles.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.GroupControl27)).EndInit();
            this.GroupControl27.ResumeLayout(false);
            this.GroupControl27.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.cePasswordScreenSaver.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.teScreensaverTimeout.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceControlScreenSaver.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.GroupControl19)).EndInit();
            this.GroupControl19.ResumeLayout(false);
            this.GroupControl19.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.cpeBackColour.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.CeSetBackGroundColour.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.GroupControl18)).EndInit();
            this.GroupControl18.ResumeLayout(false);
            this.GroupControl18.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.ceEnableVolumeHotkeys.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceSetVolumeMuted.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.tbcVolume.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.tbcVolume)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceSetVolume.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceProjectHotkey.Properties)).EndInit();
            this.ResumeLayout(false);

        }

        #endregion

        internal DevExpress.XtraEditors.CheckEdit ceSetVolume;
        internal DevExpress.XtraEditors.TrackBarControl tbcVolume;
        internal DevExpress.XtraEditors.ColorPickEdit cpeBackColour;
        internal DevExpress.XtraEditors.CheckEdit CeSetBackGroundColour;
        internal DevExpress.XtraEditors.CheckEdit ceEnableVolumeHotkeys;
        internal DevExpress.XtraEditors.CheckEdit ceControlScreenSaver;
        internal DevExpress.XtraEditors.TextEdit teScreensaverTimeout;
        internal DevExpress.XtraEditors.LabelControl LabelControl21;
        internal DevExpress.XtraEditors.CheckEdit cePasswordScreenSaver;
        private DevExpress.XtraEditors.ComboBoxEdit cbeMousePrimaryButton;
        internal DevExpress.XtraEditors.CheckEdit ceMousePrimaryButton;
        internal DevExpress.XtraEditors.CheckEdit ceMagicFilterLogging;
        internal DevExpress.XtraEditors.CheckEdit cePassWINLtoVDI;
        internal DevExpress.XtraEditors.CheckEdit cePassCADtoVDI;
        internal DevExpress.XtraEditors.CheckEdit ceDisableEnhancedMF;
        internal DevExpress.XtraEditors.CheckEdit ceRDPDelay;
        internal DevExpress.XtraEditors.TextEdit terdpdelay;
        internal DevExpress.XtraEditors.CheckEdit ceICADelay;
        internal DevExpress.XtraEditors.TextEdit teicaDelay;
        internal DevExpress.XtraEditors.CheckEdit ceviewdelay;
        internal DevExpress.XtraEditors.TextEdit teviewdelay;
        internal DevExpress.XtraEditors.CheckEdit ceRehookCtxSessions;
        internal DevExpress.XtraEditors.TextEdit teRehookWindows;
        internal DevExpress.XtraEditors.TextEdit teCleanupMaxAge;
        internal DevExpress.XtraEditors.CheckEdit ceCleanupProfiles;
        internal DevExpress.XtraEditors.CheckEdit ceDisableAddPrinters;
        internal DevExpress.XtraEditors.CheckEdit CeDisableRemovePrinters;
        internal DevExpress.XtraEditors.CheckEdit ceDontAllowWiFiChanges;
        internal DevExpress.XtraEditors.CheckEdit ceDisableUserInit;
        internal DevExpress.XtraEditors.CheckEdit ceEnableUWPApps;
        internal DevExpress.XtraEditors.CheckEdit cePerformActiveSetup;
        internal DevExpress.XtraEditors.CheckEdit cePersistUserInit;
        internal DevExpress.XtraEditors.CheckEdit ceEnableWindowsUpdates;
        internal System.Windows.Forms.Label leEnableWindowsUpdates;
        internal DevExpress.XtraEditors.CheckEdit cePreventWin7EOSMessages;
        internal DevExpress.XtraEditors.CheckEdit ceOpenWinNetworkSettings;
        internal DevExpress.XtraEditors.CheckEdit ceHideOpenConnections;
        private DevExpress.XtraEditors.GroupControl gcMouse;
        private DevExpress.XtraEditors.GroupControl GroupControl41;
        private DevExpress.XtraEditors.GroupControl gcGeneral;
        private DevExpress.XtraEditors.GroupControl gcPrinters;
        private DevExpress.XtraEditors.GroupControl gcCleanupProfile;
        internal DevExpress.XtraEditors.LabelControl LabelControl59;
        private DevExpress.XtraEditors.GroupControl GroupControl27;
        private DevExpress.XtraEditors.GroupControl GroupControl19;
        private DevExpress.XtraEditors.GroupControl GroupControl18;
        internal DevExpress.XtraEditors.CheckEdit ceSetVolumeMuted;
        internal DevExpress.XtraEditors.CheckEdit ceProjectHotkey;
    }
}
