namespace ThinKiosk.Configuration.ProfileTabs
{
    partial class RibbonBar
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
            this.groupControl3 = new DevExpress.XtraEditors.GroupControl();
            this.ceHideLockScreen = new DevExpress.XtraEditors.CheckEdit();
            this.ceShowAudioGroupName = new DevExpress.XtraEditors.CheckEdit();
            this.ceHideScreenShot = new DevExpress.XtraEditors.CheckEdit();
            this.ceHideRestart = new DevExpress.XtraEditors.CheckEdit();
            this.ceShowAudioSelection = new DevExpress.XtraEditors.CheckEdit();
            this.ceHideMouse = new DevExpress.XtraEditors.CheckEdit();
            this.sbSelectAll = new DevExpress.XtraEditors.SimpleButton();
            this.sbRevertRibbon = new DevExpress.XtraEditors.SimpleButton();
            this.rgClock = new DevExpress.XtraEditors.RadioGroup();
            this.ceShowOppositeTab = new DevExpress.XtraEditors.CheckEdit();
            this.ceUseThinKioskDisplayResSettings = new DevExpress.XtraEditors.CheckEdit();
            this.ceShowTabsInRibbon = new DevExpress.XtraEditors.CheckEdit();
            this.ceHideBluetooth = new DevExpress.XtraEditors.CheckEdit();
            this.ceShowTouchKeyboardButton = new DevExpress.XtraEditors.CheckEdit();
            this.ceHideWiFiLanButton = new DevExpress.XtraEditors.CheckEdit();
            this.ceHideAdminUnlock = new DevExpress.XtraEditors.CheckEdit();
            this.ceHideLanguage = new DevExpress.XtraEditors.CheckEdit();
            this.ceHideDateTime = new DevExpress.XtraEditors.CheckEdit();
            this.ceHideBattery = new DevExpress.XtraEditors.CheckEdit();
            this.ceHideConnectionStatus = new DevExpress.XtraEditors.CheckEdit();
            this.ceHideAbout = new DevExpress.XtraEditors.CheckEdit();
            this.ceHideAudioButton = new DevExpress.XtraEditors.CheckEdit();
            this.ceHideShutdown = new DevExpress.XtraEditors.CheckEdit();
            this.ceHideVolume = new DevExpress.XtraEditors.CheckEdit();
            this.ceHideKeyboard = new DevExpress.XtraEditors.CheckEdit();
            this.ceHideLogoff = new DevExpress.XtraEditors.CheckEdit();
            this.ceHidePrinters = new DevExpress.XtraEditors.CheckEdit();
            this.ceHideDisplay = new DevExpress.XtraEditors.CheckEdit();
            this.ceMinimiseRibbon = new DevExpress.XtraEditors.CheckEdit();
            this.ceUseMinimumRibbon = new DevExpress.XtraEditors.CheckEdit();
            this.ceHideRibbon = new DevExpress.XtraEditors.CheckEdit();
            ((System.ComponentModel.ISupportInitialize)(this.groupControl3)).BeginInit();
            this.groupControl3.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.ceHideLockScreen.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceShowAudioGroupName.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceHideScreenShot.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceHideRestart.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceShowAudioSelection.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceHideMouse.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.rgClock.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceShowOppositeTab.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceUseThinKioskDisplayResSettings.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceShowTabsInRibbon.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceHideBluetooth.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceShowTouchKeyboardButton.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceHideWiFiLanButton.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceHideAdminUnlock.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceHideLanguage.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceHideDateTime.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceHideBattery.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceHideConnectionStatus.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceHideAbout.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceHideAudioButton.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceHideShutdown.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceHideVolume.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceHideKeyboard.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceHideLogoff.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceHidePrinters.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceHideDisplay.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceMinimiseRibbon.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceUseMinimumRibbon.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceHideRibbon.Properties)).BeginInit();
            this.SuspendLayout();
            // 
            // groupControl3
            // 
            this.groupControl3.Controls.Add(this.ceHideLockScreen);
            this.groupControl3.Controls.Add(this.ceShowAudioGroupName);
            this.groupControl3.Controls.Add(this.ceHideScreenShot);
            this.groupControl3.Controls.Add(this.ceHideRestart);
            this.groupControl3.Controls.Add(this.ceShowAudioSelection);
            this.groupControl3.Controls.Add(this.ceHideMouse);
            this.groupControl3.Controls.Add(this.sbSelectAll);
            this.groupControl3.Controls.Add(this.sbRevertRibbon);
            this.groupControl3.Controls.Add(this.rgClock);
            this.groupControl3.Controls.Add(this.ceShowOppositeTab);
            this.groupControl3.Controls.Add(this.ceUseThinKioskDisplayResSettings);
            this.groupControl3.Controls.Add(this.ceShowTabsInRibbon);
            this.groupControl3.Controls.Add(this.ceHideBluetooth);
            this.groupControl3.Controls.Add(this.ceShowTouchKeyboardButton);
            this.groupControl3.Controls.Add(this.ceHideWiFiLanButton);
            this.groupControl3.Controls.Add(this.ceHideAdminUnlock);
            this.groupControl3.Controls.Add(this.ceHideLanguage);
            this.groupControl3.Controls.Add(this.ceHideDateTime);
            this.groupControl3.Controls.Add(this.ceHideBattery);
            this.groupControl3.Controls.Add(this.ceHideConnectionStatus);
            this.groupControl3.Controls.Add(this.ceHideAbout);
            this.groupControl3.Controls.Add(this.ceHideAudioButton);
            this.groupControl3.Controls.Add(this.ceHideShutdown);
            this.groupControl3.Controls.Add(this.ceHideVolume);
            this.groupControl3.Controls.Add(this.ceHideKeyboard);
            this.groupControl3.Controls.Add(this.ceHideLogoff);
            this.groupControl3.Controls.Add(this.ceHidePrinters);
            this.groupControl3.Controls.Add(this.ceHideDisplay);
            this.groupControl3.Controls.Add(this.ceMinimiseRibbon);
            this.groupControl3.Controls.Add(this.ceUseMinimumRibbon);
            this.groupControl3.Controls.Add(this.ceHideRibbon);
            this.groupControl3.Dock = System.Windows.Forms.DockStyle.Top;
            this.groupControl3.Location = new System.Drawing.Point(0, 0);
            this.groupControl3.Name = "groupControl3";
            this.groupControl3.Size = new System.Drawing.Size(635, 389);
            this.groupControl3.TabIndex = 0;
            this.groupControl3.Text = "Ribbon and Status Bar Appearance:";
            // 
            // ceHideLockScreen
            // 
            this.ceHideLockScreen.Location = new System.Drawing.Point(412, 147);
            this.ceHideLockScreen.Name = "ceHideLockScreen";
            this.ceHideLockScreen.Properties.Caption = "Hide Lock Screen";
            this.ceHideLockScreen.Size = new System.Drawing.Size(128, 20);
            this.ceHideLockScreen.TabIndex = 14;
            // 
            // ceShowAudioGroupName
            // 
            this.ceShowAudioGroupName.Location = new System.Drawing.Point(228, 147);
            this.ceShowAudioGroupName.Name = "ceShowAudioGroupName";
            this.ceShowAudioGroupName.Properties.Caption = "Show Device Name in Ribbon";
            this.ceShowAudioGroupName.Size = new System.Drawing.Size(162, 20);
            this.ceShowAudioGroupName.TabIndex = 30;
            // 
            // ceHideScreenShot
            // 
            this.ceHideScreenShot.Location = new System.Drawing.Point(29, 147);
            this.ceHideScreenShot.Name = "ceHideScreenShot";
            this.ceHideScreenShot.Properties.Caption = "Hide ScreenShot Utility";
            this.ceHideScreenShot.Size = new System.Drawing.Size(135, 20);
            this.ceHideScreenShot.TabIndex = 12;
            // 
            // ceHideRestart
            // 
            this.ceHideRestart.Location = new System.Drawing.Point(412, 122);
            this.ceHideRestart.Name = "ceHideRestart";
            this.ceHideRestart.Properties.Caption = "Hide Restart";
            this.ceHideRestart.Size = new System.Drawing.Size(128, 20);
            this.ceHideRestart.TabIndex = 11;
            // 
            // ceShowAudioSelection
            // 
            this.ceShowAudioSelection.Location = new System.Drawing.Point(228, 122);
            this.ceShowAudioSelection.Name = "ceShowAudioSelection";
            this.ceShowAudioSelection.Properties.Caption = "Show Audio Device Selection";
            this.ceShowAudioSelection.Size = new System.Drawing.Size(162, 20);
            this.ceShowAudioSelection.TabIndex = 0;
            // 
            // ceHideMouse
            // 
            this.ceHideMouse.Location = new System.Drawing.Point(29, 122);
            this.ceHideMouse.Name = "ceHideMouse";
            this.ceHideMouse.Properties.Caption = "Hide Mouse Settings";
            this.ceHideMouse.Size = new System.Drawing.Size(128, 20);
            this.ceHideMouse.TabIndex = 9;
            // 
            // sbSelectAll
            // 
            this.sbSelectAll.Location = new System.Drawing.Point(498, 341);
            this.sbSelectAll.Name = "sbSelectAll";
            this.sbSelectAll.Size = new System.Drawing.Size(104, 23);
            this.sbSelectAll.TabIndex = 29;
            this.sbSelectAll.Text = "Select All";
            this.sbSelectAll.Click += new System.EventHandler(this.sbSelectAll_Click);
            // 
            // sbRevertRibbon
            // 
            this.sbRevertRibbon.Location = new System.Drawing.Point(388, 341);
            this.sbRevertRibbon.Name = "sbRevertRibbon";
            this.sbRevertRibbon.Size = new System.Drawing.Size(104, 23);
            this.sbRevertRibbon.TabIndex = 28;
            this.sbRevertRibbon.Text = "Revert to Defaults";
            this.sbRevertRibbon.Click += new System.EventHandler(this.sbRevertRibbon_Click);
            // 
            // rgClock
            // 
            this.rgClock.Location = new System.Drawing.Point(29, 339);
            this.rgClock.Name = "rgClock";
            this.rgClock.Properties.Appearance.BackColor = System.Drawing.Color.Transparent;
            this.rgClock.Properties.Appearance.Options.UseBackColor = true;
            this.rgClock.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder;
            this.rgClock.Properties.Columns = 3;
            this.rgClock.Properties.Items.AddRange(new DevExpress.XtraEditors.Controls.RadioGroupItem[] {
            new DevExpress.XtraEditors.Controls.RadioGroupItem(null, "Show 12 hour Clock"),
            new DevExpress.XtraEditors.Controls.RadioGroupItem(null, "Show 24 hour Clock"),
            new DevExpress.XtraEditors.Controls.RadioGroupItem(null, "Hide Clock")});
            this.rgClock.Size = new System.Drawing.Size(417, 28);
            this.rgClock.TabIndex = 27;
            this.rgClock.ToolTip = "Specify the format of the clock: 1:00 or 13:00. Or hide it.";
            this.rgClock.SelectedIndexChanged += new System.EventHandler(this.rgClock_SelectedIndexChanged);
            // 
            // ceShowOppositeTab
            // 
            this.ceShowOppositeTab.Location = new System.Drawing.Point(29, 309);
            this.ceShowOppositeTab.Name = "ceShowOppositeTab";
            this.ceShowOppositeTab.Properties.Caption = "Show Only Opposite Tab";
            this.ceShowOppositeTab.Size = new System.Drawing.Size(152, 20);
            this.ceShowOppositeTab.TabIndex = 26;
            this.ceShowOppositeTab.Tag = "";
            this.ceShowOppositeTab.ToolTip = "When enabled, only the opposite tab will be displayed. E.G. if you are on the bro" +
    "wser tab, only a button for the application tab will appear.";
            // 
            // ceUseThinKioskDisplayResSettings
            // 
            this.ceUseThinKioskDisplayResSettings.Location = new System.Drawing.Point(209, 284);
            this.ceUseThinKioskDisplayResSettings.Name = "ceUseThinKioskDisplayResSettings";
            this.ceUseThinKioskDisplayResSettings.Properties.AutoWidth = true;
            this.ceUseThinKioskDisplayResSettings.Properties.Caption = "Use %PROD_NAME% Display Resolution Settings";
            this.ceUseThinKioskDisplayResSettings.Size = new System.Drawing.Size(260, 20);
            this.ceUseThinKioskDisplayResSettings.TabIndex = 25;
            this.ceUseThinKioskDisplayResSettings.ToolTip = "Enable this option to use the display settings within %PROD_NAME%";
            this.ceUseThinKioskDisplayResSettings.CheckStateChanged += new System.EventHandler(this.ceUseThinKioskDisplayResSettings_CheckStateChanged);
            // 
            // ceShowTabsInRibbon
            // 
            this.ceShowTabsInRibbon.Location = new System.Drawing.Point(29, 284);
            this.ceShowTabsInRibbon.Name = "ceShowTabsInRibbon";
            this.ceShowTabsInRibbon.Properties.Caption = "Show Tabs in Ribbon";
            this.ceShowTabsInRibbon.Size = new System.Drawing.Size(152, 20);
            this.ceShowTabsInRibbon.TabIndex = 24;
            this.ceShowTabsInRibbon.Tag = "";
            this.ceShowTabsInRibbon.ToolTip = "Instead of showing the buttons in the bottom left, instead show them in the ribbo" +
    "n.";
            this.ceShowTabsInRibbon.CheckedChanged += new System.EventHandler(this.ceShowTabsInRibbon_CheckedChanged);
            // 
            // ceHideBluetooth
            // 
            this.ceHideBluetooth.Location = new System.Drawing.Point(209, 247);
            this.ceHideBluetooth.Name = "ceHideBluetooth";
            this.ceHideBluetooth.Properties.Caption = "Hide Bluetooth Icon";
            this.ceHideBluetooth.Size = new System.Drawing.Size(145, 20);
            this.ceHideBluetooth.TabIndex = 23;
            // 
            // ceShowTouchKeyboardButton
            // 
            this.ceShowTouchKeyboardButton.Location = new System.Drawing.Point(29, 247);
            this.ceShowTouchKeyboardButton.Name = "ceShowTouchKeyboardButton";
            this.ceShowTouchKeyboardButton.Properties.Caption = "Show Touch Keyboard Button";
            this.ceShowTouchKeyboardButton.Size = new System.Drawing.Size(164, 20);
            this.ceShowTouchKeyboardButton.TabIndex = 22;
            this.ceShowTouchKeyboardButton.ToolTip = "Shows a touch keyboard button in the ribbon for use with touch enabled devices.";
            // 
            // ceHideWiFiLanButton
            // 
            this.ceHideWiFiLanButton.Location = new System.Drawing.Point(29, 222);
            this.ceHideWiFiLanButton.Name = "ceHideWiFiLanButton";
            this.ceHideWiFiLanButton.Properties.Caption = "Hide WiFi/ Lan Button";
            this.ceHideWiFiLanButton.Size = new System.Drawing.Size(145, 20);
            this.ceHideWiFiLanButton.TabIndex = 21;
            // 
            // ceHideAdminUnlock
            // 
            this.ceHideAdminUnlock.Location = new System.Drawing.Point(412, 197);
            this.ceHideAdminUnlock.Name = "ceHideAdminUnlock";
            this.ceHideAdminUnlock.Properties.Caption = "Hide Unlock Button";
            this.ceHideAdminUnlock.Size = new System.Drawing.Size(145, 20);
            this.ceHideAdminUnlock.TabIndex = 20;
            // 
            // ceHideLanguage
            // 
            this.ceHideLanguage.Location = new System.Drawing.Point(209, 222);
            this.ceHideLanguage.Name = "ceHideLanguage";
            this.ceHideLanguage.Properties.Caption = "Hide Language Selection";
            this.ceHideLanguage.Size = new System.Drawing.Size(145, 20);
            this.ceHideLanguage.TabIndex = 19;
            // 
            // ceHideDateTime
            // 
            this.ceHideDateTime.Location = new System.Drawing.Point(29, 197);
            this.ceHideDateTime.Name = "ceHideDateTime";
            this.ceHideDateTime.Properties.Caption = "Hide Date / Time Button";
            this.ceHideDateTime.Size = new System.Drawing.Size(148, 20);
            this.ceHideDateTime.TabIndex = 18;
            // 
            // ceHideBattery
            // 
            this.ceHideBattery.Location = new System.Drawing.Point(412, 172);
            this.ceHideBattery.Name = "ceHideBattery";
            this.ceHideBattery.Properties.Caption = "Hide Battery Status";
            this.ceHideBattery.Size = new System.Drawing.Size(170, 20);
            this.ceHideBattery.TabIndex = 17;
            // 
            // ceHideConnectionStatus
            // 
            this.ceHideConnectionStatus.Location = new System.Drawing.Point(209, 197);
            this.ceHideConnectionStatus.Name = "ceHideConnectionStatus";
            this.ceHideConnectionStatus.Properties.Caption = "Hide Connection Icon";
            this.ceHideConnectionStatus.Size = new System.Drawing.Size(135, 20);
            this.ceHideConnectionStatus.TabIndex = 16;
            // 
            // ceHideAbout
            // 
            this.ceHideAbout.Location = new System.Drawing.Point(29, 172);
            this.ceHideAbout.Name = "ceHideAbout";
            this.ceHideAbout.Properties.Caption = "Hide About Button";
            this.ceHideAbout.Size = new System.Drawing.Size(127, 20);
            this.ceHideAbout.TabIndex = 15;
            // 
            // ceHideAudioButton
            // 
            this.ceHideAudioButton.Location = new System.Drawing.Point(209, 172);
            this.ceHideAudioButton.Name = "ceHideAudioButton";
            this.ceHideAudioButton.Properties.Caption = "Hide Audio Button";
            this.ceHideAudioButton.Size = new System.Drawing.Size(145, 20);
            this.ceHideAudioButton.TabIndex = 13;
            // 
            // ceHideShutdown
            // 
            this.ceHideShutdown.Location = new System.Drawing.Point(412, 97);
            this.ceHideShutdown.Name = "ceHideShutdown";
            this.ceHideShutdown.Properties.Caption = "Hide Shutdown";
            this.ceHideShutdown.Size = new System.Drawing.Size(128, 20);
            this.ceHideShutdown.TabIndex = 8;
            // 
            // ceHideVolume
            // 
            this.ceHideVolume.Location = new System.Drawing.Point(209, 97);
            this.ceHideVolume.Name = "ceHideVolume";
            this.ceHideVolume.Properties.Caption = "Hide Volume Settings";
            this.ceHideVolume.Size = new System.Drawing.Size(128, 20);
            this.ceHideVolume.TabIndex = 7;
            this.ceHideVolume.CheckedChanged += new System.EventHandler(this.ceHideVolume_CheckedChanged);
            // 
            // ceHideKeyboard
            // 
            this.ceHideKeyboard.Location = new System.Drawing.Point(29, 97);
            this.ceHideKeyboard.Name = "ceHideKeyboard";
            this.ceHideKeyboard.Properties.Caption = "Hide Keyboard Settings";
            this.ceHideKeyboard.Size = new System.Drawing.Size(148, 20);
            this.ceHideKeyboard.TabIndex = 6;
            // 
            // ceHideLogoff
            // 
            this.ceHideLogoff.Location = new System.Drawing.Point(412, 72);
            this.ceHideLogoff.Name = "ceHideLogoff";
            this.ceHideLogoff.Properties.Caption = "Hide Log Off";
            this.ceHideLogoff.Size = new System.Drawing.Size(128, 20);
            this.ceHideLogoff.TabIndex = 5;
            // 
            // ceHidePrinters
            // 
            this.ceHidePrinters.Location = new System.Drawing.Point(209, 72);
            this.ceHidePrinters.Name = "ceHidePrinters";
            this.ceHidePrinters.Properties.Caption = "Hide Printer Settings";
            this.ceHidePrinters.Size = new System.Drawing.Size(128, 20);
            this.ceHidePrinters.TabIndex = 4;
            // 
            // ceHideDisplay
            // 
            this.ceHideDisplay.Location = new System.Drawing.Point(29, 72);
            this.ceHideDisplay.Name = "ceHideDisplay";
            this.ceHideDisplay.Properties.Caption = "Hide Display Settings";
            this.ceHideDisplay.Size = new System.Drawing.Size(128, 20);
            this.ceHideDisplay.TabIndex = 3;
            this.ceHideDisplay.CheckedChanged += new System.EventHandler(this.ceHideDisplay_CheckedChanged);
            // 
            // ceMinimiseRibbon
            // 
            this.ceMinimiseRibbon.Location = new System.Drawing.Point(412, 35);
            this.ceMinimiseRibbon.Name = "ceMinimiseRibbon";
            this.ceMinimiseRibbon.Properties.Caption = "Minimise Ribbon by Default";
            this.ceMinimiseRibbon.Size = new System.Drawing.Size(156, 20);
            this.ceMinimiseRibbon.TabIndex = 2;
            this.ceMinimiseRibbon.ToolTip = "By Default, the ribbon should be compacted.";
            // 
            // ceUseMinimumRibbon
            // 
            this.ceUseMinimumRibbon.Location = new System.Drawing.Point(209, 35);
            this.ceUseMinimumRibbon.Name = "ceUseMinimumRibbon";
            this.ceUseMinimumRibbon.Properties.Caption = "Use Small Ribbon";
            this.ceUseMinimumRibbon.Size = new System.Drawing.Size(108, 20);
            this.ceUseMinimumRibbon.TabIndex = 1;
            // 
            // ceHideRibbon
            // 
            this.ceHideRibbon.Location = new System.Drawing.Point(29, 35);
            this.ceHideRibbon.Name = "ceHideRibbon";
            this.ceHideRibbon.Properties.Caption = "Hide Ribbon";
            this.ceHideRibbon.Size = new System.Drawing.Size(87, 20);
            this.ceHideRibbon.TabIndex = 1;
            this.ceHideRibbon.ToolTip = "Entirely hide the Ribbon in the %PROD_NAME% UI";
            this.ceHideRibbon.CheckedChanged += new System.EventHandler(this.ceHideRibbon_CheckedChanged);
            // 
            // RibbonBar
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Category = "Ribbon Bar";
            this.Controls.Add(this.groupControl3);
            this.Name = "RibbonBar";
            this.Size = new System.Drawing.Size(635, 389);
            ((System.ComponentModel.ISupportInitialize)(this.groupControl3)).EndInit();
            this.groupControl3.ResumeLayout(false);
            this.groupControl3.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.ceHideLockScreen.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceShowAudioGroupName.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceHideScreenShot.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceHideRestart.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceShowAudioSelection.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceHideMouse.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.rgClock.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceShowOppositeTab.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceUseThinKioskDisplayResSettings.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceShowTabsInRibbon.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceHideBluetooth.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceShowTouchKeyboardButton.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceHideWiFiLanButton.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceHideAdminUnlock.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceHideLanguage.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceHideDateTime.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceHideBattery.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceHideConnectionStatus.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceHideAbout.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceHideAudioButton.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceHideShutdown.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceHideVolume.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceHideKeyboard.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceHideLogoff.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceHidePrinters.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceHideDisplay.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceMinimiseRibbon.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceUseMinimumRibbon.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceHideRibbon.Properties)).EndInit();
            this.ResumeLayout(false);

        }

        #endregion

        internal DevExpress.XtraEditors.GroupControl groupControl3;
        internal DevExpress.XtraEditors.CheckEdit ceHideWiFiLanButton;
        internal DevExpress.XtraEditors.CheckEdit ceHideLockScreen;
        internal DevExpress.XtraEditors.SimpleButton sbSelectAll;
        internal DevExpress.XtraEditors.SimpleButton sbRevertRibbon;
        internal DevExpress.XtraEditors.CheckEdit ceUseThinKioskDisplayResSettings;
        internal DevExpress.XtraEditors.CheckEdit ceShowOppositeTab;
        internal DevExpress.XtraEditors.CheckEdit ceUseMinimumRibbon;
        internal DevExpress.XtraEditors.CheckEdit ceShowTabsInRibbon;
        internal DevExpress.XtraEditors.CheckEdit ceHideAudioButton;
        internal DevExpress.XtraEditors.CheckEdit ceShowTouchKeyboardButton;
        internal DevExpress.XtraEditors.CheckEdit ceHideDateTime;
        internal DevExpress.XtraEditors.CheckEdit ceHideAdminUnlock;
        internal DevExpress.XtraEditors.CheckEdit ceHideLanguage;
        internal DevExpress.XtraEditors.CheckEdit ceHideAbout;
        internal DevExpress.XtraEditors.CheckEdit ceHideConnectionStatus;
        internal DevExpress.XtraEditors.CheckEdit ceHideScreenShot;
        internal DevExpress.XtraEditors.RadioGroup rgClock;
        internal DevExpress.XtraEditors.CheckEdit ceMinimiseRibbon;
        internal DevExpress.XtraEditors.CheckEdit ceHideRibbon;
        internal DevExpress.XtraEditors.CheckEdit ceHideBattery;
        internal DevExpress.XtraEditors.CheckEdit ceHideVolume;
        internal DevExpress.XtraEditors.CheckEdit ceHideLogoff;
        internal DevExpress.XtraEditors.CheckEdit ceHideRestart;
        internal DevExpress.XtraEditors.CheckEdit ceHideShutdown;
        internal DevExpress.XtraEditors.CheckEdit ceHidePrinters;
        internal DevExpress.XtraEditors.CheckEdit ceHideMouse;
        internal DevExpress.XtraEditors.CheckEdit ceHideDisplay;
        internal DevExpress.XtraEditors.CheckEdit ceHideKeyboard;
        internal DevExpress.XtraEditors.CheckEdit ceHideBluetooth;
        internal DevExpress.XtraEditors.CheckEdit ceShowAudioSelection;
        internal DevExpress.XtraEditors.CheckEdit ceShowAudioGroupName;
    }
}
