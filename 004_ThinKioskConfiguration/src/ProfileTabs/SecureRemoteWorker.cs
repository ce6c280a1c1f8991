/*
 * Binds the Secure Remote Worker tab to a TKProfile: LoadProfile copies profile values into the
 * controls, and SaveProfile copies them back, checking the pull-down hotkey first.
 * GetProfileValidators supplies cross-setting rules that test a whole profile and can repair it or
 * cancel the save. The CheckedChanged handlers keep dependent controls enabled only while their
 * parent box is ticked. Setting Checked during load raises these handlers when the value changes,
 * so the enabled state follows the loaded profile.
 */
using PrileRex.Management.Common;
using ThinKiosk.Configuration.Profile;
using ThinKiosk.Configuration.Controls;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using PrileRex.ExecutionProtection.AEP.Configuration;

namespace ThinKiosk.Configuration.ProfileTabs
{
    internal partial class SecureRemoteWorker : ProfileTabControl
    {
        #region Constructor

        public SecureRemoteWorker()
        {
            InitializeComponent();
        }

        #endregion

        #region Load/Save

        public override void LoadProfile(TKProfile tkProfile)
        {
            // Secure Remote Worker:

            this.teSecureRemoteWorkerTitle.Text = tkProfile.ThinKiosk.SecureRemoteWorker.LaunchTitle;
            // The profile holds the message as a list of lines, while the memo edit takes an
            // array, so the list is converted here and converted back with ToList on save.
            this.meSecureRemoteWorkerMessage.Lines = tkProfile.ThinKiosk.SecureRemoteWorker.LaunchMessage.ToArray();

            // Behaviour:

            this.ceSRWStopService.Checked = tkProfile.ThinKiosk.SecureRemoteWorker.StopService;
            this.ceSRWPreventComms.Checked = tkProfile.ThinKiosk.SecureRemoteWorker.PreventComms;

            this.ceDeviceLoginIgnoreShiftOverride.Checked = tkProfile.ThinKiosk.DeviceAutoLogin.IgnoreShiftOverride;

            this.ceAllowClose.Checked = tkProfile.ThinKiosk.CanClose;
            this.ceUseEmergencyShell.Checked = tkProfile.ThinKiosk.EnableShellMonitoring;
            this.ceSupressHardErrors.Checked = tkProfile.ThinKiosk.DontRestartOnHardError;
            this.ceExcludeSystemAccount.Checked = tkProfile.ThinKiosk.ExcludeSystemAccountFromPolicy;
            this.ceSRWHelperTray.Checked = tkProfile.ThinKiosk.EnableSRWTray;

            // Passes both controls, the stored enabled/hotkey pair, a default hotkey and the
            // message text meant for an enabled menu that has no hotkey.
            Helper.LoadCheckEditValuePair(this.ceEnablePullDownMenu, this.tePullDownMenuHotkey, tkProfile.ThinKiosk.EnablePulldownMenu, "{DARROW}", "The pull down menu is enabled, but no hotkey was specifed so we have defaulted to {DARROW}");

            // The session password box is loaded before the minimum-length box, but order does not
            // matter here: both handlers compute the spin box's enabled state from both boxes.
            this.ceEnableSessionPassword.Checked = tkProfile.ThinKiosk.SecureRemoteWorker.EnableSessionPassword;
            this.ceUseLDAPPassword.Checked = tkProfile.ThinKiosk.SecureRemoteWorker.SessionPasswordUseLDAPAuthProvider;
            this.ceRequireComplexPassword.Checked = tkProfile.ThinKiosk.SecureRemoteWorker.RequireComplexSessionPassword;
            // A minimum length of 0 means no minimum. The spin box only accepts 1 to 256, so 0
            // cannot be shown and the box falls back to 7. For example, a stored 12 ticks the box
            // and shows 12, while a stored 0 leaves it unticked and shows 7.
            this.ceMinimumPasswordLength.Checked = tkProfile.ThinKiosk.SecureRemoteWorker.SessionPasswordMinimumLength > 0;
            if (tkProfile.ThinKiosk.SecureRemoteWorker.SessionPasswordMinimumLength > 0)
                this.nudMinimumPasswordLength.Value = tkProfile.ThinKiosk.SecureRemoteWorker.SessionPasswordMinimumLength;
            else
                this.nudMinimumPasswordLength.Value = 7;
        }

