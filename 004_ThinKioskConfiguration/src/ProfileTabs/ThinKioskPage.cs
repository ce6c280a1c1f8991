/*
 * Moves the ThinKiosk section of a TKProfile into a page of DevExpress editors and back.
 * LoadProfile turns enum values into radio-group indices, fills the credential boxes and check
 * boxes, and falls back to a default with a warning when a value is missing or out of range.
 * SaveProfile does the reverse mapping, and when required input is missing it colours the boxes
 * gold, calls SelectPage and throws. The auto-login password is kept in the password box's Tag,
 * set by LoadProfile or the Set Password dialog, while the box itself shows a fixed mask. Event
 * handlers enable the credentials group only for the custom-account choice, tie the hotkey box to
 * its check box, and pass kiosk-mode changes to NotifyUpdate.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Linq;
using System.Text;
using System.Windows.Forms;
using DevExpress.XtraEditors;
using ThinKiosk.Configuration;
using ThinKiosk.Configuration.Controls;
using ThinKiosk.Configuration.Profile;
using ThinKiosk.Configuration.Dialogs;

namespace ThinKiosk.Configuration.ProfileTabs
{
    internal class ThinKioskPage : ProfileTabControl
    {
        private System.ComponentModel.IContainer components;
        private DevExpress.XtraEditors.GroupControl gcGeneral;
        internal DevExpress.XtraEditors.CheckEdit ceExcludeSystemAccount;
        private DevExpress.XtraEditors.LabelControl labelControl41;
        internal DevExpress.XtraEditors.TextEdit tePullDownMenuHotkey;
        internal DevExpress.XtraEditors.CheckEdit ceEnablePullDownMenu;
        internal DevExpress.XtraEditors.CheckEdit ceApplyPolicyUIActive;
        internal DevExpress.XtraEditors.CheckEdit ceSupressHardErrors;
        internal DevExpress.XtraEditors.CheckEdit ceFlipprocessname;
        internal DevExpress.XtraEditors.CheckEdit ceUseEmergencyShell;
        internal DevExpress.XtraEditors.CheckEdit ceAllowClose;
        internal DevExpress.XtraEditors.CheckEdit ceDeviceLoginIgnoreShiftOverride;
        internal DevExpress.XtraEditors.GroupControl gcLoginDetails;
        private DevExpress.XtraEditors.SimpleButton sbDeviceLogonPassword;
        internal System.Windows.Forms.Label Label7;
        internal System.Windows.Forms.Label Label6;
        internal System.Windows.Forms.Label Label4;
        internal System.Windows.Forms.Label Label3;
        internal DevExpress.XtraEditors.TextEdit teDeviceLoginDomain;
        /// <summary>
        /// Read-only and disabled: its Text is only the mask, and the password that SaveProfile
        /// stores is read from its Tag.
        /// </summary>
        internal DevExpress.XtraEditors.TextEdit teDeviceLoginPassword;
        internal DevExpress.XtraEditors.TextEdit teDeviceLoginUsername;
        /// <summary>
        /// Indices 0 to 3 map to LocalThinKiosk, CustomCredentials, DontAutoLogin and DoNothing, in
        /// the same order in LoadProfile and SaveProfile.
        /// </summary>
        internal DevExpress.XtraEditors.RadioGroup rgDeviceLoginType;
        private DevExpress.XtraEditors.GroupControl gcThinKioskMode;
        internal System.Windows.Forms.Label label11;
        /// <summary>
        /// Index 0 is the ThinKiosk shell and index 1 is the Windows shell.
        /// </summary>
        private DevExpress.XtraEditors.RadioGroup rgKioskMode;
        private DevExpress.XtraEditors.GroupControl gcDeviceLoginOptions;

        public ThinKioskPage()
        {
            InitializeComponent();
        }

        public override void LoadProfile(TKProfile tkProfile)
        {
            // Setting SelectedIndex here raises rgKioskMode_SelectedIndexChanged, so loading a
            // profile also reaches NotifyUpdate.
            if (tkProfile.ThinKiosk.KioskMode == KioskMode.ThinKiosk)
                rgKioskMode.SelectedIndex = 0;
            else if (tkProfile.ThinKiosk.KioskMode == KioskMode.WindowsShell)
                rgKioskMode.SelectedIndex = 1;
            else
            {
                // Any KioskMode other than the two known values gets index 1, the Windows shell.
                Helper.AddLoadWarning("An invalid KioskMode was specifed so we have defaulted to the Windows Shell");
                rgKioskMode.SelectedIndex = 1;
            }

            // Process the Device Auto Login Options
            if (tkProfile.ThinKiosk.DeviceAutoLogin.AutoLoginType == AutoLoginType.LocalThinKiosk)
                rgDeviceLoginType.SelectedIndex = 0;
            else if (tkProfile.ThinKiosk.DeviceAutoLogin.AutoLoginType == AutoLoginType.CustomCredentials)
                rgDeviceLoginType.SelectedIndex = 1;
            else if (tkProfile.ThinKiosk.DeviceAutoLogin.AutoLoginType == AutoLoginType.DontAutoLogin)
                rgDeviceLoginType.SelectedIndex = 2;
            else if (tkProfile.ThinKiosk.DeviceAutoLogin.AutoLoginType == AutoLoginType.DoNothing)
                rgDeviceLoginType.SelectedIndex = 3;
            else
            {
                // An unknown AutoLoginType is shown as index 3, so saving without changes writes
                // DoNothing back.
                Helper.AddLoadWarning("An invalid AutoLogin type was specifed so we have defaulted to Do Nothing");
                rgDeviceLoginType.SelectedIndex = 3;
            }

            // Credentials are read only for the custom-account type; for every other type the
            // three boxes are emptied, but the password Tag is left as it was.
            if (tkProfile.ThinKiosk.DeviceAutoLogin.AutoLoginType == AutoLoginType.CustomCredentials)
            {
                if (!String.IsNullOrEmpty(tkProfile.ThinKiosk.DeviceAutoLogin.Credentials.Username))
                    teDeviceLoginUsername.Text = tkProfile.ThinKiosk.DeviceAutoLogin.Credentials.Username;
                else
                {
                    Helper.AddLoadWarning("Custom Account selected for auto login, but no username was supplied");
                    teDeviceLoginUsername.Text = "";
                }

                if (!String.IsNullOrEmpty(tkProfile.ThinKiosk.DeviceAutoLogin.Credentials.Password))
                {
                    // The mask only makes the box non-empty, which the check in SaveProfile relies
                    // on; the stored password goes into Tag.
                    teDeviceLoginPassword.Text = "aaaaaaaaaaaa";
                    teDeviceLoginPassword.Tag = tkProfile.ThinKiosk.DeviceAutoLogin.Credentials.Password;
                }
                else
                {
                    Helper.AddLoadWarning("Custom Account selected for auto login, but no password was supplied");
                    teDeviceLoginPassword.Text = "";
                }

                if (!String.IsNullOrEmpty(tkProfile.ThinKiosk.DeviceAutoLogin.Credentials.Domain))
                    teDeviceLoginDomain.Text = tkProfile.ThinKiosk.DeviceAutoLogin.Credentials.Domain;
                else
                    teDeviceLoginDomain.Text = "";
            }
            else
            {
                teDeviceLoginUsername.Text = "";
                teDeviceLoginPassword.Text = "";
                teDeviceLoginDomain.Text = "";
            }

            // The remaining flags are copied one to one into check boxes, and SaveProfile copies
            // them back the same way.
            ceDeviceLoginIgnoreShiftOverride.Checked = tkProfile.ThinKiosk.DeviceAutoLogin.IgnoreShiftOverride;
            ceAllowClose.Checked = tkProfile.ThinKiosk.CanClose;
            ceUseEmergencyShell.Checked = tkProfile.ThinKiosk.EnableShellMonitoring;
            ceSupressHardErrors.Checked = tkProfile.ThinKiosk.DontRestartOnHardError;
            ceFlipprocessname.Checked = tkProfile.ThinKiosk.FlipProcessNames;
            ceApplyPolicyUIActive.Checked = tkProfile.ThinKiosk.ApplyPolicyWhenUIActive;
            ceExcludeSystemAccount.Checked = tkProfile.ThinKiosk.ExcludeSystemAccountFromPolicy;
            // Receives the pull-down check box, the hotkey box, the stored value, a default hotkey
            // of {DARROW} and the warning to use when that default is applied.
            Helper.LoadCheckEditValuePair(ceEnablePullDownMenu, tePullDownMenuHotkey, 
                tkProfile.ThinKiosk.EnablePulldownMenu, "{DARROW}", "The pull down menu is enabled, but no hotkey was specifed so we have defaulted to {DARROW}");
        }

        public override void SaveProfile(TKProfile tkProfile)
        {
            // Index -1 (no selection) takes the last branch and saves as WindowsShell.
            if (rgKioskMode.SelectedIndex == 0)
                tkProfile.ThinKiosk.KioskMode = KioskMode.ThinKiosk;
            else if (rgKioskMode.SelectedIndex == 1)
                tkProfile.ThinKiosk.KioskMode = KioskMode.WindowsShell;
            else
                tkProfile.ThinKiosk.KioskMode = KioskMode.WindowsShell;

            // Process the Device Auto Login Options

            if (rgDeviceLoginType.SelectedIndex == 0)
                tkProfile.ThinKiosk.DeviceAutoLogin.AutoLoginType = AutoLoginType.LocalThinKiosk;
            else if (rgDeviceLoginType.SelectedIndex == 1)
                tkProfile.ThinKiosk.DeviceAutoLogin.AutoLoginType = AutoLoginType.CustomCredentials;
            else if (rgDeviceLoginType.SelectedIndex == 2)
                tkProfile.ThinKiosk.DeviceAutoLogin.AutoLoginType = AutoLoginType.DontAutoLogin;
            else if (rgDeviceLoginType.SelectedIndex == 3)
                tkProfile.ThinKiosk.DeviceAutoLogin.AutoLoginType = AutoLoginType.DoNothing;
            else
                tkProfile.ThinKiosk.DeviceAutoLogin.AutoLoginType = AutoLoginType.DoNothing;

            // Tests the type just assigned above, so it follows the radio selection and not the
            // type the profile was loaded with.
            if (tkProfile.ThinKiosk.DeviceAutoLogin.AutoLoginType == AutoLoginType.CustomCredentials)
            {
                // Only the username and password Text are tested. Because the password box is
                // read-only, its Text is non-empty only after LoadProfile or the dialog has also
                // set Tag.
                if (String.IsNullOrEmpty(teDeviceLoginUsername.Text) || String.IsNullOrEmpty(teDeviceLoginPassword.Text))
                {
                    teDeviceLoginUsername.BackColor = Color.Gold;
                    teDeviceLoginPassword.BackColor = Color.Gold;
                    teDeviceLoginDomain.BackColor = Color.Gold;
                    this.SelectPage();
                    // Fields assigned earlier in this method stay assigned on tkProfile when this
                    // throws. The boxes stay gold until a later save passes the check.
                    throw new Exception("You must specify a username and password and a domain when using a custom account to auto login");
                }

                tkProfile.ThinKiosk.DeviceAutoLogin.Credentials.Username = teDeviceLoginUsername.Text;
                // Color.Empty clears the gold highlight left by an earlier failed save.
                teDeviceLoginUsername.BackColor = Color.Empty;
                tkProfile.ThinKiosk.DeviceAutoLogin.Credentials.Password = (String)teDeviceLoginPassword.Tag;
                teDeviceLoginPassword.BackColor = Color.Empty;
                tkProfile.ThinKiosk.DeviceAutoLogin.Credentials.Domain = teDeviceLoginDomain.Text;
                teDeviceLoginDomain.BackColor = Color.Empty;
            }

            tkProfile.ThinKiosk.DeviceAutoLogin.IgnoreShiftOverride = ceDeviceLoginIgnoreShiftOverride.Checked;
            tkProfile.ThinKiosk.CanClose = ceAllowClose.Checked;
            tkProfile.ThinKiosk.EnableShellMonitoring = ceUseEmergencyShell.Checked;
            tkProfile.ThinKiosk.DontRestartOnHardError = ceSupressHardErrors.Checked;
            tkProfile.ThinKiosk.FlipProcessNames = ceFlipprocessname.Checked;
            tkProfile.ThinKiosk.ApplyPolicyWhenUIActive = ceApplyPolicyUIActive.Checked;

            // Checked with an empty hotkey fails. Unchecked with any text passes, and that text is
            // still saved below.
            if(ceEnablePullDownMenu.Checked && String.IsNullOrEmpty(tePullDownMenuHotkey.Text))
            {
                tePullDownMenuHotkey.BackColor = Color.Gold;
                this.SelectPage();
                throw new Exception("You must specify a hotkey if the ThinKiosk 'Pull Down' menu is enabled");
            }

            // Pairs the enabled flag with the hotkey text in one value, which LoadProfile later
            // splits back into the check box and the text box.
            tkProfile.ThinKiosk.EnablePulldownMenu = new ValueBool<String>(ceEnablePullDownMenu.Checked, tePullDownMenuHotkey.Text);
            tePullDownMenuHotkey.BackColor = Color.Empty;

            tkProfile.ThinKiosk.ExcludeSystemAccountFromPolicy = ceExcludeSystemAccount.Checked;
        }

        private void sbDeviceLogonPassword_Click(object sender, EventArgs e)
        {
            // If the dialog is cancelled, the mask and Tag keep their previous values.
            PasswordEntry dlgPassword = new PasswordEntry();

            if (dlgPassword.ShowDialog() == DialogResult.OK)
            {
                teDeviceLoginPassword.Text = "aaaaaaaaaaaa";
                teDeviceLoginPassword.Tag = dlgPassword.Password;
            }
        }

        private void rgDeviceLoginType_SelectedIndexChanged(object sender, EventArgs e)
        {
            // The credentials group is enabled only for index 1, the custom account. The designer
            // also starts it disabled, so it stays that way until this event fires.
            if (rgDeviceLoginType.SelectedIndex == 1)
                gcLoginDetails.Enabled = true;
            else
                gcLoginDetails.Enabled = false;
        }

        private void ceEnablePullDownMenu_CheckedChanged(object sender, EventArgs e)
        {
            // Keeps the hotkey box usable only while the menu is enabled. The designer starts the
            // box disabled to match an unchecked box.
            tePullDownMenuHotkey.Enabled = ceEnablePullDownMenu.Checked;
        }

        private void rgKioskMode_SelectedIndexChanged(object sender, EventArgs e)
        {
            // Sends the raw index (0 or 1) under the key ThinKiosk.KioskMode, not the KioskMode
            // enum value.
            NotifyUpdate("ThinKiosk.KioskMode", rgKioskMode.SelectedIndex);
        }

        protected override void Dispose(bool disposing)
        {
            // Releases the designer's component container before the base control is disposed.
            if (disposing && (components != null))
                components.Dispose();
            base.Dispose(disposing);
        }

        /// <summary>
        /// The three groups all dock to Top, and the one added last docks first. So gcThinKioskMode
        /// sits at y 0, gcDeviceLoginOptions at 121 (the mode group's height), and gcGeneral at 357
        /// (121 + 236).
        /// </summary>
        private void InitializeComponent()
        {
            DevExpress.Utils.SuperToolTip superToolTip1 = new DevExpress.Utils.SuperToolTip();
            DevExpress.Utils.ToolTipItem toolTipItem1 = new DevExpress.Utils.ToolTipItem();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(ThinKioskPage));
            this.gcGeneral = new DevExpress.XtraEditors.GroupControl();
            this.ceExcludeSystemAccount = new DevExpress.XtraEditors.CheckEdit();
            this.labelControl41 = new DevExpress.XtraEditors.LabelControl();
            this.tePullDownMenuHotkey = new DevExpress.XtraEditors.TextEdit();
            this.ceEnablePullDownMenu = new DevExpress.XtraEditors.CheckEdit();
            this.ceApplyPolicyUIActive = new DevExpress.XtraEditors.CheckEdit();
            this.ceSupressHardErrors = new DevExpress.XtraEditors.CheckEdit();
            this.ceFlipprocessname = new DevExpress.XtraEditors.CheckEdit();
            this.ceUseEmergencyShell = new DevExpress.XtraEditors.CheckEdit();
            this.ceAllowClose = new DevExpress.XtraEditors.CheckEdit();
            this.gcDeviceLoginOptions = new DevExpress.XtraEditors.GroupControl();
            this.ceDeviceLoginIgnoreShiftOverride = new DevExpress.XtraEditors.CheckEdit();
            this.gcLoginDetails = new DevExpress.XtraEditors.GroupControl();
            this.sbDeviceLogonPassword = new DevExpress.XtraEditors.SimpleButton();
            this.Label7 = new System.Windows.Forms.Label();
            this.Label6 = new System.Windows.Forms.Label();
            this.Label4 = new System.Windows.Forms.Label();
            this.Label3 = new System.Windows.Forms.Label();
            this.teDeviceLoginDomain = new DevExpress.XtraEditors.TextEdit();
            this.teDeviceLoginPassword = new DevExpress.XtraEditors.TextEdit();
            this.teDeviceLoginUsername = new DevExpress.XtraEditors.TextEdit();
            this.rgDeviceLoginType = new DevExpress.XtraEditors.RadioGroup();
            this.gcThinKioskMode = new DevExpress.XtraEditors.GroupControl();
            this.label11 = new System.Windows.Forms.Label();
            this.rgKioskMode = new DevExpress.XtraEditors.RadioGroup();
            ((System.ComponentModel.ISupportInitialize)(this.gcGeneral)).BeginInit();
            this.gcGeneral.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.ceExcludeSystemAccount.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.tePullDownMenuHotkey.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceEnablePullDownMenu.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceApplyPolicyUIActive.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceSupressHardErrors.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceFlipprocessname.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceUseEmergencyShell.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceAllowClose.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.gcDeviceLoginOptions)).BeginInit();
            this.gcDeviceLoginOptions.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.ceDeviceLoginIgnoreShiftOverride.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.gcLoginDetails)).BeginInit();
            this.gcLoginDetails.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.teDeviceLoginDomain.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.teDeviceLoginPassword.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.teDeviceLoginUsername.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.rgDeviceLoginType.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.gcThinKioskMode)).BeginInit();
            this.gcThinKioskMode.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.rgKioskMode.Properties)).BeginInit();
            this.SuspendLayout();
            // 
            // gcGeneral
            // 
            this.gcGeneral.Controls.Add(this.ceExcludeSystemAccount);
            this.gcGeneral.Controls.Add(this.labelControl41);
            this.gcGeneral.Controls.Add(this.tePullDownMenuHotkey);
            this.gcGeneral.Controls.Add(this.ceEnablePullDownMenu);
            this.gcGeneral.Controls.Add(this.ceApplyPolicyUIActive);
            this.gcGeneral.Controls.Add(this.ceSupressHardErrors);
            this.gcGeneral.Controls.Add(this.ceFlipprocessname);
            this.gcGeneral.Controls.Add(this.ceUseEmergencyShell);
            this.gcGeneral.Controls.Add(this.ceAllowClose);
            this.gcGeneral.Dock = System.Windows.Forms.DockStyle.Top;
            this.gcGeneral.Location = new System.Drawing.Point(0, 357);
            this.gcGeneral.Name = "gcGeneral";
            this.gcGeneral.Size = new System.Drawing.Size(720, 132);
            this.gcGeneral.TabIndex = 2;
            this.gcGeneral.Text = "General:";
            // 
            // ceExcludeSystemAccount
            // 
            this.ceExcludeSystemAccount.Location = new System.Drawing.Point(10, 98);
            this.ceExcludeSystemAccount.Name = "ceExcludeSystemAccount";
            this.ceExcludeSystemAccount.Properties.Caption = "Exclude SYSTEM account from ThinKiosk policy";
            this.ceExcludeSystemAccount.Size = new System.Drawing.Size(251, 19);
            this.ceExcludeSystemAccount.TabIndex = 8;
            // 
            // labelControl41
            // 
            this.labelControl41.Location = new System.Drawing.Point(320, 98);
            this.labelControl41.Name = "labelControl41";
            this.labelControl41.Size = new System.Drawing.Size(115, 13);
            this.labelControl41.TabIndex = 6;
            this.labelControl41.Text = "Hotkey : CTRL + ALT + ";
            // 
            // tePullDownMenuHotkey
            // 
            this.tePullDownMenuHotkey.EditValue = "";
            this.tePullDownMenuHotkey.Enabled = false;
            this.tePullDownMenuHotkey.Location = new System.Drawing.Point(441, 95);
            this.tePullDownMenuHotkey.Name = "tePullDownMenuHotkey";
            this.tePullDownMenuHotkey.Size = new System.Drawing.Size(71, 20);
            this.tePullDownMenuHotkey.TabIndex = 7;
            // 
            // ceEnablePullDownMenu
            // 
            this.ceEnablePullDownMenu.Location = new System.Drawing.Point(283, 73);
            this.ceEnablePullDownMenu.Name = "ceEnablePullDownMenu";
            this.ceEnablePullDownMenu.Properties.Appearance.ForeColor = System.Drawing.Color.FromArgb(32, 31, 53);
            this.ceEnablePullDownMenu.Properties.Appearance.Options.UseForeColor = true;
            this.ceEnablePullDownMenu.Properties.Caption = "Enable ThinKiosk 'Pull Down' menu";
            this.ceEnablePullDownMenu.Size = new System.Drawing.Size(191, 19);
            toolTipItem1.Text = "ThinKiosk's pull down menu is activated via the Hotkey CTL+ALT+DARROW, and provides a system information toolbar that can be seen over full screen remote sessions";
            superToolTip1.Items.Add(toolTipItem1);
            this.ceEnablePullDownMenu.SuperTip = superToolTip1;
            this.ceEnablePullDownMenu.TabIndex = 5;
            this.ceEnablePullDownMenu.ToolTip = "ThinKiosk's pull down menu is activated via the Hotkey CTL+ALT+DARROW, and provides a system information toolbar that can be seen over full screen remote sessions";
            this.ceEnablePullDownMenu.CheckedChanged += new System.EventHandler(this.ceEnablePullDownMenu_CheckedChanged);
            // 
            // ceApplyPolicyUIActive
            // 
            this.ceApplyPolicyUIActive.Location = new System.Drawing.Point(283, 48);
            this.ceApplyPolicyUIActive.Name = "ceApplyPolicyUIActive";
            this.ceApplyPolicyUIActive.Properties.Caption = "Only apply policy settings when ThinKiosk UI is active";
            this.ceApplyPolicyUIActive.Size = new System.Drawing.Size(277, 19);
            this.ceApplyPolicyUIActive.TabIndex = 3;
            // 
            // ceSupressHardErrors
            // 
            this.ceSupressHardErrors.Location = new System.Drawing.Point(10, 73);
            this.ceSupressHardErrors.Name = "ceSupressHardErrors";
            this.ceSupressHardErrors.Properties.Caption = "Don't silently restart if a hard error occurs";
            this.ceSupressHardErrors.Size = new System.Drawing.Size(251, 19);
            this.ceSupressHardErrors.TabIndex = 4;
            this.ceSupressHardErrors.ToolTip = "When this setting is enabled, thinkiosk warns you when it traps hard errors and relaunches itself.\r\n";
            // 
            // ceFlipprocessname
            // 
            this.ceFlipprocessname.Location = new System.Drawing.Point(283, 23);
            this.ceFlipprocessname.Name = "ceFlipprocessname";
            this.ceFlipprocessname.Properties.Caption = "Flip process names";
            this.ceFlipprocessname.Size = new System.Drawing.Size(152, 19);
            this.ceFlipprocessname.TabIndex = 1;
            this.ceFlipprocessname.ToolTip = "Use thinkiosk.exe instead of iexplore.exe";
            // 
            // ceUseEmergencyShell
            // 
            this.ceUseEmergencyShell.Location = new System.Drawing.Point(10, 48);
            this.ceUseEmergencyShell.Name = "ceUseEmergencyShell";
            this.ceUseEmergencyShell.Properties.Caption = "Enable shell monitoring";
            this.ceUseEmergencyShell.Size = new System.Drawing.Size(152, 19);
            this.ceUseEmergencyShell.TabIndex = 2;
            this.ceUseEmergencyShell.ToolTip = resources.GetString("ceUseEmergencyShell.ToolTip");
            // 
            // ceAllowClose
            // 
            this.ceAllowClose.Location = new System.Drawing.Point(10, 23);
            this.ceAllowClose.Name = "ceAllowClose";
            this.ceAllowClose.Properties.Caption = "Allow ThinKiosk to be closed";
            this.ceAllowClose.Size = new System.Drawing.Size(172, 19);
            this.ceAllowClose.TabIndex = 0;
            // 
            // gcDeviceLoginOptions
            // 
            this.gcDeviceLoginOptions.Controls.Add(this.ceDeviceLoginIgnoreShiftOverride);
            this.gcDeviceLoginOptions.Controls.Add(this.gcLoginDetails);
            this.gcDeviceLoginOptions.Controls.Add(this.rgDeviceLoginType);
            this.gcDeviceLoginOptions.Dock = System.Windows.Forms.DockStyle.Top;
            this.gcDeviceLoginOptions.Location = new System.Drawing.Point(0, 121);
            this.gcDeviceLoginOptions.Name = "gcDeviceLoginOptions";
            this.gcDeviceLoginOptions.Size = new System.Drawing.Size(720, 236);
            this.gcDeviceLoginOptions.TabIndex = 1;
            this.gcDeviceLoginOptions.Text = "Device Login Options:";
            // 
            // ceDeviceLoginIgnoreShiftOverride
            // 
            this.ceDeviceLoginIgnoreShiftOverride.Location = new System.Drawing.Point(10, 204);
            this.ceDeviceLoginIgnoreShiftOverride.Name = "ceDeviceLoginIgnoreShiftOverride";
            this.ceDeviceLoginIgnoreShiftOverride.Properties.Caption = "Ignore Shift Override";
            this.ceDeviceLoginIgnoreShiftOverride.Size = new System.Drawing.Size(126, 19);
            this.ceDeviceLoginIgnoreShiftOverride.TabIndex = 2;
            this.ceDeviceLoginIgnoreShiftOverride.ToolTip = "To override the auto login feature in windows, the Shift key can be held to gain access to the login screen. Setting this value overrides that behaviour. (Not Recommended).";
            // 
            // gcLoginDetails
            // 
            this.gcLoginDetails.Controls.Add(this.sbDeviceLogonPassword);
            this.gcLoginDetails.Controls.Add(this.Label7);
            this.gcLoginDetails.Controls.Add(this.Label6);
            this.gcLoginDetails.Controls.Add(this.Label4);
            this.gcLoginDetails.Controls.Add(this.Label3);
            this.gcLoginDetails.Controls.Add(this.teDeviceLoginDomain);
            this.gcLoginDetails.Controls.Add(this.teDeviceLoginPassword);
            this.gcLoginDetails.Controls.Add(this.teDeviceLoginUsername);
            this.gcLoginDetails.Enabled = false;
            this.gcLoginDetails.Location = new System.Drawing.Point(14, 96);
            this.gcLoginDetails.Name = "gcLoginDetails";
            this.gcLoginDetails.ShowCaption = false;
            this.gcLoginDetails.Size = new System.Drawing.Size(665, 98);
            this.gcLoginDetails.TabIndex = 1;
            this.gcLoginDetails.Text = "GroupControl23";
            // 
            // sbDeviceLogonPassword
            // 
            this.sbDeviceLogonPassword.Location = new System.Drawing.Point(479, 8);
            this.sbDeviceLogonPassword.Name = "sbDeviceLogonPassword";
            this.sbDeviceLogonPassword.Size = new System.Drawing.Size(75, 23);
            this.sbDeviceLogonPassword.TabIndex = 6;
            this.sbDeviceLogonPassword.Text = "Set Password";
            this.sbDeviceLogonPassword.Click += new System.EventHandler(this.sbDeviceLogonPassword_Click);
            // 
            // Label7
            // 
            this.Label7.AutoSize = true;
            this.Label7.Location = new System.Drawing.Point(112, 59);
            this.Label7.Name = "Label7";
            this.Label7.Size = new System.Drawing.Size(426, 26);
            this.Label7.TabIndex = 7;
            this.Label7.Text = "- If you use a domain account for login, ensure the client device is on the same domain.\r\n- To use a custom local account, leave the domain field blank.";
            // 
            // Label6
            // 
            this.Label6.AutoSize = true;
            this.Label6.Location = new System.Drawing.Point(19, 38);
            this.Label6.Name = "Label6";
            this.Label6.Size = new System.Drawing.Size(46, 13);
            this.Label6.TabIndex = 2;
            this.Label6.Text = "Domain:";
            // 
            // Label4
            // 
            this.Label4.AutoSize = true;
            this.Label4.Location = new System.Drawing.Point(266, 12);
            this.Label4.Name = "Label4";
            this.Label4.Size = new System.Drawing.Size(57, 13);
            this.Label4.TabIndex = 4;
            this.Label4.Text = "Password:";
            // 
            // Label3
            // 
            this.Label3.AutoSize = true;
            this.Label3.Location = new System.Drawing.Point(5, 13);
            this.Label3.Name = "Label3";
            this.Label3.Size = new System.Drawing.Size(60, 13);
            this.Label3.TabIndex = 0;
            this.Label3.Text = "UserName:";
            // 
            // teDeviceLoginDomain
            // 
            this.teDeviceLoginDomain.Location = new System.Drawing.Point(71, 35);
            this.teDeviceLoginDomain.Name = "teDeviceLoginDomain";
            this.teDeviceLoginDomain.Size = new System.Drawing.Size(144, 20);
            this.teDeviceLoginDomain.TabIndex = 3;
            // 
            // teDeviceLoginPassword
            // 
            this.teDeviceLoginPassword.Enabled = false;
            this.teDeviceLoginPassword.Location = new System.Drawing.Point(329, 9);
            this.teDeviceLoginPassword.Name = "teDeviceLoginPassword";
            this.teDeviceLoginPassword.Properties.ReadOnly = true;
            this.teDeviceLoginPassword.Properties.UseSystemPasswordChar = true;
            this.teDeviceLoginPassword.Size = new System.Drawing.Size(144, 20);
            this.teDeviceLoginPassword.TabIndex = 5;
            // 
            // teDeviceLoginUsername
            // 
            this.teDeviceLoginUsername.Location = new System.Drawing.Point(71, 9);
            this.teDeviceLoginUsername.Name = "teDeviceLoginUsername";
            this.teDeviceLoginUsername.Size = new System.Drawing.Size(144, 20);
            this.teDeviceLoginUsername.TabIndex = 1;
            // 
            // rgDeviceLoginType
            // 
            this.rgDeviceLoginType.Location = new System.Drawing.Point(10, 23);
            this.rgDeviceLoginType.Name = "rgDeviceLoginType";
            this.rgDeviceLoginType.Properties.Appearance.BackColor = System.Drawing.Color.Transparent;
            this.rgDeviceLoginType.Properties.Appearance.Options.UseBackColor = true;
            this.rgDeviceLoginType.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder;
            this.rgDeviceLoginType.Properties.Items.AddRange(new DevExpress.XtraEditors.Controls.RadioGroupItem[] {
                new DevExpress.XtraEditors.Controls.RadioGroupItem(null, "Use Local ThinKiosk Account"),
                new DevExpress.XtraEditors.Controls.RadioGroupItem(null, "Use Custom Account"),
                new DevExpress.XtraEditors.Controls.RadioGroupItem(null, "Don't Auto Login"),
                new DevExpress.XtraEditors.Controls.RadioGroupItem(null, "Do Nothing")});
            this.rgDeviceLoginType.Size = new System.Drawing.Size(489, 57);
            this.rgDeviceLoginType.TabIndex = 0;
            this.rgDeviceLoginType.SelectedIndexChanged += new System.EventHandler(this.rgDeviceLoginType_SelectedIndexChanged);
            // 
            // gcThinKioskMode
            // 
            this.gcThinKioskMode.Controls.Add(this.label11);
            this.gcThinKioskMode.Controls.Add(this.rgKioskMode);
            this.gcThinKioskMode.Dock = System.Windows.Forms.DockStyle.Top;
            this.gcThinKioskMode.Location = new System.Drawing.Point(0, 0);
            this.gcThinKioskMode.Name = "gcThinKioskMode";
            this.gcThinKioskMode.Size = new System.Drawing.Size(720, 121);
            this.gcThinKioskMode.TabIndex = 0;
            this.gcThinKioskMode.Text = "ThinKiosk Mode:";
            // 
            // label11
            // 
            this.label11.AutoSize = true;
            this.label11.Location = new System.Drawing.Point(19, 37);
            this.label11.Name = "label11";
            this.label11.Size = new System.Drawing.Size(227, 13);
            this.label11.TabIndex = 0;
            this.label11.Text = "Select the mode that ThinKiosk will operate in:";
            // 
            // rgKioskMode
            // 
            this.rgKioskMode.Location = new System.Drawing.Point(61, 53);
            this.rgKioskMode.Name = "rgKioskMode";
            this.rgKioskMode.Properties.Appearance.BackColor = System.Drawing.Color.Transparent;
            this.rgKioskMode.Properties.Appearance.Options.UseBackColor = true;
            this.rgKioskMode.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder;
            this.rgKioskMode.Properties.Items.AddRange(new DevExpress.XtraEditors.Controls.RadioGroupItem[] {
                new DevExpress.XtraEditors.Controls.RadioGroupItem(null, "ThinKiosk Shell"),
                new DevExpress.XtraEditors.Controls.RadioGroupItem(null, "Windows Shell")});
            this.rgKioskMode.Size = new System.Drawing.Size(168, 62);
            this.rgKioskMode.TabIndex = 1;
            this.rgKioskMode.SelectedIndexChanged += new System.EventHandler(this.rgKioskMode_SelectedIndexChanged);
            // 
            // ThinKioskPage
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Category = "ThinKiosk";
            this.Controls.Add(this.gcGeneral);
            this.Controls.Add(this.gcDeviceLoginOptions);
            this.Controls.Add(this.gcThinKioskMode);
            this.Name = "ThinKiosk";
            this.Size = new System.Drawing.Size(720, 638);
            ((System.ComponentModel.ISupportInitialize)(this.gcGeneral)).EndInit();
            this.gcGeneral.ResumeLayout(false);
            this.gcGeneral.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.ceExcludeSystemAccount.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.tePullDownMenuHotkey.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceEnablePullDownMenu.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceApplyPolicyUIActive.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceSupressHardErrors.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceFlipprocessname.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceUseEmergencyShell.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceAllowClose.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.gcDeviceLoginOptions)).EndInit();
            this.gcDeviceLoginOptions.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.ceDeviceLoginIgnoreShiftOverride.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.gcLoginDetails)).EndInit();
            this.gcLoginDetails.ResumeLayout(false);
            this.gcLoginDetails.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.teDeviceLoginDomain.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.teDeviceLoginPassword.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.teDeviceLoginUsername.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.rgDeviceLoginType.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.gcThinKioskMode)).EndInit();
            this.gcThinKioskMode.ResumeLayout(false);
            this.gcThinKioskMode.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.rgKioskMode.Properties)).EndInit();
            this.ResumeLayout(false);
        }
    }
}
