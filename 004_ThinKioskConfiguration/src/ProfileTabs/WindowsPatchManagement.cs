/*
 * Shows the Windows patch management settings of a kiosk profile as one settings tab, copying
 * values from a TKProfile into DevExpress controls in LoadProfile and back into the profile in
 * SaveProfile. CheckedChanged handlers keep the controls' enabled states consistent. The master
 * ceWPEnabled checkbox gates everything. The install-action radio group decides which restart,
 * defer and notification options can be edited, and nested checkboxes enable their number boxes
 * and buttons. Message texts and update lists are not held in controls: they live in private
 * fields that LoadProfile fills, edit dialogs replace on OK, and SaveProfile wraps back into the
 * profile. SaveProfile validates as it writes and throws an Exception with a user-facing message
 * at the first invalid value.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Windows.Forms;
using ThinKiosk.Configuration.Controls;
using ThinKiosk.Configuration.Dialogs;
using ThinKiosk.Configuration.Profile;
using PrileRex.Core.Products;

namespace ThinKiosk.Configuration.ProfileTabs
{
    /// <summary>
    /// Overrides LoadProfile and SaveProfile of ProfileTabControl. LoadProfile has to run before
    /// SaveProfile, because the message and list fields below are assigned only in LoadProfile and
    /// in the edit dialogs' click handlers.
    /// </summary>
    internal class WindowsPatchManagement : ProfileTabControl
    {
        /// <summary>
        /// Message for the case where no update check has ever run. LoadProfile takes it from
        /// NeverPerformedCheckMessage.Default, sbWPEditNeverPerformedUpdateCheck_Click replaces it
        /// when its dialog returns OK, and SaveProfile wraps it in a new UserMessage.
        /// </summary>
        UserMessageLang _wmWPNeverPerformedUpdateCheck;
        /// <summary>
        /// Message shown when the notification conditions are not met. It follows the same load,
        /// edit and save path through sbWPEditUserNotification_Click and the profile's
        /// UserNotificationMessage.Default.
        /// </summary>
        UserMessageLang _umWPUserNotification;
        /// <summary>
        /// Message shown when no update check succeeds within the configured days. It is edited
        /// through sbWPEditFailedUpdateCheck_Click and saved into FailedUpdateCheckMessage.
        /// </summary>
        UserMessageLang _wmWPFailedUpdateCheck;
        /// <summary>
        /// Entries of the ignore list. LoadProfile fills it from IgnoreUpdates.Data,
        /// sbIgnoreList_Click replaces it on OK, and SaveProfile pairs it with
        /// ceIgnoreUpdates.Checked.
        /// </summary>
        List<String>    _wuIgnorePatchList;
        /// <summary>
        /// Entries of the include list. It is edited with the same dialog class as the ignore list
        /// and saved as IncludeUpdates paired with ceIncludeUpdates.Checked.
        /// </summary>
        List<String>    _wuIncludePatchList;
        /// <summary>
        /// Patches that must also be installed. FrmWindowsUpdateList edits it, and SaveProfile
        /// stores it as SelectedUpdatesInstalled together with
        /// ceWPSelectedUpdatesInstalled.Checked.
        /// </summary>
        List<WindowsPatch> _wuPatchList;

        /// <summary>
        /// Product given to the constructor. It is used to expand %PROD_NAME% in the default
        /// messages and to decide whether the Enterprise Plus note stays visible.
        /// </summary>
        private ProductType currentProduct;

        // Component Overrides
        #region Component Overrides

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing)
        {
            // disposing is true for an explicit Dispose call and false from a finalizer, when
            // other managed objects must not be touched.
            if (disposing)
            {
                // InitializeComponent never assigns components, so it stays null here and this
                // block is skipped. The controls in the Controls collection are released by
                // base.Dispose instead.
                if (components != null)
                {
                    components.Dispose();
                }
            }
            base.Dispose(disposing);
        }

        #endregion

        // Windows Form Designer
        #region Windows Form Designer

        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// Builds the control tree. groupControl38 holds everything, gbWPInstallAction holds the
        /// install options, and pcWPUserNotication, nested inside it, holds the notification
        /// conditions. Apart from ceWPEnabled and the license label, each input starts disabled,
        /// either directly or through a disabled container, until the handlers switch it on.
        /// CheckEdits that share a RadioGroupIndex act as one radio group: 1 is the install action,
        /// 2 the failed-check action, 3 the never-performed action and 4 the notification action.
        /// The BeginInit/SuspendLayout calls at the top pair with the EndInit/ResumeLayout calls at
        /// the bottom and must stay paired.
        /// </summary>
        private void InitializeComponent()
        {
            this.groupControl38 = new DevExpress.XtraEditors.GroupControl();
            this.lblRequireEnterprisePlus = new DevExpress.XtraEditors.LabelControl();
            this.teWULocation = new DevExpress.XtraEditors.TextEdit();
            this.ceWUUseLocation = new DevExpress.XtraEditors.CheckEdit();
            this.lcWP7 = new DevExpress.XtraEditors.LabelControl();
            this.ceWPFailedCheckAllowRestrictedThinKiosk = new DevExpress.XtraEditors.CheckEdit();
            this.ceWPFailedCheckAllowThinKiosk = new DevExpress.XtraEditors.CheckEdit();
            this.ceWPFailedCheckCloseThinKiosk = new DevExpress.XtraEditors.CheckEdit();
            this.lcWP6 = new DevExpress.XtraEditors.LabelControl();
            this.ceWPNeverPerformedAllowThinKioskRestricted = new DevExpress.XtraEditors.CheckEdit();
            this.ceWPNeverPerformedAllowThinKiosk = new DevExpress.XtraEditors.CheckEdit();
            this.ceWPNeverPerformedCloseThinKiosk = new DevExpress.XtraEditors.CheckEdit();
            this.sbWPEditNeverPerformedUpdateCheck = new DevExpress.XtraEditors.SimpleButton();
            this.ceWPDisplayOnNeverPerformedUpdateCheck = new DevExpress.XtraEditors.CheckEdit();
            this.sbWPEditFailedUpdateCheck = new DevExpress.XtraEditors.SimpleButton();
            this.lcWP5 = new DevExpress.XtraEditors.LabelControl();
            this.teWPDisplayOnFailedUpdateCheck = new DevExpress.XtraEditors.TextEdit();
            this.ceWPDisplayOnFailedUpdateCheck = new DevExpress.XtraEditors.CheckEdit();
            this.gbWPInstallAction = new System.Windows.Forms.GroupBox();
            this.teWPDeferPromptRestart = new DevExpress.XtraEditors.TextEdit();
            this.lcWP8 = new DevExpress.XtraEditors.LabelControl();
            this.ceWPDeferPromptRestart = new DevExpress.XtraEditors.CheckEdit();
            this.pcWPUserNotication = new DevExpress.XtraEditors.PanelControl();
            this.ceIgnoreUpdates = new DevExpress.XtraEditors.CheckEdit();
            this.sbIgnoreList = new DevExpress.XtraEditors.SimpleButton();
            this.teDefinitionUpdatesOlderThan = new DevExpress.XtraEditors.TextEdit();
            this.lcWP10 = new DevExpress.XtraEditors.LabelControl();
            this.ceDefinitionUpdatesOlderThan = new DevExpress.XtraEditors.CheckEdit();
            this.teUpdatesOlderThan = new DevExpress.XtraEditors.TextEdit();
            this.lcWP9 = new DevExpress.XtraEditors.LabelControl();
            this.ceUpdatesOlderThan = new DevExpress.XtraEditors.CheckEdit();
            this.labelControl52 = new DevExpress.XtraEditors.LabelControl();
            this.ceWPUserNotificationAllowRestrictedThinKiosk = new DevExpress.XtraEditors.CheckEdit();
            this.ceWPUserNotificationAllowThinKiosk = new DevExpress.XtraEditors.CheckEdit();
            this.ceWPUserNotificationCloseThinKiosk = new DevExpress.XtraEditors.CheckEdit();
            this.sbWPEditUserNotification = new DevExpress.XtraEditors.SimpleButton();
            this.ceWPSelectedUpdatesInstalled = new DevExpress.XtraEditors.CheckEdit();
            this.cbWPViewUpdateList = new DevExpress.XtraEditors.SimpleButton();
            this.ceWPAllUpdatesInstalled = new DevExpress.XtraEditors.CheckEdit();
            this.labelControl53 = new DevExpress.XtraEditors.LabelControl();
            this.ceWPEnableUserNotification = new DevExpress.XtraEditors.CheckEdit();
            this.ceWPDontRestartAfterInstall = new DevExpress.XtraEditors.CheckEdit();
            this.teWPDeferRestart = new DevExpress.XtraEditors.TextEdit();
            this.lcWP3 = new DevExpress.XtraEditors.LabelControl();
            this.ceWPDeferRestart = new DevExpress.XtraEditors.CheckEdit();
            this.ceWPPromptBeforeRestart = new DevExpress.XtraEditors.CheckEdit();
            this.ceWPActionAuto = new DevExpress.XtraEditors.CheckEdit();
            this.teWPDeferUpdates = new DevExpress.XtraEditors.TextEdit();
            this.ceWPActionDisabled = new DevExpress.XtraEditors.CheckEdit();
            this.lcWP4 = new DevExpress.XtraEditors.LabelControl();
            this.ceWPActionPrompt = new DevExpress.XtraEditors.CheckEdit();
            this.ceWPDeferUpdates = new DevExpress.XtraEditors.CheckEdit();
            this.lcWP2 = new DevExpress.XtraEditors.LabelControl();
            this.teWPDetectionDays = new DevExpress.XtraEditors.TextEdit();
            this.lcWP1 = new DevExpress.XtraEditors.LabelControl();
            this.ceWPEnabled = new DevExpress.XtraEditors.CheckEdit();
            this.sbIncludeList = new DevExpress.XtraEditors.SimpleButton();
            this.ceIgnore3rdPartyDrivers = new DevExpress.XtraEditors.CheckEdit();
            this.ceIncludeUpdates = new DevExpress.XtraEditors.CheckEdit();
            ((System.ComponentModel.ISupportInitialize)(this.groupControl38)).BeginInit();
            this.groupControl38.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.teWULocation.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceWUUseLocation.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceWPFailedCheckAllowRestrictedThinKiosk.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceWPFailedCheckAllowThinKiosk.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceWPFailedCheckCloseThinKiosk.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceWPNeverPerformedAllowThinKioskRestricted.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceWPNeverPerformedAllowThinKiosk.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceWPNeverPerformedCloseThinKiosk.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceWPDisplayOnNeverPerformedUpdateCheck.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.teWPDisplayOnFailedUpdateCheck.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceWPDisplayOnFailedUpdateCheck.Properties)).BeginInit();
            this.gbWPInstallAction.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.teWPDeferPromptRestart.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceWPDeferPromptRestart.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.pcWPUserNotication)).BeginInit();
            this.pcWPUserNotication.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.ceIgnoreUpdates.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.teDefinitionUpdatesOlderThan.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceDefinitionUpdatesOlderThan.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.teUpdatesOlderThan.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceUpdatesOlderThan.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceWPUserNotificationAllowRestrictedThinKiosk.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceWPUserNotificationAllowThinKiosk.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceWPUserNotificationCloseThinKiosk.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceWPSelectedUpdatesInstalled.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceWPAllUpdatesInstalled.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceWPEnableUserNotification.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceWPDontRestartAfterInstall.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.teWPDeferRestart.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceWPDeferRestart.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceWPPromptBeforeRestart.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceWPActionAuto.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.teWPDeferUpdates.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceWPActionDisabled.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceWPActionPrompt.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceWPDeferUpdates.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.teWPDetectionDays.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceWPEnabled.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceIgnore3rdPartyDrivers.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceIncludeUpdates.Properties)).BeginInit();
            this.SuspendLayout();
            // 
            // groupControl38
            // 
            this.groupControl38.AllowTouchScroll = true;
            this.groupControl38.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right)));
            this.groupControl38.Controls.Add(this.lblRequireEnterprisePlus);
            this.groupControl38.Controls.Add(this.teWULocation);
            this.groupControl38.Controls.Add(this.ceWUUseLocation);
            this.groupControl38.Controls.Add(this.lcWP7);
            this.groupControl38.Controls.Add(this.ceWPFailedCheckAllowRestrictedThinKiosk);
            this.groupControl38.Controls.Add(this.ceWPFailedCheckAllowThinKiosk);
            this.groupControl38.Controls.Add(this.ceWPFailedCheckCloseThinKiosk);
            this.groupControl38.Controls.Add(this.lcWP6);
            this.groupControl38.Controls.Add(this.ceWPNeverPerformedAllowThinKioskRestricted);
            this.groupControl38.Controls.Add(this.ceWPNeverPerformedAllowThinKiosk);
            this.groupControl38.Controls.Add(this.ceWPNeverPerformedCloseThinKiosk);
            this.groupControl38.Controls.Add(this.sbWPEditNeverPerformedUpdateCheck);
            this.groupControl38.Controls.Add(this.ceWPDisplayOnNeverPerformedUpdateCheck);
            this.groupControl38.Controls.Add(this.sbWPEditFailedUpdateCheck);
            this.groupControl38.Controls.Add(this.lcWP5);
            this.groupControl38.Controls.Add(this.teWPDisplayOnFailedUpdateCheck);
            this.groupControl38.Controls.Add(this.ceWPDisplayOnFailedUpdateCheck);
            this.groupControl38.Controls.Add(this.gbWPInstallAction);
            this.groupControl38.Controls.Add(this.lcWP2);
            this.groupControl38.Controls.Add(this.teWPDetectionDays);
            this.groupControl38.Controls.Add(this.lcWP1);
            this.groupControl38.Controls.Add(this.ceWPEnabled);
            this.groupControl38.Location = new System.Drawing.Point(0, 0);
            this.groupControl38.Name = "groupControl38";
            this.groupControl38.Size = new System.Drawing.Size(859, 818);
            this.groupControl38.TabIndex = 0;
            this.groupControl38.Text = "Windows Patch Management:";
            // 
            // lblRequireEnterprisePlus
            // 
            this.lblRequireEnterprisePlus.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.lblRequireEnterprisePlus.Location = new System.Drawing.Point(660, 27);
            this.lblRequireEnterprisePlus.Name = "lblRequireEnterprisePlus";
            this.lblRequireEnterprisePlus.Size = new System.Drawing.Size(172, 13);
            this.lblRequireEnterprisePlus.TabIndex = 1;
            this.lblRequireEnterprisePlus.Text = "* requires an Enterprise Plus license";
            // 
            // teWULocation
            // 
            this.teWULocation.Enabled = false;
            this.teWULocation.Location = new System.Drawing.Point(258, 49);
            this.teWULocation.Name = "teWULocation";
            this.teWULocation.Properties.Mask.EditMask = "(http|https)://([a-zA-Z0-9.]|%[0-9A-Za-z]|/|:[0-9]?)*";
            this.teWULocation.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.RegEx;
            this.teWULocation.Size = new System.Drawing.Size(407, 20);
            this.teWULocation.TabIndex = 3;
            this.teWULocation.ToolTip = "Just type http: or https: and the form will populate for you automatically";
            // 
            // ceWUUseLocation
            // 
            this.ceWUUseLocation.Enabled = false;
            this.ceWUUseLocation.Location = new System.Drawing.Point(45, 49);
            this.ceWUUseLocation.Name = "ceWUUseLocation";
            this.ceWUUseLocation.Properties.Caption = "Use alternate Windows Update server:";
            this.ceWUUseLocation.Size = new System.Drawing.Size(207, 19);
            this.ceWUUseLocation.TabIndex = 2;
            this.ceWUUseLocation.CheckedChanged += new System.EventHandler(this.ceWUUseLocation_CheckedChanged);
            // 
            // lcWP7
            // 
            this.lcWP7.Enabled = false;
            this.lcWP7.Location = new System.Drawing.Point(91, 268);
            this.lcWP7.Name = "lcWP7";
            this.lcWP7.Size = new System.Drawing.Size(139, 13);
            this.lcWP7.TabIndex = 17;
            this.lcWP7.Text = "After displaying the message";
            // 
            // ceWPFailedCheckAllowRestrictedThinKiosk
            // 
            this.ceWPFailedCheckAllowRestrictedThinKiosk.Enabled = false;
            this.ceWPFailedCheckAllowRestrictedThinKiosk.Location = new System.Drawing.Point(378, 287);
            this.ceWPFailedCheckAllowRestrictedThinKiosk.Name = "ceWPFailedCheckAllowRestrictedThinKiosk";
            this.ceWPFailedCheckAllowRestrictedThinKiosk.Properties.Caption = "Allow %PROD_NAME% to continue (no application access)";
            this.ceWPFailedCheckAllowRestrictedThinKiosk.Properties.CheckStyle = ((DevExpress.XtraEditors.Controls.CheckStyles)(-1));
            this.ceWPFailedCheckAllowRestrictedThinKiosk.Properties.RadioGroupIndex = 2;
            this.ceWPFailedCheckAllowRestrictedThinKiosk.Size = new System.Drawing.Size(269, 19);
            this.ceWPFailedCheckAllowRestrictedThinKiosk.TabIndex = 20;
            this.ceWPFailedCheckAllowRestrictedThinKiosk.TabStop = false;
            // 
            // ceWPFailedCheckAllowThinKiosk
            // 
            this.ceWPFailedCheckAllowThinKiosk.Enabled = false;
            this.ceWPFailedCheckAllowThinKiosk.Location = new System.Drawing.Point(215, 287);
            this.ceWPFailedCheckAllowThinKiosk.Name = "ceWPFailedCheckAllowThinKiosk";
            this.ceWPFailedCheckAllowThinKiosk.Properties.Caption = "Allow %PROD_NAME% to continue";
            this.ceWPFailedCheckAllowThinKiosk.Properties.CheckStyle = ((DevExpress.XtraEditors.Controls.CheckStyles)(-1));
            this.ceWPFailedCheckAllowThinKiosk.Properties.RadioGroupIndex = 2;
            this.ceWPFailedCheckAllowThinKiosk.Size = new System.Drawing.Size(157, 19);
            this.ceWPFailedCheckAllowThinKiosk.TabIndex = 19;
            this.ceWPFailedCheckAllowThinKiosk.TabStop = false;
            // 
            // ceWPFailedCheckCloseThinKiosk
            // 
            this.ceWPFailedCheckCloseThinKiosk.Enabled = false;
            this.ceWPFailedCheckCloseThinKiosk.Location = new System.Drawing.Point(109, 287);
            this.ceWPFailedCheckCloseThinKiosk.Name = "ceWPFailedCheckCloseThinKiosk";
            this.ceWPFailedCheckCloseThinKiosk.Properties.Caption = "Close %PROD_NAME%";
            this.ceWPFailedCheckCloseThinKiosk.Properties.CheckStyle = ((DevExpress.XtraEditors.Controls.CheckStyles)(-1));
            this.ceWPFailedCheckCloseThinKiosk.Properties.RadioGroupIndex = 2;
            this.ceWPFailedCheckCloseThinKiosk.Size = new System.Drawing.Size(100, 19);
            this.ceWPFailedCheckCloseThinKiosk.TabIndex = 18;
            this.ceWPFailedCheckCloseThinKiosk.TabStop = false;
            // 
            // lcWP6
            // 
            this.lcWP6.Enabled = false;
            this.lcWP6.Location = new System.Drawing.Point(91, 159);
            this.lcWP6.Name = "lcWP6";
            this.lcWP6.Size = new System.Drawing.Size(139, 13);
            this.lcWP6.TabIndex = 9;
            this.lcWP6.Text = "After displaying the message";
            // 
            // ceWPNeverPerformedAllowThinKioskRestricted
            // 
            this.ceWPNeverPerformedAllowThinKioskRestricted.Enabled = false;
            this.ceWPNeverPerformedAllowThinKioskRestricted.Location = new System.Drawing.Point(378, 178);
            this.ceWPNeverPerformedAllowThinKioskRestricted.Name = "ceWPNeverPerformedAllowThinKioskRestricted";
            this.ceWPNeverPerformedAllowThinKioskRestricted.Properties.Caption = "Allow %PROD_NAME% to continue (no application access)";
            this.ceWPNeverPerformedAllowThinKioskRestricted.Properties.CheckStyle = ((DevExpress.XtraEditors.Controls.CheckStyles)(-1));
            this.ceWPNeverPerformedAllowThinKioskRestricted.Properties.RadioGroupIndex = 3;
            this.ceWPNeverPerformedAllowThinKioskRestricted.Size = new System.Drawing.Size(269, 19);
            this.ceWPNeverPerformedAllowThinKioskRestricted.TabIndex = 12;
            this.ceWPNeverPerformedAllowThinKioskRestricted.TabStop = false;
            // 
            // ceWPNeverPerformedAllowThinKiosk
            // 
            this.ceWPNeverPerformedAllowThinKiosk.Enabled = false;
            this.ceWPNeverPerformedAllowThinKiosk.Location = new System.Drawing.Point(215, 178);
            this.ceWPNeverPerformedAllowThinKiosk.Name = "ceWPNeverPerformedAllowThinKiosk";
            this.ceWPNeverPerformedAllowThinKiosk.Properties.Caption = "Allow %PROD_NAME% to continue";
            this.ceWPNeverPerformedAllowThinKiosk.Properties.CheckStyle = ((DevExpress.XtraEditors.Controls.CheckStyles)(-1));
            this.ceWPNeverPerformedAllowThinKiosk.Properties.RadioGroupIndex = 3;
            this.ceWPNeverPerformedAllowThinKiosk.Size = new System.Drawing.Size(157, 19);
            this.ceWPNeverPerformedAllowThinKiosk.TabIndex = 11;
            this.ceWPNeverPerformedAllowThinKiosk.TabStop = false;
            // 
            // ceWPNeverPerformedCloseThinKiosk
            // 
            this.ceWPNeverPerformedCloseThinKiosk.Enabled = false;
            this.ceWPNeverPerformedCloseThinKiosk.Location = new System.Drawing.Point(109, 178);
            this.ceWPNeverPerformedCloseThinKiosk.Name = "ceWPNeverPerformedCloseThinKiosk";
            this.ceWPNeverPerformedCloseThinKiosk.Properties.Caption = "Close %PROD_NAME%";
            this.ceWPNeverPerformedCloseThinKiosk.Properties.CheckStyle = ((DevExpress.XtraEditors.Controls.CheckStyles)(-1));
            this.ceWPNeverPerformedCloseThinKiosk.Properties.RadioGroupIndex = 3;
            this.ceWPNeverPerformedCloseThinKiosk.Size = new System.Drawing.Size(100, 19);
            this.ceWPNeverPerformedCloseThinKiosk.TabIndex = 10;
            this.ceWPNeverPerformedCloseThinKiosk.TabStop = false;
            // 
            // sbWPEditNeverPerformedUpdateCheck
            // 
            this.sbWPEditNeverPerformedUpdateCheck.Enabled = false;
            this.sbWPEditNeverPerformedUpdateCheck.Location = new System.Drawing.Point(91, 126);
            this.sbWPEditNeverPerformedUpdateCheck.Name = "sbWPEditNeverPerformedUpdateCheck";
            this.sbWPEditNeverPerformedUpdateCheck.Size = new System.Drawing.Size(109, 23);
            this.sbWPEditNeverPerformedUpdateCheck.TabIndex = 8;
            this.sbWPEditNeverPerformedUpdateCheck.Text = "Edit Message";
            this.sbWPEditNeverPerformedUpdateCheck.Click += new System.EventHandler(this.sbWPEditNeverPerformedUpdateCheck_Click);
            // 
            // ceWPDisplayOnNeverPerformedUpdateCheck
            // 
            this.ceWPDisplayOnNeverPerformedUpdateCheck.Enabled = false;
            this.ceWPDisplayOnNeverPerformedUpdateCheck.Location = new System.Drawing.Point(60, 101);
            this.ceWPDisplayOnNeverPerformedUpdateCheck.Name = "ceWPDisplayOnNeverPerformedUpdateCheck";
            this.ceWPDisplayOnNeverPerformedUpdateCheck.Properties.Caption = "Display the following message if %PROD_NAME% has never performed a Windows Update" +
    " check";
            this.ceWPDisplayOnNeverPerformedUpdateCheck.Size = new System.Drawing.Size(449, 19);
            this.ceWPDisplayOnNeverPerformedUpdateCheck.TabIndex = 7;
            this.ceWPDisplayOnNeverPerformedUpdateCheck.CheckedChanged += new System.EventHandler(this.ceWPDisplayOnNeverPerformedUpdateCheck_CheckedChanged);
            // 
            // sbWPEditFailedUpdateCheck
            // 
            this.sbWPEditFailedUpdateCheck.Enabled = false;
            this.sbWPEditFailedUpdateCheck.Location = new System.Drawing.Point(91, 236);
            this.sbWPEditFailedUpdateCheck.Name = "sbWPEditFailedUpdateCheck";
            this.sbWPEditFailedUpdateCheck.Size = new System.Drawing.Size(109, 23);
            this.sbWPEditFailedUpdateCheck.TabIndex = 16;
            this.sbWPEditFailedUpdateCheck.Text = "Edit Message";
            this.sbWPEditFailedUpdateCheck.Click += new System.EventHandler(this.sbWPEditFailedUpdateCheck_Click);
            // 
            // lcWP5
            // 
            this.lcWP5.Enabled = false;
            this.lcWP5.Location = new System.Drawing.Point(582, 214);
            this.lcWP5.Name = "lcWP5";
            this.lcWP5.Size = new System.Drawing.Size(31, 13);
            this.lcWP5.TabIndex = 15;
            this.lcWP5.Text = "(days)";
            // 
            // teWPDisplayOnFailedUpdateCheck
            // 
            this.teWPDisplayOnFailedUpdateCheck.Enabled = false;
            this.teWPDisplayOnFailedUpdateCheck.Location = new System.Drawing.Point(515, 211);
            this.teWPDisplayOnFailedUpdateCheck.Name = "teWPDisplayOnFailedUpdateCheck";
            this.teWPDisplayOnFailedUpdateCheck.Properties.Mask.EditMask = "n0";
            this.teWPDisplayOnFailedUpdateCheck.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.Numeric;
            this.teWPDisplayOnFailedUpdateCheck.Size = new System.Drawing.Size(61, 20);
            this.teWPDisplayOnFailedUpdateCheck.TabIndex = 14;
            // 
            // ceWPDisplayOnFailedUpdateCheck
            // 
            this.ceWPDisplayOnFailedUpdateCheck.Enabled = false;
            this.ceWPDisplayOnFailedUpdateCheck.Location = new System.Drawing.Point(60, 211);
            this.ceWPDisplayOnFailedUpdateCheck.Name = "ceWPDisplayOnFailedUpdateCheck";
            this.ceWPDisplayOnFailedUpdateCheck.Properties.Caption = "Display the following message if %PROD_NAME% cannot perform a Windows Update chec" +
    "k within";
            this.ceWPDisplayOnFailedUpdateCheck.Size = new System.Drawing.Size(449, 19);
            this.ceWPDisplayOnFailedUpdateCheck.TabIndex = 13;
            this.ceWPDisplayOnFailedUpdateCheck.CheckedChanged += new System.EventHandler(this.ceWPDisplayOnFailedUpdateCheck_CheckedChanged);
            // 
            // gbWPInstallAction
            // 
            this.gbWPInstallAction.Controls.Add(this.teWPDeferPromptRestart);
            this.gbWPInstallAction.Controls.Add(this.lcWP8);
            this.gbWPInstallAction.Controls.Add(this.ceWPDeferPromptRestart);
            this.gbWPInstallAction.Controls.Add(this.pcWPUserNotication);
            this.gbWPInstallAction.Controls.Add(this.ceWPEnableUserNotification);
            this.gbWPInstallAction.Controls.Add(this.ceWPDontRestartAfterInstall);
            this.gbWPInstallAction.Controls.Add(this.teWPDeferRestart);
            this.gbWPInstallAction.Controls.Add(this.lcWP3);
            this.gbWPInstallAction.Controls.Add(this.ceWPDeferRestart);
            this.gbWPInstallAction.Controls.Add(this.ceWPPromptBeforeRestart);
            this.gbWPInstallAction.Controls.Add(this.ceWPActionAuto);
            this.gbWPInstallAction.Controls.Add(this.teWPDeferUpdates);
            this.gbWPInstallAction.Controls.Add(this.ceWPActionDisabled);
            this.gbWPInstallAction.Controls.Add(this.lcWP4);
            this.gbWPInstallAction.Controls.Add(this.ceWPActionPrompt);
            this.gbWPInstallAction.Controls.Add(this.ceWPDeferUpdates);
            this.gbWPInstallAction.Enabled = false;
            this.gbWPInstallAction.Location = new System.Drawing.Point(45, 315);
            this.gbWPInstallAction.Name = "gbWPInstallAction";
            this.gbWPInstallAction.Size = new System.Drawing.Size(620, 498);
            this.gbWPInstallAction.TabIndex = 21;
            this.gbWPInstallAction.TabStop = false;
            this.gbWPInstallAction.Text = "Install Action";
            // 
            // teWPDeferPromptRestart
            // 
            this.teWPDeferPromptRestart.Enabled = false;
            this.teWPDeferPromptRestart.Location = new System.Drawing.Point(466, 149);
            this.teWPDeferPromptRestart.Name = "teWPDeferPromptRestart";
            this.teWPDeferPromptRestart.Properties.Mask.EditMask = "n0";
            this.teWPDeferPromptRestart.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.Numeric;
            this.teWPDeferPromptRestart.Size = new System.Drawing.Size(61, 20);
            this.teWPDeferPromptRestart.TabIndex = 11;
            // 
            // lcWP8
            // 
            this.lcWP8.Enabled = false;
            this.lcWP8.Location = new System.Drawing.Point(533, 152);
            this.lcWP8.Name = "lcWP8";
            this.lcWP8.Size = new System.Drawing.Size(25, 13);
            this.lcWP8.TabIndex = 12;
            this.lcWP8.Text = "times";
            // 
            // ceWPDeferPromptRestart
            // 
            this.ceWPDeferPromptRestart.Enabled = false;
            this.ceWPDeferPromptRestart.Location = new System.Drawing.Point(315, 149);
            this.ceWPDeferPromptRestart.Name = "ceWPDeferPromptRestart";
            this.ceWPDeferPromptRestart.Properties.Caption = "Restart can be deferred";
            this.ceWPDeferPromptRestart.Size = new System.Drawing.Size(139, 19);
            this.ceWPDeferPromptRestart.TabIndex = 10;
            this.ceWPDeferPromptRestart.CheckedChanged += new System.EventHandler(this.ceWPDeferPromptRestart_CheckedChanged);
            // 
            // pcWPUserNotication
            // 
            this.pcWPUserNotication.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder;
            this.pcWPUserNotication.Controls.Add(this.sbIncludeList);
            this.pcWPUserNotication.Controls.Add(this.ceIgnore3rdPartyDrivers);
            this.pcWPUserNotication.Controls.Add(this.ceIncludeUpdates);
            this.pcWPUserNotication.Controls.Add(this.ceIgnoreUpdates);
            this.pcWPUserNotication.Controls.Add(this.sbIgnoreList);
            this.pcWPUserNotication.Controls.Add(this.teDefinitionUpdatesOlderThan);
            this.pcWPUserNotication.Controls.Add(this.lcWP10);
            this.pcWPUserNotication.Controls.Add(this.ceDefinitionUpdatesOlderThan);
            this.pcWPUserNotication.Controls.Add(this.teUpdatesOlderThan);
            this.pcWPUserNotication.Controls.Add(this.lcWP9);
            this.pcWPUserNotication.Controls.Add(this.ceUpdatesOlderThan);
            this.pcWPUserNotication.Controls.Add(this.labelControl52);
            this.pcWPUserNotication.Controls.Add(this.ceWPUserNotificationAllowRestrictedThinKiosk);
            this.pcWPUserNotication.Controls.Add(this.ceWPUserNotificationAllowThinKiosk);
            this.pcWPUserNotication.Controls.Add(this.ceWPUserNotificationCloseThinKiosk);
            this.pcWPUserNotication.Controls.Add(this.sbWPEditUserNotification);
            this.pcWPUserNotication.Controls.Add(this.ceWPSelectedUpdatesInstalled);
            this.pcWPUserNotication.Controls.Add(this.cbWPViewUpdateList);
            this.pcWPUserNotication.Controls.Add(this.ceWPAllUpdatesInstalled);
            this.pcWPUserNotication.Controls.Add(this.labelControl53);
            this.pcWPUserNotication.Enabled = false;
            this.pcWPUserNotication.Location = new System.Drawing.Point(30, 214);
            this.pcWPUserNotication.Name = "pcWPUserNotication";
            this.pcWPUserNotication.Size = new System.Drawing.Size(590, 278);
            this.pcWPUserNotication.TabIndex = 15;
            // 
            // ceIgnoreUpdates
            // 
            this.ceIgnoreUpdates.Enabled = false;
            this.ceIgnoreUpdates.Location = new System.Drawing.Point(63, 81);
            this.ceIgnoreUpdates.Name = "ceIgnoreUpdates";
            this.ceIgnoreUpdates.Properties.AutoWidth = true;
            this.ceIgnoreUpdates.Properties.Caption = "Ignore the following updates";
            this.ceIgnoreUpdates.Size = new System.Drawing.Size(160, 19);
            this.ceIgnoreUpdates.TabIndex = 7;
            this.ceIgnoreUpdates.CheckedChanged += new System.EventHandler(this.ceIgnoreUpdates_CheckedChanged);
            // 
            // sbIgnoreList
            // 
            this.sbIgnoreList.Enabled = false;
            this.sbIgnoreList.Location = new System.Drawing.Point(254, 79);
            this.sbIgnoreList.Name = "sbIgnoreList";
            this.sbIgnoreList.Size = new System.Drawing.Size(109, 23);
            this.sbIgnoreList.TabIndex = 8;
            this.sbIgnoreList.Text = "View ignore list";
            this.sbIgnoreList.Click += new System.EventHandler(this.sbIgnoreList_Click);
            // 
            // teDefinitionUpdatesOlderThan
            // 
            this.teDefinitionUpdatesOlderThan.Enabled = false;
            this.teDefinitionUpdatesOlderThan.Location = new System.Drawing.Point(254, 56);
            this.teDefinitionUpdatesOlderThan.Name = "teDefinitionUpdatesOlderThan";
            this.teDefinitionUpdatesOlderThan.Properties.Mask.EditMask = "n0";
            this.teDefinitionUpdatesOlderThan.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.Numeric;
            this.teDefinitionUpdatesOlderThan.Size = new System.Drawing.Size(61, 20);
            this.teDefinitionUpdatesOlderThan.TabIndex = 5;
            // 
            // lcWP10
            // 
            this.lcWP10.Enabled = false;
            this.lcWP10.Location = new System.Drawing.Point(321, 59);
            this.lcWP10.Name = "lcWP10";
            this.lcWP10.Size = new System.Drawing.Size(23, 13);
            this.lcWP10.TabIndex = 6;
            this.lcWP10.Text = "days";
            // 
            // ceDefinitionUpdatesOlderThan
            // 
            this.ceDefinitionUpdatesOlderThan.Enabled = false;
            this.ceDefinitionUpdatesOlderThan.Location = new System.Drawing.Point(63, 56);
            this.ceDefinitionUpdatesOlderThan.Name = "ceDefinitionUpdatesOlderThan";
            this.ceDefinitionUpdatesOlderThan.Properties.AutoWidth = true;
            this.ceDefinitionUpdatesOlderThan.Properties.Caption = "Only definition updates older than";
            this.ceDefinitionUpdatesOlderThan.Size = new System.Drawing.Size(185, 19);
            this.ceDefinitionUpdatesOlderThan.TabIndex = 4;
            this.ceDefinitionUpdatesOlderThan.CheckedChanged += new System.EventHandler(this.ceDefinitionUpdatesOlderThan_CheckedChanged);
            // 
            // teUpdatesOlderThan
            // 
            this.teUpdatesOlderThan.Enabled = false;
            this.teUpdatesOlderThan.Location = new System.Drawing.Point(206, 31);
            this.teUpdatesOlderThan.Name = "teUpdatesOlderThan";
            this.teUpdatesOlderThan.Properties.Mask.EditMask = "n0";
            this.teUpdatesOlderThan.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.Numeric;
            this.teUpdatesOlderThan.Size = new System.Drawing.Size(61, 20);
            this.teUpdatesOlderThan.TabIndex = 2;
            // 
            // lcWP9
            // 
            this.lcWP9.Enabled = false;
            this.lcWP9.Location = new System.Drawing.Point(273, 34);
            this.lcWP9.Name = "lcWP9";
            this.lcWP9.Size = new System.Drawing.Size(23, 13);
            this.lcWP9.TabIndex = 3;
            this.lcWP9.Text = "days";
            // 
            // ceUpdatesOlderThan
            // 
            this.ceUpdatesOlderThan.Enabled = false;
            this.ceUpdatesOlderThan.Location = new System.Drawing.Point(63, 31);
            this.ceUpdatesOlderThan.Name = "ceUpdatesOlderThan";
            this.ceUpdatesOlderThan.Properties.AutoWidth = true;
            this.ceUpdatesOlderThan.Properties.Caption = "Only updates older than";
            this.ceUpdatesOlderThan.Size = new System.Drawing.Size(138, 19);
            this.ceUpdatesOlderThan.TabIndex = 1;
            this.ceUpdatesOlderThan.CheckedChanged += new System.EventHandler(this.ceUpdatesOlderThan_CheckedChanged);
            // 
            // labelControl52
            // 
            this.labelControl52.Location = new System.Drawing.Point(49, 233);
            this.labelControl52.Name = "labelControl52";
            this.labelControl52.Size = new System.Drawing.Size(178, 13);
            this.labelControl52.TabIndex = 13;
            this.labelControl52.Text = "If the enabled conditions are not met";
            // 
            // ceWPUserNotificationAllowRestrictedThinKiosk
            // 
            this.ceWPUserNotificationAllowRestrictedThinKiosk.Location = new System.Drawing.Point(321, 252);
            this.ceWPUserNotificationAllowRestrictedThinKiosk.Name = "ceWPUserNotificationAllowRestrictedThinKiosk";
            this.ceWPUserNotificationAllowRestrictedThinKiosk.Properties.Caption = "Allow %PROD_NAME% to continue (no application access)";
            this.ceWPUserNotificationAllowRestrictedThinKiosk.Properties.CheckStyle = ((DevExpress.XtraEditors.Controls.CheckStyles)(-1));
            this.ceWPUserNotificationAllowRestrictedThinKiosk.Properties.RadioGroupIndex = 4;
            this.ceWPUserNotificationAllowRestrictedThinKiosk.Size = new System.Drawing.Size(263, 19);
            this.ceWPUserNotificationAllowRestrictedThinKiosk.TabIndex = 16;
            this.ceWPUserNotificationAllowRestrictedThinKiosk.TabStop = false;
            // 
            // ceWPUserNotificationAllowThinKiosk
            // 
            this.ceWPUserNotificationAllowThinKiosk.Location = new System.Drawing.Point(158, 252);
            this.ceWPUserNotificationAllowThinKiosk.Name = "ceWPUserNotificationAllowThinKiosk";
            this.ceWPUserNotificationAllowThinKiosk.Properties.Caption = "Allow %PROD_NAME% to continue";
            this.ceWPUserNotificationAllowThinKiosk.Properties.CheckStyle = ((DevExpress.XtraEditors.Controls.CheckStyles)(-1));
            this.ceWPUserNotificationAllowThinKiosk.Properties.RadioGroupIndex = 4;
            this.ceWPUserNotificationAllowThinKiosk.Size = new System.Drawing.Size(157, 19);
            this.ceWPUserNotificationAllowThinKiosk.TabIndex = 15;
            this.ceWPUserNotificationAllowThinKiosk.TabStop = false;
            // 
            // ceWPUserNotificationCloseThinKiosk
            // 
            this.ceWPUserNotificationCloseThinKiosk.Location = new System.Drawing.Point(52, 252);
            this.ceWPUserNotificationCloseThinKiosk.Name = "ceWPUserNotificationCloseThinKiosk";
            this.ceWPUserNotificationCloseThinKiosk.Properties.Caption = "Close %PROD_NAME%";
            this.ceWPUserNotificationCloseThinKiosk.Properties.CheckStyle = ((DevExpress.XtraEditors.Controls.CheckStyles)(-1));
            this.ceWPUserNotificationCloseThinKiosk.Properties.RadioGroupIndex = 4;
            this.ceWPUserNotificationCloseThinKiosk.Size = new System.Drawing.Size(100, 19);
            this.ceWPUserNotificationCloseThinKiosk.TabIndex = 14;
            this.ceWPUserNotificationCloseThinKiosk.TabStop = false;
            // 
            // sbWPEditUserNotification
            // 
            this.sbWPEditUserNotification.Location = new System.Drawing.Point(49, 204);
            this.sbWPEditUserNotification.Name = "sbWPEditUserNotification";
            this.sbWPEditUserNotification.Size = new System.Drawing.Size(109, 23);
            this.sbWPEditUserNotification.TabIndex = 12;
            this.sbWPEditUserNotification.Text = "Edit Message";
            this.sbWPEditUserNotification.Click += new System.EventHandler(this.sbWPEditUserNotification_Click);
            // 
            // ceWPSelectedUpdatesInstalled
            // 
            this.ceWPSelectedUpdatesInstalled.Location = new System.Drawing.Point(36, 158);
            this.ceWPSelectedUpdatesInstalled.Name = "ceWPSelectedUpdatesInstalled";
            this.ceWPSelectedUpdatesInstalled.Properties.Caption = "The below updates must also be installed";
            this.ceWPSelectedUpdatesInstalled.Size = new System.Drawing.Size(223, 19);
            this.ceWPSelectedUpdatesInstalled.TabIndex = 9;
            this.ceWPSelectedUpdatesInstalled.CheckedChanged += new System.EventHandler(this.ceWPSelectedUpdatesInstalled_CheckedChanged);
            // 
            // cbWPViewUpdateList
            // 
            this.cbWPViewUpdateList.Enabled = false;
            this.cbWPViewUpdateList.Location = new System.Drawing.Point(265, 156);
            this.cbWPViewUpdateList.Name = "cbWPViewUpdateList";
            this.cbWPViewUpdateList.Size = new System.Drawing.Size(109, 23);
            this.cbWPViewUpdateList.TabIndex = 10;
            this.cbWPViewUpdateList.Text = "View update list";
            this.cbWPViewUpdateList.Click += new System.EventHandler(this.cbWPViewUpdateList_Click);
            // 
            // ceWPAllUpdatesInstalled
            // 
            this.ceWPAllUpdatesInstalled.Location = new System.Drawing.Point(36, 6);
            this.ceWPAllUpdatesInstalled.Name = "ceWPAllUpdatesInstalled";
            this.ceWPAllUpdatesInstalled.Properties.Caption = "All available automatic updates must be installed";
            this.ceWPAllUpdatesInstalled.Size = new System.Drawing.Size(261, 19);
            this.ceWPAllUpdatesInstalled.TabIndex = 0;
            this.ceWPAllUpdatesInstalled.CheckedChanged += new System.EventHandler(this.ceWPAllUpdatesInstalled_CheckedChanged);
            // 
            // labelControl53
            // 
            this.labelControl53.Location = new System.Drawing.Point(36, 185);
            this.labelControl53.Name = "labelControl53";
            this.labelControl53.Size = new System.Drawing.Size(471, 13);
            this.labelControl53.TabIndex = 11;
            this.labelControl53.Text = "If any of the above conditions are not satisifed the following message will be di" +
    "splayed to the user";
            // 
            // ceWPEnableUserNotification
            // 
            this.ceWPEnableUserNotification.Enabled = false;
            this.ceWPEnableUserNotification.Location = new System.Drawing.Point(46, 197);
            this.ceWPEnableUserNotification.Name = "ceWPEnableUserNotification";
            this.ceWPEnableUserNotification.Properties.Appearance.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(235)))), ((int)(((byte)(236)))), ((int)(((byte)(239)))));
            this.ceWPEnableUserNotification.Properties.Appearance.Options.UseBackColor = true;
            this.ceWPEnableUserNotification.Properties.Caption = "Enable user notification";
            this.ceWPEnableUserNotification.Size = new System.Drawing.Size(134, 19);
            this.ceWPEnableUserNotification.TabIndex = 14;
            this.ceWPEnableUserNotification.CheckedChanged += new System.EventHandler(this.ceWPEnableUserNotification_CheckedChanged);
            // 
            // ceWPDontRestartAfterInstall
            // 
            this.ceWPDontRestartAfterInstall.Enabled = false;
            this.ceWPDontRestartAfterInstall.Location = new System.Drawing.Point(46, 45);
            this.ceWPDontRestartAfterInstall.Name = "ceWPDontRestartAfterInstall";
            this.ceWPDontRestartAfterInstall.Properties.Caption = "Don\'t restart after installation";
            this.ceWPDontRestartAfterInstall.Size = new System.Drawing.Size(170, 19);
            this.ceWPDontRestartAfterInstall.TabIndex = 1;
            this.ceWPDontRestartAfterInstall.CheckedChanged += new System.EventHandler(this.ceWPDontRestartAfterInstall_CheckedChanged);
            // 
            // teWPDeferRestart
            // 
            this.teWPDeferRestart.Enabled = false;
            this.teWPDeferRestart.Location = new System.Drawing.Point(207, 95);
            this.teWPDeferRestart.Name = "teWPDeferRestart";
            this.teWPDeferRestart.Properties.Mask.EditMask = "n0";
            this.teWPDeferRestart.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.Numeric;
            this.teWPDeferRestart.Size = new System.Drawing.Size(61, 20);
            this.teWPDeferRestart.TabIndex = 4;
            // 
            // lcWP3
            // 
            this.lcWP3.Enabled = false;
            this.lcWP3.Location = new System.Drawing.Point(274, 98);
            this.lcWP3.Name = "lcWP3";
            this.lcWP3.Size = new System.Drawing.Size(25, 13);
            this.lcWP3.TabIndex = 5;
            this.lcWP3.Text = "times";
            // 
            // ceWPDeferRestart
            // 
            this.ceWPDeferRestart.Enabled = false;
            this.ceWPDeferRestart.Location = new System.Drawing.Point(64, 95);
            this.ceWPDeferRestart.Name = "ceWPDeferRestart";
            this.ceWPDeferRestart.Properties.Caption = "Restart can be deferred";
            this.ceWPDeferRestart.Size = new System.Drawing.Size(137, 19);
            this.ceWPDeferRestart.TabIndex = 3;
            this.ceWPDeferRestart.CheckedChanged += new System.EventHandler(this.ceWPDeferRestart_CheckedChanged);
            // 
            // ceWPPromptBeforeRestart
            // 
            this.ceWPPromptBeforeRestart.Enabled = false;
            this.ceWPPromptBeforeRestart.Location = new System.Drawing.Point(46, 70);
            this.ceWPPromptBeforeRestart.Name = "ceWPPromptBeforeRestart";
            this.ceWPPromptBeforeRestart.Properties.Caption = "Prompt user before restarting";
            this.ceWPPromptBeforeRestart.Size = new System.Drawing.Size(170, 19);
            this.ceWPPromptBeforeRestart.TabIndex = 2;
            this.ceWPPromptBeforeRestart.CheckedChanged += new System.EventHandler(this.ceWPPromptBeforeRestart_CheckedChanged);
            // 
            // ceWPActionAuto
            // 
            this.ceWPActionAuto.Location = new System.Drawing.Point(30, 20);
            this.ceWPActionAuto.Name = "ceWPActionAuto";
            this.ceWPActionAuto.Properties.Caption = "Automatically install available updates";
            this.ceWPActionAuto.Properties.CheckStyle = ((DevExpress.XtraEditors.Controls.CheckStyles)(-1));
            this.ceWPActionAuto.Properties.RadioGroupIndex = 1;
            this.ceWPActionAuto.Size = new System.Drawing.Size(223, 19);
            this.ceWPActionAuto.TabIndex = 0;
            this.ceWPActionAuto.TabStop = false;
            this.ceWPActionAuto.CheckedChanged += new System.EventHandler(this.ceWPActionAuto_CheckedChanged);
            // 
            // teWPDeferUpdates
            // 
            this.teWPDeferUpdates.Enabled = false;
            this.teWPDeferUpdates.Location = new System.Drawing.Point(197, 149);
            this.teWPDeferUpdates.Name = "teWPDeferUpdates";
            this.teWPDeferUpdates.Properties.Mask.EditMask = "n0";
            this.teWPDeferUpdates.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.Numeric;
            this.teWPDeferUpdates.Size = new System.Drawing.Size(61, 20);
            this.teWPDeferUpdates.TabIndex = 8;
            // 
            // ceWPActionDisabled
            // 
            this.ceWPActionDisabled.Location = new System.Drawing.Point(30, 175);
            this.ceWPActionDisabled.Name = "ceWPActionDisabled";
            this.ceWPActionDisabled.Properties.Caption = "Do not install updates";
            this.ceWPActionDisabled.Properties.CheckStyle = ((DevExpress.XtraEditors.Controls.CheckStyles)(-1));
            this.ceWPActionDisabled.Properties.RadioGroupIndex = 1;
            this.ceWPActionDisabled.Size = new System.Drawing.Size(223, 19);
            this.ceWPActionDisabled.TabIndex = 13;
            this.ceWPActionDisabled.TabStop = false;
            this.ceWPActionDisabled.CheckedChanged += new System.EventHandler(this.ceWPActionDisabled_CheckedChanged);
            // 
            // lcWP4
            // 
            this.lcWP4.Enabled = false;
            this.lcWP4.Location = new System.Drawing.Point(264, 152);
            this.lcWP4.Name = "lcWP4";
            this.lcWP4.Size = new System.Drawing.Size(25, 13);
            this.lcWP4.TabIndex = 9;
            this.lcWP4.Text = "times";
            // 
            // ceWPActionPrompt
            // 
            this.ceWPActionPrompt.Location = new System.Drawing.Point(30, 124);
            this.ceWPActionPrompt.Name = "ceWPActionPrompt";
            this.ceWPActionPrompt.Properties.Caption = "Prompt user to install available updates";
            this.ceWPActionPrompt.Properties.CheckStyle = ((DevExpress.XtraEditors.Controls.CheckStyles)(-1));
            this.ceWPActionPrompt.Properties.RadioGroupIndex = 1;
            this.ceWPActionPrompt.Size = new System.Drawing.Size(223, 19);
            this.ceWPActionPrompt.TabIndex = 6;
            this.ceWPActionPrompt.TabStop = false;
            this.ceWPActionPrompt.CheckedChanged += new System.EventHandler(this.ceWPActionPrompt_CheckedChanged);
            // 
            // ceWPDeferUpdates
            // 
            this.ceWPDeferUpdates.Enabled = false;
            this.ceWPDeferUpdates.Location = new System.Drawing.Point(46, 149);
            this.ceWPDeferUpdates.Name = "ceWPDeferUpdates";
            this.ceWPDeferUpdates.Properties.Caption = "User can defer installation";
            this.ceWPDeferUpdates.Size = new System.Drawing.Size(145, 19);
            this.ceWPDeferUpdates.TabIndex = 7;
            this.ceWPDeferUpdates.CheckedChanged += new System.EventHandler(this.ceWPDeferUpdates_CheckedChanged);
            // 
            // lcWP2
            // 
            this.lcWP2.Enabled = false;
            this.lcWP2.Location = new System.Drawing.Point(301, 78);
            this.lcWP2.Name = "lcWP2";
            this.lcWP2.Size = new System.Drawing.Size(31, 13);
            this.lcWP2.TabIndex = 6;
            this.lcWP2.Text = "(days)";
            // 
            // teWPDetectionDays
            // 
            this.teWPDetectionDays.Enabled = false;
            this.teWPDetectionDays.Location = new System.Drawing.Point(234, 75);
            this.teWPDetectionDays.Name = "teWPDetectionDays";
            this.teWPDetectionDays.Properties.Mask.EditMask = "n0";
            this.teWPDetectionDays.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.Numeric;
            this.teWPDetectionDays.Size = new System.Drawing.Size(61, 20);
            this.teWPDetectionDays.TabIndex = 5;
            // 
            // lcWP1
            // 
            this.lcWP1.Enabled = false;
            this.lcWP1.Location = new System.Drawing.Point(45, 78);
            this.lcWP1.Name = "lcWP1";
            this.lcWP1.Size = new System.Drawing.Size(183, 13);
            this.lcWP1.TabIndex = 4;
            this.lcWP1.Text = "Perform Windows Update check every";
            // 
            // ceWPEnabled
            // 
            this.ceWPEnabled.Location = new System.Drawing.Point(19, 24);
            this.ceWPEnabled.Name = "ceWPEnabled";
            this.ceWPEnabled.Properties.Caption = "Enable Windows Patch Management";
            this.ceWPEnabled.Size = new System.Drawing.Size(206, 19);
            this.ceWPEnabled.TabIndex = 0;
            this.ceWPEnabled.CheckedChanged += new System.EventHandler(this.ceWPEnabled_CheckedChanged);
            // 
            // sbIncludeList
            // 
            this.sbIncludeList.Enabled = false;
            this.sbIncludeList.Location = new System.Drawing.Point(254, 104);
            this.sbIncludeList.Name = "sbIncludeList";
            this.sbIncludeList.Size = new System.Drawing.Size(109, 23);
            this.sbIncludeList.TabIndex = 31;
            this.sbIncludeList.Text = "View include list";
            this.sbIncludeList.Click += new System.EventHandler(this.sbIncludeList_Click);
            // 
            // ceIgnore3rdPartyDrivers
            // 
            this.ceIgnore3rdPartyDrivers.Location = new System.Drawing.Point(63, 133);
            this.ceIgnore3rdPartyDrivers.Name = "ceIgnore3rdPartyDrivers";
            this.ceIgnore3rdPartyDrivers.Properties.AutoWidth = true;
            this.ceIgnore3rdPartyDrivers.Properties.Caption = "Ignore 3rd party driver updates";
            this.ceIgnore3rdPartyDrivers.Size = new System.Drawing.Size(175, 19);
            this.ceIgnore3rdPartyDrivers.TabIndex = 30;
            // 
            // ceIncludeUpdates
            // 
            this.ceIncludeUpdates.Location = new System.Drawing.Point(63, 106);
            this.ceIncludeUpdates.Name = "ceIncludeUpdates";
            this.ceIncludeUpdates.Properties.AutoWidth = true;
            this.ceIncludeUpdates.Properties.Caption = "Only include the following updates";
            this.ceIncludeUpdates.Size = new System.Drawing.Size(186, 19);
            this.ceIncludeUpdates.TabIndex = 29;
            this.ceIncludeUpdates.CheckedChanged += new System.EventHandler(this.ceIncludeUpdates_CheckedChanged);
            // 
            // WindowsPatchManagement
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Category = "Windows Patch Management";
            this.Controls.Add(this.groupControl38);
            this.Name = "WindowsPatchManagement";
            this.Size = new System.Drawing.Size(859, 848);
            ((System.ComponentModel.ISupportInitialize)(this.groupControl38)).EndInit();
            this.groupControl38.ResumeLayout(false);
            this.groupControl38.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.teWULocation.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceWUUseLocation.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceWPFailedCheckAllowRestrictedThinKiosk.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceWPFailedCheckAllowThinKiosk.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceWPFailedCheckCloseThinKiosk.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceWPNeverPerformedAllowThinKioskRestricted.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceWPNeverPerformedAllowThinKiosk.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceWPNeverPerformedCloseThinKiosk.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceWPDisplayOnNeverPerformedUpdateCheck.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.teWPDisplayOnFailedUpdateCheck.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceWPDisplayOnFailedUpdateCheck.Properties)).EndInit();
            this.gbWPInstallAction.ResumeLayout(false);
            this.gbWPInstallAction.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.teWPDeferPromptRestart.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceWPDeferPromptRestart.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.pcWPUserNotication)).EndInit();
            this.pcWPUserNotication.ResumeLayout(false);
            this.pcWPUserNotication.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.ceIgnoreUpdates.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.teDefinitionUpdatesOlderThan.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceDefinitionUpdatesOlderThan.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.teUpdatesOlderThan.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceUpdatesOlderThan.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceWPUserNotificationAllowRestrictedThinKiosk.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceWPUserNotificationAllowThinKiosk.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceWPUserNotificationCloseThinKiosk.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceWPSelectedUpdatesInstalled.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceWPAllUpdatesInstalled.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceWPEnableUserNotification.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceWPDontRestartAfterInstall.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.teWPDeferRestart.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceWPDeferRestart.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceWPPromptBeforeRestart.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceWPActionAuto.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.teWPDeferUpdates.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceWPActionDisabled.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceWPActionPrompt.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceWPDeferUpdates.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.teWPDetectionDays.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceWPEnabled.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceIgnore3rdPartyDrivers.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceIncludeUpdates.Properties)).EndInit();
            this.ResumeLayout(false);

        }

        #endregion


        /// <summary>
        /// Designer-created controls. Those declared internal can be reached from other classes in
        /// the assembly; the private ones, the radio-style CheckEdits and some containers, only
        /// from this class.
        /// </summary>
        private DevExpress.XtraEditors.GroupControl groupControl38;
        internal DevExpress.XtraEditors.LabelControl lblRequireEnterprisePlus;
        internal DevExpress.XtraEditors.TextEdit teWULocation;
        internal DevExpress.XtraEditors.CheckEdit ceWUUseLocation;
        internal DevExpress.XtraEditors.LabelControl lcWP7;
        private DevExpress.XtraEditors.CheckEdit ceWPFailedCheckAllowRestrictedThinKiosk;
        private DevExpress.XtraEditors.CheckEdit ceWPFailedCheckAllowThinKiosk;
        private DevExpress.XtraEditors.CheckEdit ceWPFailedCheckCloseThinKiosk;
        internal DevExpress.XtraEditors.LabelControl lcWP6;
        private DevExpress.XtraEditors.CheckEdit ceWPNeverPerformedAllowThinKioskRestricted;
        private DevExpress.XtraEditors.CheckEdit ceWPNeverPerformedAllowThinKiosk;
        private DevExpress.XtraEditors.CheckEdit ceWPNeverPerformedCloseThinKiosk;
        internal DevExpress.XtraEditors.SimpleButton sbWPEditNeverPerformedUpdateCheck;
        internal DevExpress.XtraEditors.CheckEdit ceWPDisplayOnNeverPerformedUpdateCheck;
        internal DevExpress.XtraEditors.SimpleButton sbWPEditFailedUpdateCheck;
        internal DevExpress.XtraEditors.LabelControl lcWP5;
        internal DevExpress.XtraEditors.TextEdit teWPDisplayOnFailedUpdateCheck;
        internal DevExpress.XtraEditors.CheckEdit ceWPDisplayOnFailedUpdateCheck;
        /// <summary>
        /// Enabled exactly while ceWPEnabled is checked. While it is disabled, every control inside
        /// it, including the install-action radios, reports Enabled as false, and the Enabled
        /// checks in SaveProfile and in the handlers depend on that.
        /// </summary>
        private System.Windows.Forms.GroupBox gbWPInstallAction;
        internal DevExpress.XtraEditors.TextEdit teWPDeferPromptRestart;
        internal DevExpress.XtraEditors.LabelControl lcWP8;
        internal DevExpress.XtraEditors.CheckEdit ceWPDeferPromptRestart;
        /// <summary>
        /// Gates every notification condition. It is enabled only when patch management is on, the
        /// Do not install action is selected and ceWPEnableUserNotification is checked; while it is
        /// off, its children report Enabled as false.
        /// </summary>
        private DevExpress.XtraEditors.PanelControl pcWPUserNotication;
        internal DevExpress.XtraEditors.CheckEdit ceIgnoreUpdates;
        internal DevExpress.XtraEditors.SimpleButton sbIgnoreList;
        internal DevExpress.XtraEditors.TextEdit teDefinitionUpdatesOlderThan;
        internal DevExpress.XtraEditors.LabelControl lcWP10;
        internal DevExpress.XtraEditors.CheckEdit ceDefinitionUpdatesOlderThan;
        internal DevExpress.XtraEditors.TextEdit teUpdatesOlderThan;
        internal DevExpress.XtraEditors.LabelControl lcWP9;
        internal DevExpress.XtraEditors.CheckEdit ceUpdatesOlderThan;
        internal DevExpress.XtraEditors.LabelControl labelControl52;
        private DevExpress.XtraEditors.CheckEdit ceWPUserNotificationAllowRestrictedThinKiosk;
        private DevExpress.XtraEditors.CheckEdit ceWPUserNotificationAllowThinKiosk;
        private DevExpress.XtraEditors.CheckEdit ceWPUserNotificationCloseThinKiosk;
        internal DevExpress.XtraEditors.SimpleButton sbWPEditUserNotification;
        internal DevExpress.XtraEditors.CheckEdit ceWPSelectedUpdatesInstalled;
        internal DevExpress.XtraEditors.SimpleButton cbWPViewUpdateList;
        internal DevExpress.XtraEditors.CheckEdit ceWPAllUpdatesInstalled;
        internal DevExpress.XtraEditors.LabelControl labelControl53;
        internal DevExpress.XtraEditors.CheckEdit ceWPEnableUserNotification;
        internal DevExpress.XtraEditors.CheckEdit ceWPDontRestartAfterInstall;
        internal DevExpress.XtraEditors.TextEdit teWPDeferRestart;
        internal DevExpress.XtraEditors.LabelControl lcWP3;
        internal DevExpress.XtraEditors.CheckEdit ceWPDeferRestart;
        internal DevExpress.XtraEditors.CheckEdit ceWPPromptBeforeRestart;
        private DevExpress.XtraEditors.CheckEdit ceWPActionAuto;
        internal DevExpress.XtraEditors.TextEdit teWPDeferUpdates;
        private DevExpress.XtraEditors.CheckEdit ceWPActionDisabled;
        internal DevExpress.XtraEditors.LabelControl lcWP4;
        private DevExpress.XtraEditors.CheckEdit ceWPActionPrompt;
        internal DevExpress.XtraEditors.CheckEdit ceWPDeferUpdates;
        internal DevExpress.XtraEditors.LabelControl lcWP2;
        internal DevExpress.XtraEditors.TextEdit teWPDetectionDays;
        internal DevExpress.XtraEditors.LabelControl lcWP1;
        internal DevExpress.XtraEditors.CheckEdit ceWPEnabled;
        internal DevExpress.XtraEditors.SimpleButton sbIncludeList;
        internal DevExpress.XtraEditors.CheckEdit ceIgnore3rdPartyDrivers;
        internal DevExpress.XtraEditors.CheckEdit ceIncludeUpdates;

        /// <summary>
        /// Stores the product before InitializeComponent so that it is available to LoadProfile.
        /// Only the note label's visibility depends on the license check; the controls themselves
        /// stay editable for either result.
        /// </summary>
        public WindowsPatchManagement(ProductType product)
        {
            currentProduct = product;
            InitializeComponent();

            // With FullConfiguration available the note is hidden; otherwise it stays visible at
            // the top right, where InitializeComponent placed it.
            if (ProductManager.IsEnabled(currentProduct, ProductCapabilities.FullConfiguration)) 
            { 
                lblRequireEnterprisePlus.Visible = false;
            }

        }

        #region Overrides

        /// <summary>
        /// Copies the WindowsUpdate settings into the controls. Setting Checked raises
        /// CheckedChanged when the value changes, so the order matters: ceWPEnabled is set first,
        /// so that the handlers fired by later assignments already see the master switch and the
        /// enabled state of gbWPInstallAction. Repaired values are reported through
        /// Helper.AddLoadWarning rather than thrown.
        /// </summary>
        public override void LoadProfile(TKProfile tkProfile)
        {
            // Windows Update
            ceWPEnabled.Checked          = tkProfile.EndPointProtection.WindowsUpdate.Enabled;
            // The WSUS flag and address are loaded as a pair, so the check below can compare them.
            ceWUUseLocation.Checked      = tkProfile.EndPointProtection.WindowsUpdate.UseWSUSServer.Enabled;
            teWULocation.Text            = tkProfile.EndPointProtection.WindowsUpdate.UseWSUSServer.Data;

            // A checked alternate server with no address is unchecked here, with a load warning.
            // SaveProfile would otherwise reject the profile: for example, Enabled true with empty
            // Data loads as unchecked.
            if (ceWUUseLocation.Checked && String.IsNullOrEmpty(teWULocation.Text))
            {
                ceWUUseLocation.Checked = false;
                Helper.AddLoadWarning("The alternate Windows Update server location was empty and has been disabled");
            }

            // Shown as plain text; SaveProfile later requires it to parse as a whole number of 1
            // or more.
            teWPDetectionDays.Text                           = tkProfile.EndPointProtection.WindowsUpdate.DetectionDays.ToString();

            ceWPDisplayOnNeverPerformedUpdateCheck.Checked   = tkProfile.EndPointProtection.WindowsUpdate.DisplayOnNeverPerformedCheck;
            // When the body is empty, three default lines are added to the message list reached
            // through tkProfile: a first line with %PROD_NAME% already expanded for
            // currentProduct, a blank line and an instruction line.
            if (tkProfile.EndPointProtection.WindowsUpdate.NeverPerformedCheckMessage.Default.Message.Count == 0)
            {
                tkProfile.EndPointProtection.WindowsUpdate.NeverPerformedCheckMessage.Default.Message.Add(Macros.ExpandMacros("%PROD_NAME% has not not yet performed a Windows Update check.",this.currentProduct));
                tkProfile.EndPointProtection.WindowsUpdate.NeverPerformedCheckMessage.Default.Message.Add(string.Empty);
                tkProfile.EndPointProtection.WindowsUpdate.NeverPerformedCheckMessage.Default.Message.Add("It must perform an Update check before you can continue");
            }
            // Only the Message lines get defaults; Title is never set here. A profile without a
            // title therefore stays untitled, and SaveProfile demands one while this option is
            // active.
            _wmWPNeverPerformedUpdateCheck = tkProfile.EndPointProtection.WindowsUpdate.NeverPerformedCheckMessage.Default;

            // Checks exactly one radio of group 3. Any value other than the three listed falls
            // back to Close, with no load warning.
            switch(tkProfile.EndPointProtection.WindowsUpdate.ContinueAfterNeverPerformedCheck)
            {
                case ContinueAction.Close:
                    ceWPNeverPerformedCloseThinKiosk.Checked = true;
                    break;
                case ContinueAction.AllowThinKiosk:
                    ceWPNeverPerformedAllowThinKiosk.Checked = true;
                    break;
                case ContinueAction.AllowThinKioskRestricted:
                    ceWPNeverPerformedAllowThinKioskRestricted.Checked = true;
                    break;
                default:
                    ceWPNeverPerformedCloseThinKiosk.Checked = true;
                    break;
            }

            // The Enabled flag and the day count load separately. The count is shown even when the
            // option is off, so a value entered earlier survives toggling.
            ceWPDisplayOnFailedUpdateCheck.Checked    = tkProfile.EndPointProtection.WindowsUpdate.DisplayOnFailedUpdateCheck.Enabled;
            teWPDisplayOnFailedUpdateCheck.Text       = tkProfile.EndPointProtection.WindowsUpdate.DisplayOnFailedUpdateCheck.Data.ToString();
            // A four-line default body is added when the failed-check message has no lines, again
            // with only the first line macro-expanded.
            if (tkProfile.EndPointProtection.WindowsUpdate.FailedUpdateCheckMessage.Default.Message.Count == 0)
            {
                tkProfile.EndPointProtection.WindowsUpdate.FailedUpdateCheckMessage.Default.Message.Add(Macros.ExpandMacros("%PROD_NAME% has not been able to check for Windows Updates",this.currentProduct));
                tkProfile.EndPointProtection.WindowsUpdate.FailedUpdateCheckMessage.Default.Message.Add(string.Empty);
                tkProfile.EndPointProtection.WindowsUpdate.FailedUpdateCheckMessage.Default.Message.Add("Please refer to Windows Update for information on how enable ");
                tkProfile.EndPointProtection.WindowsUpdate.FailedUpdateCheckMessage.Default.Message.Add("Windows Update checking.");
            }
            _wmWPFailedUpdateCheck = tkProfile.EndPointProtection.WindowsUpdate.FailedUpdateCheckMessage.Default;

            // Same mapping as the never-performed action, using radio group 2 and the same silent
            // fallback to Close.
            switch (tkProfile.EndPointProtection.WindowsUpdate.ContinueAfterFailedUpdateCheck)
            {
                case ContinueAction.Close:
                    ceWPFailedCheckCloseThinKiosk.Checked = true;
                    break;
                case ContinueAction.AllowThinKiosk:
                    ceWPFailedCheckAllowThinKiosk.Checked = true;
                    break;
                case ContinueAction.AllowThinKioskRestricted:
                    ceWPFailedCheckAllowRestrictedThinKiosk.Checked = true;
                    break;
                default:
                    ceWPFailedCheckCloseThinKiosk.Checked = true;
                    break;
            }

            // Checking one of these radios fires its handler, which enables the matching restart
            // or defer options using the ceWPEnabled value already loaded. An unrecognised action
            // is the only case in this method that both warns and falls back to Disabled.
            switch(tkProfile.EndPointProtection.WindowsUpdate.InstallAction)
            {
                case WindowsPatchingInstallationAction.Automatic:
                    ceWPActionAuto.Checked = true;
                    break;
                case WindowsPatchingInstallationAction.Prompt:
                    ceWPActionPrompt.Checked = true;
                    break;
                case WindowsPatchingInstallationAction.Disabled:
                    ceWPActionDisabled.Checked = true;
                    break;
                default:
                    Helper.AddLoadWarning("The Windows Patching install action was invalid and has been set to disabled");
                    ceWPActionDisabled.Checked = true;
                    break;
            }

            // These are loaded after the action radio. Their own handlers then refine the enabled
            // states that the action handler set; for example, checking
            // ceWPDontRestartAfterInstall turns the prompt and defer options off again.
            ceWPDontRestartAfterInstall.Checked          = tkProfile.EndPointProtection.WindowsUpdate.DontRestartAfterInstall;
            ceWPPromptBeforeRestart.Checked              = tkProfile.EndPointProtection.WindowsUpdate.PromptBeforeRestart;
            ceWPDeferRestart.Checked                     = tkProfile.EndPointProtection.WindowsUpdate.DeferRestartCount.Enabled;
            // Each defer count is loaded as a checkbox plus a number box. SaveProfile requires the
            // number to be 1 or more only when the checkbox is checked and enabled.
            teWPDeferRestart.Text                        = tkProfile.EndPointProtection.WindowsUpdate.DeferRestartCount.Data.ToString();
            ceWPDeferUpdates.Checked                     = tkProfile.EndPointProtection.WindowsUpdate.DeferInstallCount.Enabled;
            teWPDeferUpdates.Text                        = tkProfile.EndPointProtection.WindowsUpdate.DeferInstallCount.Data.ToString();
            ceWPDeferPromptRestart.Checked               = tkProfile.EndPointProtection.WindowsUpdate.DeferPromptRestartCount.Enabled;
            teWPDeferPromptRestart.Text                  = tkProfile.EndPointProtection.WindowsUpdate.DeferPromptRestartCount.Data.ToString();

            // Loaded after the action radio, so its handler can open pcWPUserNotication only when
            // Do not install is selected and patch management is on.
            ceWPEnableUserNotification.Checked           = tkProfile.EndPointProtection.WindowsUpdate.UserNotificationEnabled;
            ceWPAllUpdatesInstalled.Checked              = tkProfile.EndPointProtection.WindowsUpdate.AllUpdatesInstalled;
            ceWPSelectedUpdatesInstalled.Checked         = tkProfile.EndPointProtection.WindowsUpdate.SelectedUpdatesInstalled.Enabled;
            // The list is taken as the profile holds it; the count and contents are not checked
            // here.
            _wuPatchList                                 = tkProfile.EndPointProtection.WindowsUpdate.SelectedUpdatesInstalled.Data;

            // The default body contains a literal %PATCHES% line that is not passed through
            // Macros.ExpandMacros here; only %PROD_NAME% on the first line is expanded.
            if (tkProfile.EndPointProtection.WindowsUpdate.UserNotificationMessage.Default.Message.Count == 0)
            {
                tkProfile.EndPointProtection.WindowsUpdate.UserNotificationMessage.Default.Message.Add(Macros.ExpandMacros("%PROD_NAME% has detected the following Windows Updates are available for installation", this.currentProduct));
                tkProfile.EndPointProtection.WindowsUpdate.UserNotificationMessage.Default.Message.Add(string.Empty);
                tkProfile.EndPointProtection.WindowsUpdate.UserNotificationMessage.Default.Message.Add("%PATCHES%");
                tkProfile.EndPointProtection.WindowsUpdate.UserNotificationMessage.Default.Message.Add(string.Empty);
                tkProfile.EndPointProtection.WindowsUpdate.UserNotificationMessage.Default.Message.Add("Please refer to Windows Update for information on how to install these updates.");
            }
            _umWPUserNotification                        = tkProfile.EndPointProtection.WindowsUpdate.UserNotificationMessage.Default;

            // Radio group 4, with the same Close fallback for unrecognised values.
            switch (tkProfile.EndPointProtection.WindowsUpdate.ContinueAfterNotificationMessage)
            {
                case ContinueAction.Close:
                    ceWPUserNotificationCloseThinKiosk.Checked = true;
                    break;
                case ContinueAction.AllowThinKiosk:
                    ceWPUserNotificationAllowThinKiosk.Checked = true;
                    break;
                case ContinueAction.AllowThinKioskRestricted:
                    ceWPUserNotificationAllowRestrictedThinKiosk.Checked = true;
                    break;
                default:
                    ceWPUserNotificationCloseThinKiosk.Checked = true;
                    break;
            }

            // Day counts are shown as text; SaveProfile reads them back through
            // ParseOlderThanDays.
            ceUpdatesOlderThan.Checked                  = tkProfile.EndPointProtection.WindowsUpdate.UpdatesOlderThan.Enabled;
            teUpdatesOlderThan.Text                     = tkProfile.EndPointProtection.WindowsUpdate.UpdatesOlderThan.Data.ToString();
            ceDefinitionUpdatesOlderThan.Checked        = tkProfile.EndPointProtection.WindowsUpdate.DefinitionUpdatesOlderThan.Enabled;
            teDefinitionUpdatesOlderThan.Text           = tkProfile.EndPointProtection.WindowsUpdate.DefinitionUpdatesOlderThan.Data.ToString();

            // The lists go into fields rather than controls; the checkbox handlers only enable or
            // disable the buttons that open the list dialogs.
            ceIgnoreUpdates.Checked                     = tkProfile.EndPointProtection.WindowsUpdate.IgnoreUpdates.Enabled;
            _wuIgnorePatchList                          = tkProfile.EndPointProtection.WindowsUpdate.IgnoreUpdates.Data;
            ceIncludeUpdates.Checked                    = tkProfile.EndPointProtection.WindowsUpdate.IncludeUpdates.Enabled;
            _wuIncludePatchList                         = tkProfile.EndPointProtection.WindowsUpdate.IncludeUpdates.Data;

            // A plain flag with no CheckedChanged handler, so it affects no other control.
            ceIgnore3rdPartyDrivers.Checked             = tkProfile.EndPointProtection.WindowsUpdate.Ignore3rdPartyDrivers;
        }

        /// <summary>
        /// Writes the controls back in screen order and throws an Exception at the first invalid
        /// value. Anything assigned to tkProfile before the throw stays assigned. Optional values
        /// are usually validated only when their option is both Checked and Enabled, and Enabled is
        /// false while a parent container is disabled, so settings behind an unchecked master
        /// switch are saved without validation. DetectionDays is the exception and is always
        /// validated.
        /// </summary>
        public override void SaveProfile(TKProfile tkProfile)
        {
            // Windows Update
            tkProfile.EndPointProtection.WindowsUpdate.Enabled = ceWPEnabled.Checked;
            // A checked alternate server needs a non-empty address, whether or not patch
            // management itself is enabled.
            if (ceWUUseLocation.Checked && String.IsNullOrEmpty(teWULocation.Text))
            {
                throw new Exception("The alternate Windows Update server location cannot be blank");
            }

            // Saved even when unchecked, so the typed address is kept as data for next time.
            tkProfile.EndPointProtection.WindowsUpdate.UseWSUSServer = new ValueBool<string>(ceWUUseLocation.Checked, teWULocation.Text);
            
            // Convert.ToInt32 throws on empty or non-numeric text, and values below 1 throw inside
            // the try block. The bare catch turns both into one message. For example, "0" gives i
            // = 0, the inner throw runs, and the user sees the 1-or-higher message.
            try
            {
                int i = Convert.ToInt32(teWPDetectionDays.Text);
                if (i < 1)
                {
                    throw new Exception();
                }

                tkProfile.EndPointProtection.WindowsUpdate.DetectionDays = i;
            }
            catch
            {
                throw new Exception("The number of days for Windows Patch detection must be 1 or higher");
            }

            // Windows Update - Windows Update Check
            tkProfile.EndPointProtection.WindowsUpdate.DisplayOnNeverPerformedCheck     = ceWPDisplayOnNeverPerformedUpdateCheck.Checked;
            // Replaces the whole UserMessage with a new one whose only set member is Default,
            // taken from the field.
            tkProfile.EndPointProtection.WindowsUpdate.NeverPerformedCheckMessage       = new UserMessage { Default = _wmWPNeverPerformedUpdateCheck };

            // The title and body are required only while the option is effectively active. Its
            // Enabled follows ceWPEnabled, so with patch management off an untitled message still
            // saves.
            bool enable = false;
            if (ceWPDisplayOnNeverPerformedUpdateCheck.Enabled && ceWPDisplayOnNeverPerformedUpdateCheck.Checked) { enable = true; }
            if (enable && String.IsNullOrEmpty(tkProfile.EndPointProtection.WindowsUpdate.NeverPerformedCheckMessage.Default.Title))
            {
                throw new Exception("You must supply a Windows Update Never Performed Update Check Message title");
            }
            if (enable && tkProfile.EndPointProtection.WindowsUpdate.NeverPerformedCheckMessage.Default.Message.Count == 0)
            {
                throw new Exception("You must supply a Windows Update Never Performed Update Check Message body");
            }

            // Radio group 3 is read back in order. If no radio is checked, the last branch stores
            // AllowThinKioskRestricted.
            if (ceWPNeverPerformedCloseThinKiosk.Checked)
            {
                tkProfile.EndPointProtection.WindowsUpdate.ContinueAfterNeverPerformedCheck = ContinueAction.Close;
            }
            else if (ceWPNeverPerformedAllowThinKiosk.Checked)
            {
                tkProfile.EndPointProtection.WindowsUpdate.ContinueAfterNeverPerformedCheck = ContinueAction.AllowThinKiosk;
            }
            else
            {
                tkProfile.EndPointProtection.WindowsUpdate.ContinueAfterNeverPerformedCheck = ContinueAction.AllowThinKioskRestricted;
            }

            // Starts at 1 so that unreadable text on an inactive option saves as 1. For example,
            // "abc" with the option unchecked stores 1 with Enabled false; with the option checked
            // and enabled, it throws.
            int numDays = 1;
            try
            {
                numDays = Convert.ToInt32(teWPDisplayOnFailedUpdateCheck.Text);
                if (numDays < 1)
                {
                    throw new Exception();
                }
            }
            catch
            {
                if (ceWPDisplayOnFailedUpdateCheck.Checked && ceWPDisplayOnFailedUpdateCheck.Enabled)
                {
                    throw new Exception("The number of days a failed update check message must be displayed for Windows Patch checking must be 1 or higher");
                }
                else
                {
                    numDays = 1;
                }
            }

            // The day count is stored together with the checkbox state, so the number is kept even
            // when the message is disabled.
            tkProfile.EndPointProtection.WindowsUpdate.DisplayOnFailedUpdateCheck   = new ValueBool<int>(ceWPDisplayOnFailedUpdateCheck.Checked, numDays);
            tkProfile.EndPointProtection.WindowsUpdate.FailedUpdateCheckMessage     = new UserMessage { Default = _wmWPFailedUpdateCheck };
            // Same title and body rule as the never-performed message, applied to the failed-check
            // message.
            bool enable2 = false;
            if (ceWPDisplayOnFailedUpdateCheck.Enabled && ceWPDisplayOnFailedUpdateCheck.Checked) { enable2 = true; }
            if (enable2 && String.IsNullOrEmpty(tkProfile.EndPointProtection.WindowsUpdate.FailedUpdateCheckMessage.Default.Title))
            {
                throw new Exception("You must supply a Windows Update Failed Update Check Message title");
            }
            if (enable2 &&
                tkProfile.EndPointProtection.WindowsUpdate.FailedUpdateCheckMessage.Default.Message.Count == 0)
            {
                throw new Exception("You must supply a Windows Update Failed Update Check Message body");
            }

            // Radio group 2; if no radio is checked, AllowThinKioskRestricted is stored.
            if (ceWPFailedCheckCloseThinKiosk.Checked)
            {
                tkProfile.EndPointProtection.WindowsUpdate.ContinueAfterFailedUpdateCheck = ContinueAction.Close;
            }
            else if (ceWPFailedCheckAllowThinKiosk.Checked)
            {
                tkProfile.EndPointProtection.WindowsUpdate.ContinueAfterFailedUpdateCheck = ContinueAction.AllowThinKiosk;
            }
            else
            {
                tkProfile.EndPointProtection.WindowsUpdate.ContinueAfterFailedUpdateCheck = ContinueAction.AllowThinKioskRestricted;
            }

            // Windows Update - Install Action
            if (ceWPActionAuto.Checked)
            {
                // Radio group 1; if no radio is checked, the last branch saves Disabled.
                tkProfile.EndPointProtection.WindowsUpdate.InstallAction = WindowsPatchingInstallationAction.Automatic;
            }
            else if (ceWPActionPrompt.Checked)
            {
                tkProfile.EndPointProtection.WindowsUpdate.InstallAction = WindowsPatchingInstallationAction.Prompt;
            }
            else
            {
                tkProfile.EndPointProtection.WindowsUpdate.InstallAction = WindowsPatchingInstallationAction.Disabled;
            }

            // Both flags are saved whatever install action is selected, even though they are
            // editable only under Automatic.
            tkProfile.EndPointProtection.WindowsUpdate.DontRestartAfterInstall = ceWPDontRestartAfterInstall.Checked;
            tkProfile.EndPointProtection.WindowsUpdate.PromptBeforeRestart     = ceWPPromptBeforeRestart.Checked;

            // Each of the three defer counts follows the same pattern: parse, require 1 or more,
            // and throw only if its checkbox is checked and enabled, otherwise fall back to 1.
            int numDefers = 1;
            try
            {
                numDefers = Convert.ToInt32(teWPDeferRestart.Text);
                if (numDefers < 1)
                {
                    throw new Exception();
                }
            }
            catch
            {
                // The handlers keep ceWPDeferRestart enabled only while Automatic is selected,
                // restarting is allowed and Prompt before restarting is checked; otherwise bad
                // text saves as 1.
                if (ceWPDeferRestart.Checked && ceWPDeferRestart.Enabled)
                {
                    throw new Exception("The number of times a restart can be defered for Windows Patch installation must be 1 or higher");
                }
                else
                {
                    numDefers = 1;
                }
            }
            tkProfile.EndPointProtection.WindowsUpdate.DeferRestartCount        = new ValueBool<int>(ceWPDeferRestart.Checked, numDefers);

            // The install-deferral count is enforced only while the Prompt action is selected,
            // because only then is ceWPDeferUpdates enabled.
            numDefers = 1;
            try
            {
                numDefers = Convert.ToInt32(teWPDeferUpdates.Text);
                if (numDefers < 1)
                {
                    throw new Exception();
                }
            }
            catch
            {
                // For example, "0" with the Prompt action and the box checked throws; "0" under
                // the Automatic action saves as 1.
                if (ceWPDeferUpdates.Checked && ceWPDeferUpdates.Enabled)
                {
                    throw new Exception("The number of times a user can defered Windows Patch installation must be 1 or higher");
                }
                else
                {
                    numDefers = 1;
                }
            }
            tkProfile.EndPointProtection.WindowsUpdate.DeferInstallCount        = new ValueBool<int>(ceWPDeferUpdates.Checked, numDefers);

            // This restart-deferral count belongs to the Prompt action, not the Automatic one, and
            // is gated by ceWPDeferPromptRestart.
            numDefers = 1;
            try
            {
                numDefers = Convert.ToInt32(teWPDeferPromptRestart.Text);
                if (numDefers < 1)
                {
                    throw new Exception();
                }
            }
            catch
            {
                if (ceWPDeferPromptRestart.Checked && ceWPDeferPromptRestart.Enabled)
                {
                    throw new Exception("The number of times a restart can be defered for Windows Patch installation must be 1 or higher");
                }
                else
                {
                    numDefers = 1;
                }
            }
            tkProfile.EndPointProtection.WindowsUpdate.DeferPromptRestartCount  = new ValueBool<int>(ceWPDeferPromptRestart.Checked, numDefers);

            // The notification conditions are saved as they stand, even when the panel is
            // disabled.
            tkProfile.EndPointProtection.WindowsUpdate.UserNotificationEnabled          = ceWPEnableUserNotification.Checked;
            tkProfile.EndPointProtection.WindowsUpdate.AllUpdatesInstalled              = ceWPAllUpdatesInstalled.Checked;
            tkProfile.EndPointProtection.WindowsUpdate.SelectedUpdatesInstalled         = new ValueBool<List<WindowsPatch>> (ceWPSelectedUpdatesInstalled.Checked, _wuPatchList);
            tkProfile.EndPointProtection.WindowsUpdate.UserNotificationMessage          = new UserMessage { Default = _umWPUserNotification };
            // ceWPEnableUserNotification is enabled only with patch management on and the Do not
            // install action selected, so the title and body are required only in that state.
            bool enable3 = false;
            if (ceWPEnableUserNotification.Enabled && ceWPEnableUserNotification.Checked) { enable3 = true; }
            if (enable3 && String.IsNullOrEmpty(tkProfile.EndPointProtection.WindowsUpdate.UserNotificationMessage.Default.Title))
            {
                throw new Exception("You must supply a Windows Patching Centre Message Title");
            }
            if (enable3 &&
                tkProfile.EndPointProtection.WindowsUpdate.UserNotificationMessage.Default.Message.Count == 0)
            {
                throw new Exception("You must supply a Windows Patching Message body");
            }
            // Radio group 4; if no radio is checked, AllowThinKioskRestricted is stored.
            if (ceWPUserNotificationCloseThinKiosk.Checked)
            {
                tkProfile.EndPointProtection.WindowsUpdate.ContinueAfterNotificationMessage = ContinueAction.Close;
            }
            else if (ceWPUserNotificationAllowThinKiosk.Checked)
            {
                tkProfile.EndPointProtection.WindowsUpdate.ContinueAfterNotificationMessage = ContinueAction.AllowThinKiosk;
            }
            else
            {
                tkProfile.EndPointProtection.WindowsUpdate.ContinueAfterNotificationMessage = ContinueAction.AllowThinKioskRestricted;
            }

            // The current stored Data is passed as the fallback. It is read before the new
            // ValueBool is assigned, so it is the previous value: stored 30, text "x" and the
            // option unchecked leaves 30.
            tkProfile.EndPointProtection.WindowsUpdate.UpdatesOlderThan                 = new ValueBool<int> (ceUpdatesOlderThan.Checked, ParseOlderThanDays(ceUpdatesOlderThan, teUpdatesOlderThan, tkProfile.EndPointProtection.WindowsUpdate.UpdatesOlderThan.Data, "updates"));
            tkProfile.EndPointProtection.WindowsUpdate.DefinitionUpdatesOlderThan       = new ValueBool<int> (ceDefinitionUpdatesOlderThan.Checked, ParseOlderThanDays(ceDefinitionUpdatesOlderThan, teDefinitionUpdatesOlderThan, tkProfile.EndPointProtection.WindowsUpdate.DefinitionUpdatesOlderThan.Data, "definition updates"));

            // The lists saved are whatever the fields last held, from LoadProfile or a dialog
            // closed with OK.
            tkProfile.EndPointProtection.WindowsUpdate.IgnoreUpdates                    = new ValueBool<List<String>>(ceIgnoreUpdates.Checked,_wuIgnorePatchList);
            tkProfile.EndPointProtection.WindowsUpdate.IncludeUpdates                   = new ValueBool<List<String>>(ceIncludeUpdates.Checked,_wuIncludePatchList);

            // A plain flag, saved with no condition.
            tkProfile.EndPointProtection.WindowsUpdate.Ignore3rdPartyDrivers            = ceIgnore3rdPartyDrivers.Checked;
        }

        /// <summary>
        /// Reads an "older than" day count. Unreadable text is an error only when the option is
        /// checked and enabled; otherwise the current stored value is kept.
        /// </summary>
        private static int ParseOlderThanDays(DevExpress.XtraEditors.CheckEdit ce, DevExpress.XtraEditors.TextEdit te, int current, string name)
        {
            int days;
            // TryParse accepts any value in int range, including 0 and negative numbers; no lower
            // bound is applied. For example, "12" returns 12 and "" falls through.
            if (int.TryParse(te.Text, out days)) { return days; }
            // Enabled is the effective value, false while pcWPUserNotication or gbWPInstallAction
            // is disabled, so bad text on a hidden option keeps the stored number.
            if (ce.Checked && ce.Enabled)
            {
                throw new Exception("The number of days for " + name + " older than must be a whole number");
            }
            return current;
        }
        #endregion
        #region Events

        /// <summary>
        /// Recomputes the enabled state of the whole tab from the master switch. Most sub-sections
        /// are set inline from the master switch and their own checkbox; the install-action
        /// handlers are called at the end, because their result depends on ceWPEnabled.
        /// </summary>
        private void ceWPEnabled_CheckedChanged(object sender, EventArgs e)
        {
            teWPDetectionDays.Enabled                     = ceWPEnabled.Checked;
            // Disabling the group box disables the install radios and everything nested inside it,
            // including the notification panel, in one step.
            gbWPInstallAction.Enabled                     = ceWPEnabled.Checked;
            lcWP1.Enabled                                 = ceWPEnabled.Checked;
            lcWP2.Enabled                                 = ceWPEnabled.Checked;
            ceWPDisplayOnNeverPerformedUpdateCheck.Enabled = ceWPEnabled.Checked;
            ceWPDisplayOnFailedUpdateCheck.Enabled         = ceWPEnabled.Checked;
            ceWPDisplayOnNeverPerformedUpdateCheck.Enabled = ceWPEnabled.Checked;
            // The address box follows both the master switch and its own checkbox, the same logic
            // as ceWUUseLocation_CheckedChanged.
            ceWUUseLocation.Enabled                       = ceWPEnabled.Checked;
            if (ceWPEnabled.Checked && ceWUUseLocation.Checked)
            {
                teWULocation.Enabled                      = true;
            }
            else
            {
                teWULocation.Enabled                      = false;
            }
            // The notification panel opens only with the Do not install action, mirroring
            // ceWPActionDisabled_CheckedChanged.
            if (ceWPEnabled.Checked && ceWPActionDisabled.Checked)
            {
                ceWPEnableUserNotification.Enabled        = true;
                pcWPUserNotication.Enabled                = ceWPEnableUserNotification.Checked;
            }
            else
            {
                ceWPEnableUserNotification.Enabled        = false;
                pcWPUserNotication.Enabled                = false;
            }

            // The failed-check sub-section needs both the master switch and its own checkbox, so
            // it is computed here directly instead of by calling its handler, whose Enabled check
            // would see the newly set state.
            if (ceWPEnabled.Checked && ceWPDisplayOnFailedUpdateCheck.Checked)
            {
                teWPDisplayOnFailedUpdateCheck.Enabled    = true;
                lcWP5.Enabled                             = true;
                lcWP7.Enabled                             = true;
                sbWPEditFailedUpdateCheck.Enabled         = true;
                ceWPFailedCheckAllowThinKiosk.Enabled     = true;
                ceWPFailedCheckAllowRestrictedThinKiosk.Enabled = true;
                ceWPFailedCheckCloseThinKiosk.Enabled     = true;
            }
            else
            {
                teWPDisplayOnFailedUpdateCheck.Enabled    = false;
                lcWP5.Enabled                             = false;
                lcWP7.Enabled                             = false;
                sbWPEditFailedUpdateCheck.Enabled         = false;
                ceWPFailedCheckAllowThinKiosk.Enabled     = false;
                ceWPFailedCheckAllowRestrictedThinKiosk.Enabled = false;
                ceWPFailedCheckCloseThinKiosk.Enabled     = false;
            }

            // Same rule for the never-performed sub-section.
            if (ceWPEnabled.Checked && ceWPDisplayOnNeverPerformedUpdateCheck.Checked)
            {
                sbWPEditNeverPerformedUpdateCheck.Enabled = true;
                lcWP6.Enabled                             = true;
                ceWPNeverPerformedAllowThinKiosk.Enabled  = true;
                ceWPNeverPerformedCloseThinKiosk.Enabled = true;
                ceWPNeverPerformedAllowThinKioskRestricted.Enabled = true;
            }
            else
            {
                sbWPEditNeverPerformedUpdateCheck.Enabled = false;
                lcWP6.Enabled                             = false;
                ceWPNeverPerformedAllowThinKiosk.Enabled  = false;
                ceWPNeverPerformedCloseThinKiosk.Enabled = false;
                ceWPNeverPerformedAllowThinKioskRestricted.Enabled = false;
            }

            // Called directly because toggling ceWPEnabled does not raise the radios'
            // CheckedChanged. Without these calls, the restart and defer controls would keep their
            // previous enabled states.
            ceWPActionAuto_CheckedChanged(sender, e);
            ceWPActionPrompt_CheckedChanged(sender, e);
        }

        /// <summary>
        /// ceWPActionDisabled.Enabled reads false while gbWPInstallAction is disabled. The panel
        /// therefore opens only when patch management is on, Do not install is selected and this
        /// box is checked.
        /// </summary>
        private void ceWPEnableUserNotification_CheckedChanged(object sender, EventArgs e)
        {
            if (ceWPActionDisabled.Enabled && ceWPActionDisabled.Checked)
            {
                pcWPUserNotication.Enabled                = ceWPEnableUserNotification.Checked;
            }
            else
            {
                pcWPUserNotication.Enabled                = false;
            }
        }

        /// <summary>
        /// Runs when this radio's checked state changes, both on selecting another action and on
        /// selecting this one, so the notification controls close again when the action moves away
        /// from Do not install.
        /// </summary>
        private void ceWPActionDisabled_CheckedChanged(object sender, EventArgs e)
        {
            if (ceWPActionDisabled.Checked && ceWPEnabled.Checked)
            {
                ceWPEnableUserNotification.Enabled        = true;
                pcWPUserNotication.Enabled                = ceWPEnableUserNotification.Checked;
            }
            else
            {
                ceWPEnableUserNotification.Enabled        = false;
                pcWPUserNotication.Enabled                = false;
            }
        }

        /// <summary>
        /// Prompt action: the defer checkboxes become editable, and each number box and its times
        /// label follows its own checkbox.
        /// </summary>
        private void ceWPActionPrompt_CheckedChanged(object sender, EventArgs e)
        {
            if (ceWPActionPrompt.Checked && ceWPEnabled.Checked)
            {
                ceWPDeferUpdates.Enabled                  = true;
                ceWPDeferPromptRestart.Enabled            = true;
                teWPDeferUpdates.Enabled                  = ceWPDeferUpdates.Checked;
                lcWP4.Enabled                             = ceWPDeferUpdates.Checked;
                teWPDeferPromptRestart.Enabled            = ceWPDeferPromptRestart.Checked;
                lcWP8.Enabled                             = ceWPDeferPromptRestart.Checked;
            }
            else
            {
                ceWPDeferUpdates.Enabled                  = false;
                ceWPDeferPromptRestart.Enabled            = false;
                teWPDeferUpdates.Enabled                  = false;
                lcWP4.Enabled                             = false;
                teWPDeferPromptRestart.Enabled            = false;
                lcWP8.Enabled                             = false;
            }
        }

        /// <summary>
        /// Automatic action: a chain where Don't restart blocks the prompt, the prompt gates the
        /// defer checkbox, and that checkbox gates the number box. For example, with Don't restart
        /// unchecked, the prompt checked and defer unchecked, only the number box and lcWP3 stay
        /// off.
        /// </summary>
        private void ceWPActionAuto_CheckedChanged(object sender, EventArgs e)
        {
            if (ceWPActionAuto.Checked && ceWPEnabled.Checked)
            {
                ceWPDontRestartAfterInstall.Enabled        = true;
                if (ceWPDontRestartAfterInstall.Checked)
                {
                    ceWPPromptBeforeRestart.Enabled       = false;
                    ceWPDeferRestart.Enabled              = false;
                    teWPDeferRestart.Enabled              = false;
                    lcWP3.Enabled                         = false;
                }
                else
                {
                    ceWPPromptBeforeRestart.Enabled       = true;
                    ceWPDeferRestart.Enabled              = ceWPPromptBeforeRestart.Checked;
                    teWPDeferRestart.Enabled              = ceWPDeferRestart.Checked;
                    lcWP3.Enabled                         = ceWPDeferRestart.Checked;

                }
            }
            else
            {
                ceWPDontRestartAfterInstall.Enabled        = false;
                ceWPPromptBeforeRestart.Enabled            = false;
                ceWPDeferRestart.Enabled                  = false;
                teWPDeferRestart.Enabled                  = false;
                lcWP3.Enabled                             = false;
            }

        }

        /// <summary>
        /// The defer checkbox follows the prompt. When the prompt is unchecked, the else branch
        /// sets the number box and label to false as well.
        /// </summary>
        private void ceWPPromptBeforeRestart_CheckedChanged(object sender, EventArgs e)
        {
            ceWPDeferRestart.Enabled                      = ceWPPromptBeforeRestart.Checked;
            if (ceWPPromptBeforeRestart.Checked)
            {
                teWPDeferRestart.Enabled                  = ceWPDeferRestart.Checked;
                lcWP3.Enabled                             = ceWPDeferRestart.Checked;
            }
            else
            {
                teWPDeferRestart.Enabled                  = ceWPPromptBeforeRestart.Checked;
                lcWP3.Enabled                             = ceWPPromptBeforeRestart.Checked;
            }
        }

        /// <summary>
        /// Rebuilds the whole condition chain, so the number box opens only when patch management
        /// is on, Automatic is selected, the prompt is checked and this box is checked.
        /// </summary>
        private void ceWPDeferRestart_CheckedChanged(object sender, EventArgs e)
        {
            bool teEnabled = false;
            if(ceWPEnabled.Checked && ceWPActionAuto.Checked && ceWPPromptBeforeRestart.Checked)
            {
                teEnabled = ceWPDeferRestart.Checked;
            }

            teWPDeferRestart.Enabled                      = teEnabled;
            lcWP3.Enabled                                 = teEnabled;
        }

        /// <summary>
        /// The number box opens only with patch management on, the Prompt action selected and this
        /// box checked.
        /// </summary>
        private void ceWPDeferUpdates_CheckedChanged(object sender, EventArgs e)
        {
            bool teEnabled = false;
            if (ceWPEnabled.Checked && ceWPActionPrompt.Checked)
            {
                teEnabled = ceWPDeferUpdates.Checked;
            }

            teWPDeferUpdates.Enabled                      = teEnabled;
            lcWP4.Enabled                                 = teEnabled;
        }

        /// <summary>
        /// The dialog starts from the current field. Only OK replaces the field, so Cancel keeps
        /// the earlier text; the using block disposes the dialog after UpdatedMessage is read.
        /// </summary>
        private void sbWPEditUserNotification_Click(object sender, EventArgs e)
        {
            using (var dlgUserMessage = new FrmUserMessage("User Message", _umWPUserNotification))
            {
                if (dlgUserMessage.ShowDialog() == DialogResult.OK)
                {
                    _umWPUserNotification = dlgUserMessage.UpdatedMessage;
                }
            }
        }

        private void sbWPEditFailedUpdateCheck_Click(object sender, EventArgs e)
        {
            using (var dlgUserMessage = new FrmUserMessage("User Message", _wmWPFailedUpdateCheck))
            {
                if (dlgUserMessage.ShowDialog() == DialogResult.OK)
                {
                    _wmWPFailedUpdateCheck = dlgUserMessage.UpdatedMessage;
                }
            }
        }

        /// <summary>
        /// Checks its own effective Enabled, so when it runs while the master switch is off, the
        /// sub-section stays disabled even if the box is checked.
        /// </summary>
        private void ceWPDisplayOnFailedUpdateCheck_CheckedChanged(object sender, EventArgs e)
        {
            if (ceWPDisplayOnFailedUpdateCheck.Enabled && ceWPDisplayOnFailedUpdateCheck.Checked)
            {
                teWPDisplayOnFailedUpdateCheck.Enabled = true;
                lcWP5.Enabled = true;
                lcWP7.Enabled = true;
                sbWPEditFailedUpdateCheck.Enabled = true;
                ceWPFailedCheckAllowThinKiosk.Enabled = true;
                ceWPFailedCheckAllowRestrictedThinKiosk.Enabled = true;
                ceWPFailedCheckCloseThinKiosk.Enabled = true;
            }
            else
            {
                teWPDisplayOnFailedUpdateCheck.Enabled = false;
                lcWP5.Enabled = false;
                lcWP7.Enabled = false;
                sbWPEditFailedUpdateCheck.Enabled = false;
                ceWPFailedCheckAllowThinKiosk.Enabled = false;
                ceWPFailedCheckAllowRestrictedThinKiosk.Enabled = false;
                ceWPFailedCheckCloseThinKiosk.Enabled = false;
            }

        }

        /// <summary>
        /// Checks its own Enabled, which is true only under the Automatic action. Outside that
        /// action, the prompt and defer options are closed whatever the checkbox shows.
        /// </summary>
        private void ceWPDontRestartAfterInstall_CheckedChanged(object sender, EventArgs e)
        {
            if (ceWPDontRestartAfterInstall.Enabled && !ceWPDontRestartAfterInstall.Checked)
            {
                ceWPPromptBeforeRestart.Enabled = true;
                ceWPDeferRestart.Enabled = ceWPPromptBeforeRestart.Checked;
                teWPDeferRestart.Enabled = ceWPPromptBeforeRestart.Checked;
                lcWP3.Enabled = ceWPPromptBeforeRestart.Checked;
            }
            else
            {
                ceWPPromptBeforeRestart.Enabled = false;
                ceWPDeferRestart.Enabled = false;
                teWPDeferRestart.Enabled = false;
                lcWP3.Enabled = false;
            }
        }

        /// <summary>
        /// Same pattern as the failed-check handler, for the never-performed sub-section.
        /// </summary>
        private void ceWPDisplayOnNeverPerformedUpdateCheck_CheckedChanged(object sender, EventArgs e)
        {
            if (ceWPDisplayOnNeverPerformedUpdateCheck.Enabled && ceWPDisplayOnNeverPerformedUpdateCheck.Checked)
            {
                sbWPEditNeverPerformedUpdateCheck.Enabled = true;
                lcWP6.Enabled = true;
                ceWPNeverPerformedAllowThinKiosk.Enabled = true;
                ceWPNeverPerformedAllowThinKioskRestricted.Enabled = true;
                ceWPNeverPerformedCloseThinKiosk.Enabled = true;
            }
            else
            {
                sbWPEditNeverPerformedUpdateCheck.Enabled = false;
                lcWP6.Enabled = false;
                ceWPNeverPerformedAllowThinKiosk.Enabled = false;
                ceWPNeverPerformedAllowThinKioskRestricted.Enabled = false;
                ceWPNeverPerformedCloseThinKiosk.Enabled = false;
            }
        }

        /// <summary>
        /// Same dialog and OK-only replacement, for the never-performed message.
        /// </summary>
        private void sbWPEditNeverPerformedUpdateCheck_Click(object sender, EventArgs e)
        {
            using (var dlgUserMessage = new FrmUserMessage("User Message", _wmWPNeverPerformedUpdateCheck))
            {
                if (dlgUserMessage.ShowDialog() == DialogResult.OK)
                {
                    _wmWPNeverPerformedUpdateCheck = dlgUserMessage.UpdatedMessage;
                }
            }
        }

        /// <summary>
        /// The dialog receives the current patch list, and only OK replaces the field with its
        /// Updates.
        /// </summary>
        private void cbWPViewUpdateList_Click(object sender, EventArgs e)
        {
            using (var dlgWuUpdateList = new FrmWindowsUpdateList(_wuPatchList))
            {
                if (dlgWuUpdateList.ShowDialog() == DialogResult.OK)
                {
                    _wuPatchList = dlgWuUpdateList.Updates;
                }
            }
        }

        /// <summary>
        /// The list button opens only while notification is checked and effectively enabled and
        /// this box is checked.
        /// </summary>
        private void ceWPSelectedUpdatesInstalled_CheckedChanged(object sender, EventArgs e)
        {
            if (ceWPEnableUserNotification.Checked && ceWPEnableUserNotification.Enabled)
            {
                cbWPViewUpdateList.Enabled = ceWPSelectedUpdatesInstalled.Checked;
            }
            else
            {
                cbWPViewUpdateList.Enabled = false;
            }
        }

        /// <summary>
        /// The address box needs both the master switch and this box; unchecking either disables
        /// it.
        /// </summary>
        private void ceWUUseLocation_CheckedChanged(object sender, EventArgs e)
        {
            if (ceWPEnabled.Checked && ceWUUseLocation.Checked)
            {
                teWULocation.Enabled = true;
            }
            else
            {
                teWULocation.Enabled = false;
            }
        }

        /// <summary>
        /// Applies the same rule as ceWPDeferUpdates_CheckedChanged to the prompt-restart count.
        /// </summary>
        private void ceWPDeferPromptRestart_CheckedChanged(object sender, EventArgs e)
        {
            bool teEnabled = false;
            if (ceWPEnabled.Checked && ceWPActionPrompt.Checked)
            {
                teEnabled = ceWPDeferPromptRestart.Checked;
            }

            teWPDeferPromptRestart.Enabled = teEnabled;
            lcWP8.Enabled = teEnabled;
        }
        
        /// <summary>
        /// Sets the three child checkboxes, then reads their effective Enabled, which stays false
        /// while pcWPUserNotication is disabled. The number boxes and the ignore button therefore
        /// open only when both the panel and their own checkbox allow it.
        /// </summary>
        private void ceWPAllUpdatesInstalled_CheckedChanged(object sender, EventArgs e)
        {
            ceUpdatesOlderThan.Enabled = ceWPAllUpdatesInstalled.Checked;
            ceDefinitionUpdatesOlderThan.Enabled = ceWPAllUpdatesInstalled.Checked;
            ceIgnoreUpdates.Enabled = ceWPAllUpdatesInstalled.Checked;
            if (ceUpdatesOlderThan.Enabled && ceUpdatesOlderThan.Checked)
            {
                teUpdatesOlderThan.Enabled = true;
                lcWP9.Enabled = true;
            }
            else
            {
                teUpdatesOlderThan.Enabled = false;
                lcWP9.Enabled = false;
            }
            if (ceDefinitionUpdatesOlderThan.Enabled && ceDefinitionUpdatesOlderThan.Checked)
            {
                teDefinitionUpdatesOlderThan.Enabled = true;
                lcWP10.Enabled = true;
            }
            else
            {
                teDefinitionUpdatesOlderThan.Enabled = false;
                lcWP10.Enabled = false;
            }

            if (ceIgnoreUpdates.Enabled && ceIgnoreUpdates.Checked)
            {
                sbIgnoreList.Enabled = true;
            }
            else
            {
                sbIgnoreList.Enabled = false;
            }
        }

        /// <summary>
        /// Follows only its own checkbox. Because the text box sits in pcWPUserNotication, it is
        /// still unusable while that panel is disabled.
        /// </summary>
        private void ceUpdatesOlderThan_CheckedChanged(object sender, EventArgs e)
        {
            teUpdatesOlderThan.Enabled = ceUpdatesOlderThan.Checked;
            lcWP9.Enabled              = ceUpdatesOlderThan.Checked;
        }

        /// <summary>
        /// Same rule for the definition-update day count.
        /// </summary>
        private void ceDefinitionUpdatesOlderThan_CheckedChanged(object sender, EventArgs e)
        {
            teDefinitionUpdatesOlderThan.Enabled = ceDefinitionUpdatesOlderThan.Checked;
            lcWP10.Enabled = ceDefinitionUpdatesOlderThan.Checked;
        }

        /// <summary>
        /// The ignore-list button follows this checkbox alone;
        /// ceWPAllUpdatesInstalled_CheckedChanged adds the parent condition.
        /// </summary>
        private void ceIgnoreUpdates_CheckedChanged(object sender, EventArgs e)
        {
            sbIgnoreList.Enabled = ceIgnoreUpdates.Checked;
        }

        /// <summary>
        /// The dialog edits the ignore list, and only OK replaces the field.
        /// </summary>
        private void sbIgnoreList_Click(object sender, EventArgs e)
        {
            using (var dlgIgnoreList = new FrmIgnoreWindowsUpdateList(_wuIgnorePatchList))
            {
                if (dlgIgnoreList.ShowDialog() == DialogResult.OK)
                {
                    _wuIgnorePatchList = dlgIgnoreList.Updates;
                }
            }
        }

        /// <summary>
        /// The include-list button follows only this checkbox; no other handler changes its enabled
        /// state.
        /// </summary>
        private void ceIncludeUpdates_CheckedChanged(object sender, EventArgs e)
        {
            sbIncludeList.Enabled = ceIncludeUpdates.Checked;
        }

        /// <summary>
        /// Reuses the ignore-list dialog class for the include list; only OK replaces
        /// _wuIncludePatchList.
        /// </summary>
        private void sbIncludeList_Click(object sender, EventArgs e)
        {
            using (var dlgIgnoreList = new FrmIgnoreWindowsUpdateList(_wuIncludePatchList))
            {
                if (dlgIgnoreList.ShowDialog() == DialogResult.OK)
                {
                    _wuIncludePatchList = dlgIgnoreList.Updates;
                }
            }
        }





        #endregion
    }
}