        public override void SaveProfile(TKProfile tkProfile)
        {
            // Secure Remote Worker:

            tkProfile.ThinKiosk.SecureRemoteWorker.LaunchTitle = this.teSecureRemoteWorkerTitle.Text;
            tkProfile.ThinKiosk.SecureRemoteWorker.LaunchMessage = this.meSecureRemoteWorkerMessage.Lines.ToList();

            // Behaviour:

            tkProfile.ThinKiosk.SecureRemoteWorker.StopService = this.ceSRWStopService.Checked;
            tkProfile.ThinKiosk.SecureRemoteWorker.PreventComms = this.ceSRWPreventComms.Checked;

            tkProfile.ThinKiosk.DeviceAutoLogin.IgnoreShiftOverride = this.ceDeviceLoginIgnoreShiftOverride.Checked;

            tkProfile.ThinKiosk.CanClose = this.ceAllowClose.Checked;
            tkProfile.ThinKiosk.EnableShellMonitoring = this.ceUseEmergencyShell.Checked;
            tkProfile.ThinKiosk.DontRestartOnHardError = this.ceSupressHardErrors.Checked;

            // Any earlier assignments in this method have already been written to tkProfile when
            // this throws. The field is painted gold and the tab is selected so the user can see
            // what to fill in.
            if (this.ceEnablePullDownMenu.Checked && string.IsNullOrEmpty(this.tePullDownMenuHotkey.Text))
            {
                tePullDownMenuHotkey.BackColor = System.Drawing.Color.Gold;
                this.SelectPage();
                throw new Exception("You must specify a hotkey if the SRW 'Pull Down' menu is enabled");
            }

            tkProfile.ThinKiosk.EnablePulldownMenu = new ValueBool<string>(this.ceEnablePullDownMenu.Checked, this.tePullDownMenuHotkey.Text);
            // Reached only after the hotkey check passes, so a gold highlight left by an earlier
            // failed save is cleared.
            tePullDownMenuHotkey.BackColor = System.Drawing.Color.Empty;
            // Written on every save, whatever the controls hold.
            tkProfile.ThinKiosk.DeviceAutoLogin.AutoLoginType = AutoLoginType.Host;
            tkProfile.ThinKiosk.ExcludeSystemAccountFromPolicy = this.ceExcludeSystemAccount.Checked;
            tkProfile.ThinKiosk.EnableSRWTray = this.ceSRWHelperTray.Checked;

            tkProfile.ThinKiosk.SecureRemoteWorker.EnableSessionPassword = this.ceEnableSessionPassword.Checked;
            tkProfile.ThinKiosk.SecureRemoteWorker.SessionPasswordUseLDAPAuthProvider = this.ceUseLDAPPassword.Checked;
            tkProfile.ThinKiosk.SecureRemoteWorker.RequireComplexSessionPassword = this.ceRequireComplexPassword.Checked;

            // Saves 0 when unticked, the same encoding that LoadProfile reads back as "no
            // minimum".
            if (this.ceMinimumPasswordLength.Checked)
                tkProfile.ThinKiosk.SecureRemoteWorker.SessionPasswordMinimumLength = (int)this.nudMinimumPasswordLength.Value;
            else
                tkProfile.ThinKiosk.SecureRemoteWorker.SessionPasswordMinimumLength = 0;
        }

        public override IEnumerable<ProfileValidationAction> GetProfileValidators()
        {
            // Each action pairs a Validator predicate over the whole profile with an Action that
            // resolves it. The three SessionPasswordNoLock entries share one group and the same
            // predicate. It is true when the lock is reachable (DontRestrictLock set, or the
            // ribbon lock button not hidden) and neither a session password nor the lock screen is
            // enabled. These entries are separate remedies for that one condition.
            return new[]
            {
                // We need to automatically disable stop service behaviour on AEP denial.

                new ProfileValidationAction
                {
                    Group = ValidationActionGroup.AEPOfflineNoService,
                    Type = ValidationActionType.Required,

                    Text = "Disable the stop service when not active setting",
                    Validator = profile => profile.EndPointSecurity.AEPOffline.Enabled && profile.ThinKiosk.SecureRemoteWorker.StopService,

                    Action = profile =>
                    {
                        // The check box is cleared as well as the profile value; otherwise the
                        // next SaveProfile would copy the still-ticked box back into StopService.
                        this.ceSRWStopService.Checked = false;
                        profile.ThinKiosk.SecureRemoteWorker.StopService = false;
                    }
                },

                // If the lock screen can be reached, either a session password or the product lock screen must be enabled.

                new ProfileValidationAction
                {
                    Group = ValidationActionGroup.SessionPasswordNoLock,
                    Type = ValidationActionType.Required,

                    Text = "Enable session password",
                    Validator = profile => (profile.ComputerSettings.Restrictions.CADScreen.DontRestrictLock || !profile.Appearance.RibbonStatusBar.HideLockScreen) && (!profile.ThinKiosk.SecureRemoteWorker.EnableSessionPassword && !profile.ComputerSettings.LockScreen.Enabled),

                    Style = highlight =>
                    {
                        // Highlights the session password box so the user can see which setting
                        // this remedy points to.
                        HighlightControls(highlight, this.ceEnableSessionPassword);
                    },

                    Action = profile =>
                    {
                        // Brings this tab forward and cancels the operation, so the user must tick
                        // the session password themselves.
                        this.SelectPage();
                        throw new ProfileCancelException();
                    }
                },

                new ProfileValidationAction
                {
                    Group = ValidationActionGroup.SessionPasswordNoLock,
                    Type = ValidationActionType.Required,

                    Text = "Disable lock screen items",
                    Validator = profile => (profile.ComputerSettings.Restrictions.CADScreen.DontRestrictLock || !profile.Appearance.RibbonStatusBar.HideLockScreen) && (!profile.ThinKiosk.SecureRemoteWorker.EnableSessionPassword && !profile.ComputerSettings.LockScreen.Enabled),

                    Action = profile =>
                    {
                        // Setting both values makes the lock unreachable, so the shared predicate
                        // becomes false.
                        profile.ComputerSettings.Restrictions.CADScreen.DontRestrictLock = false;
                        profile.Appearance.RibbonStatusBar.HideLockScreen = true;

                        // Passes the session password setting's path and false to NotifyUpdate.
                        this.NotifyUpdate("ThinKiosk.SecureRemoteWorker.EnableSessionPassword", false);
                    }
                },

                new ProfileValidationAction
                {
                    Group = ValidationActionGroup.SessionPasswordNoLock,
                    Type = ValidationActionType.Required,

                    Text = "Enable %PROD_NAME% lock screen",
                    Validator = profile => (profile.ComputerSettings.Restrictions.CADScreen.DontRestrictLock || !profile.Appearance.RibbonStatusBar.HideLockScreen) && (!profile.ThinKiosk.SecureRemoteWorker.EnableSessionPassword && !profile.ComputerSettings.LockScreen.Enabled),

                    Action = profile =>
                    {
                        // Turning on the lock screen also makes the shared predicate false.
                        // NotifyUpdate receives the changed path and its new value.
                        profile.ComputerSettings.LockScreen.Enabled = true;
                        this.NotifyUpdate("ComputerSettings.LockScreen.Enabled", true);
                    }
                },
            };
        }

        #endregion

        #region Controls

        private void ceEnablePullDownMenu_CheckedChanged(object sender, EventArgs e)
        {
            // The hotkey can only be edited while the pull-down menu is enabled.
            this.tePullDownMenuHotkey.Enabled = this.ceEnablePullDownMenu.Checked;
        }

        private void ceEnableSessionPassword_CheckedChanged(object sender, EventArgs e)
        {
            // The complex, LDAP and minimum-length options only apply while a session password is
            // enabled.
            this.ceRequireComplexPassword.Enabled = this.ceEnableSessionPassword.Checked;
            this.ceUseLDAPPassword.Enabled = this.ceEnableSessionPassword.Checked;
            this.ceMinimumPasswordLength.Enabled = this.ceEnableSessionPassword.Checked;
            // The spin box needs both boxes ticked. The same expression appears in
            // ceMinimumPasswordLength_CheckedChanged, so either box can change and the result
            // stays the same.
            this.nudMinimumPasswordLength.Enabled = this.ceEnableSessionPassword.Checked && ceMinimumPasswordLength.Checked;
        }

        private void ceMinimumPasswordLength_CheckedChanged(object sender, EventArgs e)
        {
            // Unticking the session password box disables the minimum-length box but leaves its
            // ticked state as it was. This expression therefore still checks both boxes.
            this.nudMinimumPasswordLength.Enabled = this.ceEnableSessionPassword.Checked && ceMinimumPasswordLength.Checked;
        }

        #endregion
    }
}
