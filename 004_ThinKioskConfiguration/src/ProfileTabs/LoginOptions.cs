/*
 * Presents a profile's login and logoff settings as a tab of check boxes, text fields and a radio
 * group, and copies them between these controls and tkProfile.Applications.LoginOptions.
 * LoadProfile fills the controls, replacing invalid stored values with defaults and recording load
 * warnings. SaveProfile reads the controls back and throws an Exception with a readable message
 * when an enabled option has no valid value. The CheckedChanged handlers, wired in
 * InitializeComponent, enable or disable the controls that depend on each box, so setting Checked
 * during loading also sets those states. The auto-login password is kept in the Tag of its text
 * field, while the Text holds only a masking placeholder.
 */
using DevExpress.Data.Linq.Helpers;
using DevExpress.Utils.Menu;
using DevExpress.XtraEditors;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Security.AccessControl;
using System.Windows.Forms;
using ThinKiosk.Configuration.Controls;
using ThinKiosk.Configuration.Dialogs;
using ThinKiosk.Configuration.Profile;
using PrileRex.Core.Products;

namespace ThinKiosk.Configuration.ProfileTabs
{
    internal class LoginOptions : ProfileTabControl
    {
        /// <summary>
        /// Kept for SaveProfile, which passes it to Macros.ExpandMacros along with the auto-login
        /// error message.
        /// </summary>
        ProductType currentProduct;
        public LoginOptions(ProductType product)
        {
            this.currentProduct = product;
            // InitializeComponent must run first, because it adds the five radio items that the
            // next statement trims.
            this.InitializeComponent();
            // When the product has the PowerManagement capability enabled, the fifth radio item,
            // Lock, is removed, leaving Login, Log Off, Restart and Shutdown at indexes 0 to 3.
            if (PrileRex.Core.Products.ProductManager.IsEnabled(currentProduct, PrileRex.Core.Products.ProductCapabilities.PowerManagement))
                this.rgManualLogoffAction.Properties.Items.RemoveAt(4);
        }

        /// <summary>
        /// Copies each LoginOptions value into its control. Setting Checked on a box raises its
        /// CheckedChanged handler when the value changes, so the dependent editors end up enabled
        /// or disabled to match. Problems are passed to Helper.AddLoadWarning, and loading
        /// continues.
        /// </summary>
        public override void LoadProfile(TKProfile tkProfile)
        {
            // Login Options Page

            this.ceSFDontAutoLogonOnStartup.Checked = tkProfile.Applications.LoginOptions.DontAutoLoginAtStartup;
            
            this.ceLogonOnShowApplicationsTab.Checked = tkProfile.Applications.LoginOptions.ShowOnAppsTabSwitch;
            this.ceMainUIInteraction.Checked = tkProfile.Applications.LoginOptions.NonModal;

            this.ceShowLoginAfterFailedLogin.Checked = tkProfile.Applications.LoginOptions.ShowAfterFailedLogin;

            // A negative stored interval such as -1 is shown as an empty string rather than "-1".
            // The pair is then handed to Helper.LoadCheckEditValuePair together with "240" and a
            // warning text for the invalid case.
            string val = tkProfile.Applications.LoginOptions.LogoffInterval.Data.ToString();
            if (tkProfile.Applications.LoginOptions.LogoffInterval.Data < 0) val = "";
            Helper.LoadCheckEditValuePair(this.ceConnectorLogoffAfterInterval, this.teConnectorLogoffAfterInterval, new ValueBool<string>(tkProfile.Applications.LoginOptions.LogoffInterval.Enabled, val), "240",
                "The automatic Connector logoff interval was invalid so was have defaulted to 240 seconds");
            this.ceConnectorLogoffAfterIntervalWithActiveSessions.Checked = tkProfile.Applications.LoginOptions.LogoffIntervalWithActiveSession;
            this.ceLogoffConnectorAfterSessionLaunch.Checked = tkProfile.Applications.LoginOptions.LogoffOnSessionLaunch;
            this.ceCloseSessionsOnConnectorLogoff.Checked = tkProfile.Applications.LoginOptions.CloseSessionsOnLogoff;

            this.ceCloseSessionsOnSessionLock.Checked = tkProfile.Applications.LoginOptions.CloseSessionsOnSessionLock;
            this.ceCloseSessionsOnConsoleDisconnect.Checked = tkProfile.Applications.LoginOptions.CloseSessionsOnConsoleDisconnect;

            this.ceRefreshResourcesOnSessionUnlock.Checked = tkProfile.Applications.LoginOptions.RefreshResourcesOnSessionUnlock;
            this.ceRefreshResourcesOnConsoleConnect.Checked = tkProfile.Applications.LoginOptions.RefreshResourcesOnConsoleConnect;

            // Basic Settings
            this.ceShowLoginAfterAutoLogout.Checked = tkProfile.Applications.LoginOptions.ShowLoginAfterAutomaticLogoff;
            this.ceDisableLogonCancelButton.Checked = tkProfile.Applications.LoginOptions.DisableLoginCancelButton;
            this.ceCheckBeaconsAtLogin.Checked = tkProfile.Applications.LoginOptions.CheckLocationBeaconsAtLogin;

            // Manual Connector Logoff Action
            this.ceManualLogoffAction.Checked = tkProfile.Applications.LoginOptions.ManualLogoffAction.Enabled;
            // The mapping from case to index must match the radio item order in
            // InitializeComponent and the reverse switch in SaveProfile.
            switch (tkProfile.Applications.LoginOptions.ManualLogoffAction.Data)
            {
                case PowerAction.Login:
                    this.rgManualLogoffAction.SelectedIndex = 0;
                    break;
                case PowerAction.Logoff:
                    this.rgManualLogoffAction.SelectedIndex = 1;
                    break;
                case PowerAction.Reboot:
                    this.rgManualLogoffAction.SelectedIndex = 2;
                    break;
                case PowerAction.Shutdown:
                    this.rgManualLogoffAction.SelectedIndex = 3;
                    break;
                case PowerAction.Lock:
                    this.rgManualLogoffAction.SelectedIndex = 4;
                    break;
                // A value outside the five known actions always unchecks the option and selects
                // Login, but warns only if the option was enabled, so an unknown value on a
                // disabled option loads silently.
                default:
                    if (tkProfile.Applications.LoginOptions.ManualLogoffAction.Enabled)
                        Helper.AddLoadWarning("The selected manual Connector logoff action was invalid so we have disabled it");

                    this.ceManualLogoffAction.Checked = false;
                    this.rgManualLogoffAction.SelectedIndex = 0;
                    break;
            }

            this.ceConnectorAutoLogin.Checked = tkProfile.Applications.LoginOptions.AutoConnectorLogin.Enabled;
            this.teConnectorAutoLoginUser.Text = tkProfile.Applications.LoginOptions.AutoConnectorLogin.Data.Username;
            // The real password is kept in Tag, and SaveProfile reads it back from there.
            this.teConnectorAutoLoginPassword.Tag = tkProfile.Applications.LoginOptions.AutoConnectorLogin.Data.Password;
            this.teConnectorAutoLoginPassword.Text = "";
            // Text gets a fixed twelve-character placeholder only when a password exists, so the
            // masked field shows that one is set without holding it. An empty Text is what
            // SaveProfile tests to detect a missing password.
            if (!string.IsNullOrEmpty(tkProfile.Applications.LoginOptions.AutoConnectorLogin.Data.Password))
                this.teConnectorAutoLoginPassword.Text = "aaaaaaaaaaaa";
            this.teConnectorAutoLoginDomain.Text = tkProfile.Applications.LoginOptions.AutoConnectorLogin.Data.Domain;
            // Both checks run, so a profile with neither username nor password records two
            // warnings. Either one unchecks auto login, which through its handler also disables
            // the credentials group.
            if(tkProfile.Applications.LoginOptions.AutoConnectorLogin.Enabled == true)
            {
                if(string.IsNullOrEmpty(tkProfile.Applications.LoginOptions.AutoConnectorLogin.Data.Username))
                {
                    Helper.AddLoadWarning("Connector auto login has been disabled as no username was supplied");
                    this.ceConnectorAutoLogin.Checked = false;
                }
                if (string.IsNullOrEmpty(tkProfile.Applications.LoginOptions.AutoConnectorLogin.Data.Password))
                {
                    Helper.AddLoadWarning("Connector auto login has been disabled as no password was supplied");
                    this.ceConnectorAutoLogin.Checked = false;
                }
            }

            // Loaded through the same helper as the interval, here with an empty default text.
            Helper.LoadCheckEditValuePair(this.ceUseMOTD, this.teMOTD, tkProfile.Applications.LoginOptions.LegalWarning, "",
                "The legal notice has been disabled as it was not configured");

        }

        /// <summary>
        /// Writes the controls back into the profile from top to bottom. Assignments made before a
        /// throw stay in tkProfile. For an unchecked optional block (interval, manual action, auto
        /// login, notice), nothing is assigned, so the profile keeps whatever it held for that
        /// setting.
        /// </summary>
        public override void SaveProfile(TKProfile tkProfile)
        {
			// Login Options Page
            tkProfile.Applications.LoginOptions.DontAutoLoginAtStartup = this.ceSFDontAutoLogonOnStartup.Checked;

            tkProfile.Applications.LoginOptions.ShowOnAppsTabSwitch = this.ceLogonOnShowApplicationsTab.Checked;
            tkProfile.Applications.LoginOptions.NonModal = this.ceMainUIInteraction.Checked;
            
            tkProfile.Applications.LoginOptions.ShowAfterFailedLogin = this.ceShowLoginAfterFailedLogin.Checked;

            if (this.ceConnectorLogoffAfterInterval.Checked == true)
            {
                if (string.IsNullOrEmpty(this.teConnectorLogoffAfterInterval.Text))
                    throw new Exception("You must specify a PrileRex Connector logoff interval value");
                // A non-numeric text such as "abc", an overflowing one such as "99999999999" and a
                // negative one such as "-5" (the bare throw) all end in the catch, which reports
                // the same message. "300" stores ValueBool(true, 300).
                try
                {
                    int val = Convert.ToInt32(this.teConnectorLogoffAfterInterval.Text);
                    if (val < 0) throw new Exception();
                    tkProfile.Applications.LoginOptions.LogoffInterval = new ValueBool<int>(true, val);
                }
                catch
                {
                    throw new Exception("You must specify a valid PrileRex Connector logoff interval value");
                }

                // Written only inside this branch, so the active-sessions flag is left untouched
                // while the interval is off.
                tkProfile.Applications.LoginOptions.LogoffIntervalWithActiveSession = this.ceConnectorLogoffAfterIntervalWithActiveSessions.Checked;
            }
            
            tkProfile.Applications.LoginOptions.LogoffOnSessionLaunch = this.ceLogoffConnectorAfterSessionLaunch.Checked;
            tkProfile.Applications.LoginOptions.CloseSessionsOnLogoff = this.ceCloseSessionsOnConnectorLogoff.Checked;

            tkProfile.Applications.LoginOptions.CloseSessionsOnSessionLock = this.ceCloseSessionsOnSessionLock.Checked;
            tkProfile.Applications.LoginOptions.CloseSessionsOnConsoleDisconnect = this.ceCloseSessionsOnConsoleDisconnect.Checked;
            tkProfile.Applications.LoginOptions.RefreshResourcesOnSessionUnlock = this.ceRefreshResourcesOnSessionUnlock.Checked;
            tkProfile.Applications.LoginOptions.RefreshResourcesOnConsoleConnect = this.ceRefreshResourcesOnConsoleConnect.Checked;

            tkProfile.Applications.LoginOptions.ShowLoginAfterAutomaticLogoff = this.ceShowLoginAfterAutoLogout.Checked;

            tkProfile.Applications.LoginOptions.DisableLoginCancelButton = this.ceDisableLogonCancelButton.Checked;
            tkProfile.Applications.LoginOptions.CheckLocationBeaconsAtLogin = this.ceCheckBeaconsAtLogin.Checked;
            

            // The index-to-action mapping mirrors LoadProfile. Any index outside 0 to 4, such as
            // -1 when nothing is selected, falls to the default and throws.
            if (this.ceManualLogoffAction.Checked == true)
            {
                PowerAction newAction = PowerAction.Login;
                switch (this.rgManualLogoffAction.SelectedIndex)
                {
                    case 0:
                        newAction = PowerAction.Login;
                        break;
                    case 1:
                        newAction = PowerAction.Logoff;
                        break;
                    case 2:
                        newAction = PowerAction.Reboot;
                        break;
                    case 3:
                        newAction = PowerAction.Shutdown;
                        break;
                    case 4:
                        newAction = PowerAction.Lock;
                        break;
                    default:
                        throw new Exception("You must specify a valid action to perform when manually logging out of the PrileRex Connector");
                }
                tkProfile.Applications.LoginOptions.ManualLogoffAction = new ValueBool<PowerAction>(true, newAction);
            }

            if(this.ceConnectorAutoLogin.Checked)
            {
                // The password test reads the placeholder Text, not Tag, while the stored
                // Credential takes its Password from Tag, cast to string.
                if (string.IsNullOrEmpty(this.teConnectorAutoLoginUser.Text) || string.IsNullOrEmpty(this.teConnectorAutoLoginPassword.Text))
                    throw new Exception(PrileRex.Core.Products.Macros.ExpandMacros("You must specify a username and password when the option logon to connector when %PROD_NAME% starts is enabled", currentProduct));

                tkProfile.Applications.LoginOptions.AutoConnectorLogin = new ValueBool<Credential>(true, new Credential()
                {
                    Username = this.teConnectorAutoLoginUser.Text,
                    Password = (string)this.teConnectorAutoLoginPassword.Tag,
                    Domain = this.teConnectorAutoLoginDomain.Text
                });
            }

            if(this.ceUseMOTD.Checked == true)
            {
                // A checked notice with empty text throws instead of saving an empty legal
                // warning.
                if (string.IsNullOrEmpty(this.teMOTD.Text))
                    throw new Exception("You must specify a legal notice");

                tkProfile.Applications.LoginOptions.LegalWarning = new ValueBool<string>(true, this.teMOTD.Text);
            }
        }

        /// <summary>
        /// Returns a single optional rule in the LoginOptionRules group. Validator reports whether
        /// the rule applies, and Action applies its change.
        /// </summary>
        public override IEnumerable<ProfileValidationAction> GetProfileValidators()
        {
            return new List<ProfileValidationAction>()
            {
                new ProfileValidationAction()
                {
                    Group = ValidationActionGroup.LoginOptionRules, Type = ValidationActionType.Optional,
                    Text = "Disable log out of the PrileRex connector checkbox",
                    Validator = (profile) =>
                    {
                        // True when both LogoffOnSessionLaunch and CloseSessionsOnLogoff are set
                        // on the profile being validated.
                        return profile.Applications.LoginOptions.LogoffOnSessionLaunch && profile.Applications.LoginOptions.CloseSessionsOnLogoff;
                    },
                    Action = (profile) =>
                    {
                        // Clears the option in the profile and in its check box. If only the
                        // profile changed, the next SaveProfile would copy the still-checked box
                        // back into LogoffOnSessionLaunch.
                        profile.Applications.LoginOptions.LogoffOnSessionLaunch = false;
                        this.ceLogoffConnectorAfterSessionLaunch.Checked = false;
                    }
                }
            };
        }

        /// <summary>
        /// The interval text and the active-sessions box are usable only while the interval box is
        /// checked, which matches their initial Enabled = false.
        /// </summary>
        private void ceConnectorLogoffAfterInterval_CheckedChanged(object sender, EventArgs e)
        {
            this.teConnectorLogoffAfterInterval.Enabled = this.ceConnectorLogoffAfterInterval.Checked;
            this.ceConnectorLogoffAfterIntervalWithActiveSessions.Enabled = ceConnectorLogoffAfterInterval.Checked;
        }

        /// <summary>
        /// The radio group starts disabled and follows its check box from then on.
        /// </summary>
        private void ceManualLogoffAction_CheckedChanged(object sender, EventArgs e)
        {
            this.rgManualLogoffAction.Enabled = this.ceManualLogoffAction.Checked;
        }

        private void ceConnectorAutoLogin_CheckedChanged(object sender, EventArgs e)
        {
            // Enables or disables the username, password, domain and Set Password controls as one
            // group.
            this.gcConnectorAutoLoginGroup.Enabled = this.ceConnectorAutoLogin.Checked;
        }

        /// <summary>
        /// Each click opens a new PasswordEntry dialog. On OK, the placeholder goes into Text and
        /// the entered password into Tag. On any other result, both stay as they were.
        /// </summary>
        private void cbSetConnectorAutoLogonPassword_Click(object sender, EventArgs e)
        {
            PasswordEntry passwordEntry = new PasswordEntry();
            if (passwordEntry.ShowDialog() == DialogResult.OK)
            {
                teConnectorAutoLoginPassword.Text = "aaaaaaaaaaaa";
                teConnectorAutoLoginPassword.Tag = passwordEntry.Password;
            }
        }

        private void ceUseMOTD_CheckedChanged(object sender, EventArgs e)
        {
            // The notice text box starts disabled and follows the check box.
            this.teMOTD.Enabled = this.ceUseMOTD.Checked;
        }

        #region Controls

        internal TextEdit teMOTD;
        internal CheckEdit ceUseMOTD;
        internal LabelControl labelControl70;
        internal LabelControl labelControl69;
        internal CheckEdit ceRefreshResourcesOnConsoleConnect;
        internal CheckEdit ceRefreshResourcesOnSessionUnlock;
        internal CheckEdit ceCloseSessionsOnConsoleDisconnect;
        internal CheckEdit ceCloseSessionsOnSessionLock;
        internal CheckEdit ceCheckBeaconsAtLogin;
        internal CheckEdit ceConnectorAutoLogin;
        internal CheckEdit ceManualLogoffAction;
        internal DevExpress.XtraEditors.GroupControl gcConnectorAutoLoginGroup;
        private SimpleButton cbSetConnectorAutoLogonPassword;
        internal Label Label10;
        internal Label Label12;
        internal Label Label13;
        internal TextEdit teConnectorAutoLoginDomain;
        /// <summary>
        /// Read-only and masked, so the password can only be changed through the Set Password
        /// button, which updates Tag.
        /// </summary>
        internal TextEdit teConnectorAutoLoginPassword;
        internal TextEdit teConnectorAutoLoginUser;
        internal CheckEdit ceDisableLogonCancelButton;
        internal CheckEdit ceConnectorLogoffAfterIntervalWithActiveSessions;
        internal CheckEdit ceShowLoginAfterAutoLogout;
        internal CheckEdit ceShowLoginAfterFailedLogin;
        /// <summary>
        /// Items are added as Login, Log Off, Restart, Shutdown, Lock. That order defines the
        /// indexes used by LoadProfile and SaveProfile.
        /// </summary>
        internal RadioGroup rgManualLogoffAction;
        internal CheckEdit ceMainUIInteraction;
        internal CheckEdit ceLogonOnShowApplicationsTab;
        internal CheckEdit ceCloseSessionsOnConnectorLogoff;
        internal CheckEdit ceLogoffConnectorAfterSessionLaunch;
        internal CheckEdit ceConnectorLogoffAfterInterval;
        internal LabelControl labelControl4;
        internal CheckEdit ceSFDontAutoLogonOnStartup;
        /// <summary>
        /// Holds the logoff interval in seconds as text, starting at "240". SaveProfile converts it
        /// with Convert.ToInt32.
        /// </summary>
        internal TextEdit teConnectorLogoffAfterInterval;
        private DevExpress.XtraEditors.GroupControl GroupControl50;
        private DevExpress.XtraEditors.GroupControl gcSFLogin;
        #endregion

        #region Windows Components

        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// The components container is disposed only when disposing is true and it is non-null.
        /// base.Dispose then disposes the control and its children.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Builds the two top-docked group panels and their controls, and attaches the
        /// CheckedChanged and Click handlers. The dependent editors start disabled to match their
        /// unchecked boxes. Layout is suspended while properties are set and resumed at the end,
        /// and each DevExpress editor's Properties are wrapped in BeginInit and EndInit.
        /// </summary>
        private void InitializeComponent()
        {
            this.GroupControl50 = new DevExpress.XtraEditors.GroupControl();
            this.teMOTD = new DevExpress.XtraEditors.TextEdit();
            this.ceUseMOTD = new DevExpress.XtraEditors.CheckEdit();
            this.gcSFLogin = new DevExpress.XtraEditors.GroupControl();
            this.labelControl70 = new DevExpress.XtraEditors.LabelControl();
            this.labelControl69 = new DevExpress.XtraEditors.LabelControl();
            this.ceRefreshResourcesOnConsoleConnect = new DevExpress.XtraEditors.CheckEdit();
            this.ceRefreshResourcesOnSessionUnlock = new DevExpress.XtraEditors.CheckEdit();
            this.ceCloseSessionsOnConsoleDisconnect = new DevExpress.XtraEditors.CheckEdit();
            this.ceCloseSessionsOnSessionLock = new DevExpress.XtraEditors.CheckEdit();
            this.ceCheckBeaconsAtLogin = new DevExpress.XtraEditors.CheckEdit();
            this.ceConnectorAutoLogin = new DevExpress.XtraEditors.CheckEdit();
            this.ceManualLogoffAction = new DevExpress.XtraEditors.CheckEdit();
            this.gcConnectorAutoLoginGroup = new DevExpress.XtraEditors.GroupControl();
            this.cbSetConnectorAutoLogonPassword = new DevExpress.XtraEditors.SimpleButton();
            this.Label10 = new System.Windows.Forms.Label();
            this.Label12 = new System.Windows.Forms.Label();
            this.Label13 = new System.Windows.Forms.Label();
            this.teConnectorAutoLoginDomain = new DevExpress.XtraEditors.TextEdit();
            this.teConnectorAutoLoginPassword = new DevExpress.XtraEditors.TextEdit();
            this.teConnectorAutoLoginUser = new DevExpress.XtraEditors.TextEdit();
            this.ceDisableLogonCancelButton = new DevExpress.XtraEditors.CheckEdit();
            this.ceConnectorLogoffAfterIntervalWithActiveSessions = new DevExpress.XtraEditors.CheckEdit();
            this.ceShowLoginAfterAutoLogout = new DevExpress.XtraEditors.CheckEdit();
            this.ceShowLoginAfterFailedLogin = new DevExpress.XtraEditors.CheckEdit();
            this.rgManualLogoffAction = new DevExpress.XtraEditors.RadioGroup();
            this.ceMainUIInteraction = new DevExpress.XtraEditors.CheckEdit();
            this.ceLogonOnShowApplicationsTab = new DevExpress.XtraEditors.CheckEdit();
            this.ceCloseSessionsOnConnectorLogoff = new DevExpress.XtraEditors.CheckEdit();
            this.ceLogoffConnectorAfterSessionLaunch = new DevExpress.XtraEditors.CheckEdit();
            this.ceConnectorLogoffAfterInterval = new DevExpress.XtraEditors.CheckEdit();
            this.labelControl4 = new DevExpress.XtraEditors.LabelControl();
            this.ceSFDontAutoLogonOnStartup = new DevExpress.XtraEditors.CheckEdit();
            this.teConnectorLogoffAfterInterval = new DevExpress.XtraEditors.TextEdit();
            ((System.ComponentModel.ISupportInitialize)(this.GroupControl50)).BeginInit();
            this.GroupControl50.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.teMOTD.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceUseMOTD.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.gcSFLogin)).BeginInit();
            this.gcSFLogin.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.ceRefreshResourcesOnConsoleConnect.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceRefreshResourcesOnSessionUnlock.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceCloseSessionsOnConsoleDisconnect.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceCloseSessionsOnSessionLock.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceCheckBeaconsAtLogin.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceConnectorAutoLogin.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceManualLogoffAction.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.gcConnectorAutoLoginGroup)).BeginInit();
            this.gcConnectorAutoLoginGroup.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.teConnectorAutoLoginDomain.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.teConnectorAutoLoginPassword.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.teConnectorAutoLoginUser.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceDisableLogonCancelButton.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceConnectorLogoffAfterIntervalWithActiveSessions.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceShowLoginAfterAutoLogout.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceShowLoginAfterFailedLogin.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.rgManualLogoffAction.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceMainUIInteraction.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceLogonOnShowApplicationsTab.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceCloseSessionsOnConnectorLogoff.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceLogoffConnectorAfterSessionLaunch.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceConnectorLogoffAfterInterval.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceSFDontAutoLogonOnStartup.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.teConnectorLogoffAfterInterval.Properties)).BeginInit();
            this.SuspendLayout();
            // 
            // GroupControl50
            // 
            this.GroupControl50.Controls.Add(this.teMOTD);
            this.GroupControl50.Controls.Add(this.ceUseMOTD);
            this.GroupControl50.Dock = System.Windows.Forms.DockStyle.Top;
            this.GroupControl50.Location = new System.Drawing.Point(0, 547);
            this.GroupControl50.Name = "GroupControl50";
            this.GroupControl50.Size = new System.Drawing.Size(843, 94);
            this.GroupControl50.TabIndex = 1;
            this.GroupControl50.Text = "Legal Notice / MOTD:";
            // 
            // teMOTD
            // 
            this.teMOTD.Location = new System.Drawing.Point(5, 58);
            this.teMOTD.Name = "teMOTD";
            this.teMOTD.Size = new System.Drawing.Size(587, 20);
            this.teMOTD.TabIndex = 1;
            this.teMOTD.EditValue = "";
            this.teMOTD.Enabled = false;
            // 
            // ceUseMOTD
            // 
            this.ceUseMOTD.Location = new System.Drawing.Point(5, 33);
            this.ceUseMOTD.Name = "ceUseMOTD";
            this.ceUseMOTD.Properties.Caption = "Use a Legal warning / MOTD before allowing users to authenticate";
            this.ceUseMOTD.Size = new System.Drawing.Size(354, 19);
            this.ceUseMOTD.TabIndex = 0;
            this.ceUseMOTD.CheckedChanged += ceUseMOTD_CheckedChanged;
            // 
            // gcSFLogin
            // 
            this.gcSFLogin.Controls.Add(this.labelControl70);
            this.gcSFLogin.Controls.Add(this.labelControl69);
            this.gcSFLogin.Controls.Add(this.ceRefreshResourcesOnConsoleConnect);
            this.gcSFLogin.Controls.Add(this.ceRefreshResourcesOnSessionUnlock);
            this.gcSFLogin.Controls.Add(this.ceCloseSessionsOnConsoleDisconnect);
            this.gcSFLogin.Controls.Add(this.ceCloseSessionsOnSessionLock);
            this.gcSFLogin.Controls.Add(this.ceCheckBeaconsAtLogin);
            this.gcSFLogin.Controls.Add(this.ceConnectorAutoLogin);
            this.gcSFLogin.Controls.Add(this.ceManualLogoffAction);
            this.gcSFLogin.Controls.Add(this.gcConnectorAutoLoginGroup);
            this.gcSFLogin.Controls.Add(this.ceDisableLogonCancelButton);
            this.gcSFLogin.Controls.Add(this.ceConnectorLogoffAfterIntervalWithActiveSessions);
            this.gcSFLogin.Controls.Add(this.ceShowLoginAfterAutoLogout);
            this.gcSFLogin.Controls.Add(this.ceShowLoginAfterFailedLogin);
            this.gcSFLogin.Controls.Add(this.rgManualLogoffAction);
            this.gcSFLogin.Controls.Add(this.ceMainUIInteraction);
            this.gcSFLogin.Controls.Add(this.ceLogonOnShowApplicationsTab);
            this.gcSFLogin.Controls.Add(this.ceCloseSessionsOnConnectorLogoff);
            this.gcSFLogin.Controls.Add(this.ceLogoffConnectorAfterSessionLaunch);
            this.gcSFLogin.Controls.Add(this.ceConnectorLogoffAfterInterval);
            this.gcSFLogin.Controls.Add(this.labelControl4);
            this.gcSFLogin.Controls.Add(this.ceSFDontAutoLogonOnStartup);
            this.gcSFLogin.Controls.Add(this.teConnectorLogoffAfterInterval);
            this.gcSFLogin.Dock = System.Windows.Forms.DockStyle.Top;
            this.gcSFLogin.Location = new System.Drawing.Point(0, 0);
            this.gcSFLogin.Name = "gcSFLogin";
            this.gcSFLogin.Size = new System.Drawing.Size(843, 547);
            this.gcSFLogin.TabIndex = 0;
            this.gcSFLogin.Text = "Login / Logoff options:";
            // 
            // labelControl70
            // 
            this.labelControl70.Location = new System.Drawing.Point(8, 251);
            this.labelControl70.Name = "labelControl70";
            this.labelControl70.Size = new System.Drawing.Size(310, 13);
            this.labelControl70.TabIndex = 13;
            this.labelControl70.Text = "Refresh resources when the following session event is detected:";
            // 
            // labelControl69
            // 
            this.labelControl69.Location = new System.Drawing.Point(8, 201);
            this.labelControl69.Name = "labelControl69";
            this.labelControl69.Size = new System.Drawing.Size(304, 13);
            this.labelControl69.TabIndex = 10;
            this.labelControl69.Text = "Close all sessions when the following session event is detected:";
            // 
            // ceRefreshResourcesOnConsoleConnect
            // 
            this.ceRefreshResourcesOnConsoleConnect.Location = new System.Drawing.Point(143, 270);
            this.ceRefreshResourcesOnConsoleConnect.Name = "ceRefreshResourcesOnConsoleConnect";
            this.ceRefreshResourcesOnConsoleConnect.Properties.Caption = "Console Connect";
            this.ceRefreshResourcesOnConsoleConnect.Size = new System.Drawing.Size(105, 19);
            this.ceRefreshResourcesOnConsoleConnect.TabIndex = 15;
            this.ceRefreshResourcesOnConsoleConnect.TabStop = false;
            // 
            // ceRefreshResourcesOnSessionUnlock
            // 
            this.ceRefreshResourcesOnSessionUnlock.Location = new System.Drawing.Point(38, 270);
            this.ceRefreshResourcesOnSessionUnlock.Name = "ceRefreshResourcesOnSessionUnlock";
            this.ceRefreshResourcesOnSessionUnlock.Properties.Caption = "Session Unlock";
            this.ceRefreshResourcesOnSessionUnlock.Size = new System.Drawing.Size(106, 19);
            this.ceRefreshResourcesOnSessionUnlock.TabIndex = 14;
            this.ceRefreshResourcesOnSessionUnlock.TabStop = false;
            // 
            // ceCloseSessionsOnConsoleDisconnect
            // 
            this.ceCloseSessionsOnConsoleDisconnect.Location = new System.Drawing.Point(143, 220);
            this.ceCloseSessionsOnConsoleDisconnect.Name = "ceCloseSessionsOnConsoleDisconnect";
            this.ceCloseSessionsOnConsoleDisconnect.Properties.Caption = "Console Disconnect";
            this.ceCloseSessionsOnConsoleDisconnect.Size = new System.Drawing.Size(114, 19);
            this.ceCloseSessionsOnConsoleDisconnect.TabIndex = 12;
            this.ceCloseSessionsOnConsoleDisconnect.TabStop = false;
            // 
            // ceCloseSessionsOnSessionLock
            // 
            this.ceCloseSessionsOnSessionLock.Location = new System.Drawing.Point(38, 220);
            this.ceCloseSessionsOnSessionLock.Name = "ceCloseSessionsOnSessionLock";
            this.ceCloseSessionsOnSessionLock.Properties.Caption = "Session Lock";
            this.ceCloseSessionsOnSessionLock.Size = new System.Drawing.Size(81, 19);
            this.ceCloseSessionsOnSessionLock.TabIndex = 11;
            // 
            // ceCheckBeaconsAtLogin
            // 
            this.ceCheckBeaconsAtLogin.Location = new System.Drawing.Point(5, 346);
            this.ceCheckBeaconsAtLogin.Name = "ceCheckBeaconsAtLogin";
            this.ceCheckBeaconsAtLogin.Properties.Caption = "Check location beacons before login";
            this.ceCheckBeaconsAtLogin.Size = new System.Drawing.Size(194, 19);
            this.ceCheckBeaconsAtLogin.TabIndex = 18;
            // 
            // ceConnectorAutoLogin
            // 
            this.ceConnectorAutoLogin.Location = new System.Drawing.Point(5, 432);
            this.ceConnectorAutoLogin.Name = "ceConnectorAutoLogin";
            this.ceConnectorAutoLogin.Properties.Caption = "Logon to the PrileRex Connector using following credentials when %PROD_NAME% s" +
    "tarts up:";
            this.ceConnectorAutoLogin.Size = new System.Drawing.Size(439, 19);
            this.ceConnectorAutoLogin.TabIndex = 21;
            this.ceConnectorAutoLogin.CheckedChanged += ceConnectorAutoLogin_CheckedChanged;
            // 
            // ceManualLogoffAction
            // 
            this.ceManualLogoffAction.Location = new System.Drawing.Point(5, 371);
            this.ceManualLogoffAction.Name = "ceManualLogoffAction";
            this.ceManualLogoffAction.Properties.Caption = "When manually logging out of the PrileRex Connector:";
            this.ceManualLogoffAction.Size = new System.Drawing.Size(296, 19);
            this.ceManualLogoffAction.TabIndex = 19;
            this.ceManualLogoffAction.CheckedChanged += ceManualLogoffAction_CheckedChanged;
            // 
            // gcConnectorAutoLoginGroup
            // 
            this.gcConnectorAutoLoginGroup.Controls.Add(this.cbSetConnectorAutoLogonPassword);
            this.gcConnectorAutoLoginGroup.Controls.Add(this.Label10);
            this.gcConnectorAutoLoginGroup.Controls.Add(this.Label12);
            this.gcConnectorAutoLoginGroup.Controls.Add(this.Label13);
            this.gcConnectorAutoLoginGroup.Controls.Add(this.teConnectorAutoLoginDomain);
            this.gcConnectorAutoLoginGroup.Controls.Add(this.teConnectorAutoLoginPassword);
            this.gcConnectorAutoLoginGroup.Controls.Add(this.teConnectorAutoLoginUser);
            this.gcConnectorAutoLoginGroup.Enabled = false;
            this.gcConnectorAutoLoginGroup.Location = new System.Drawing.Point(5, 457);
            this.gcConnectorAutoLoginGroup.Name = "gcConnectorAutoLoginGroup";
            this.gcConnectorAutoLoginGroup.ShowCaption = false;
            this.gcConnectorAutoLoginGroup.Size = new System.Drawing.Size(556, 64);
            this.gcConnectorAutoLoginGroup.TabIndex = 22;
            this.gcConnectorAutoLoginGroup.Text = "GroupControl23";
            // 
            // cbSetConnectorAutoLogonPassword
            // 
            this.cbSetConnectorAutoLogonPassword.Location = new System.Drawing.Point(293, 32);
            this.cbSetConnectorAutoLogonPassword.Name = "cbSetConnectorAutoLogonPassword";
            this.cbSetConnectorAutoLogonPassword.Size = new System.Drawing.Size(75, 23);
            this.cbSetConnectorAutoLogonPassword.TabIndex = 6;
            this.cbSetConnectorAutoLogonPassword.Text = "Set Password";
            this.cbSetConnectorAutoLogonPassword.Click += cbSetConnectorAutoLogonPassword_Click;
            // 
            // Label10
            // 
            this.Label10.AutoSize = true;
            this.Label10.Location = new System.Drawing.Point(19, 38);
            this.Label10.Name = "Label10";
            this.Label10.Size = new System.Drawing.Size(46, 13);
            this.Label10.TabIndex = 4;
            this.Label10.Text = "Domain:";
            // 
            // Label12
            // 
            this.Label12.AutoSize = true;
            this.Label12.Location = new System.Drawing.Point(230, 12);
            this.Label12.Name = "Label12";
            this.Label12.Size = new System.Drawing.Size(57, 13);
            this.Label12.TabIndex = 2;
            this.Label12.Text = "Password:";
            // 
            // Label13
            // 
            this.Label13.AutoSize = true;
            this.Label13.Location = new System.Drawing.Point(5, 13);
            this.Label13.Name = "Label13";
            this.Label13.Size = new System.Drawing.Size(60, 13);
            this.Label13.TabIndex = 0;
            this.Label13.Text = "UserName:";
            // 
            // teConnectorAutoLoginDomain
            // 
            this.teConnectorAutoLoginDomain.Location = new System.Drawing.Point(71, 35);
            this.teConnectorAutoLoginDomain.Name = "teConnectorAutoLoginDomain";
            this.teConnectorAutoLoginDomain.Size = new System.Drawing.Size(144, 20);
            this.teConnectorAutoLoginDomain.TabIndex = 5;
            // 
            // teConnectorAutoLoginPassword
            // 
            this.teConnectorAutoLoginPassword.Location = new System.Drawing.Point(293, 6);
            this.teConnectorAutoLoginPassword.Name = "teConnectorAutoLoginPassword";
            this.teConnectorAutoLoginPassword.Properties.ReadOnly = true;
            this.teConnectorAutoLoginPassword.Properties.UseSystemPasswordChar = true;
            this.teConnectorAutoLoginPassword.Size = new System.Drawing.Size(144, 20);
            this.teConnectorAutoLoginPassword.TabIndex = 3;
            // 
            // teConnectorAutoLoginUser
            // 
            this.teConnectorAutoLoginUser.Location = new System.Drawing.Point(71, 9);
            this.teConnectorAutoLoginUser.Name = "teConnectorAutoLoginUser";
            this.teConnectorAutoLoginUser.Size = new System.Drawing.Size(144, 20);
            this.teConnectorAutoLoginUser.TabIndex = 1;
            // 
            // ceDisableLogonCancelButton
            // 
            this.ceDisableLogonCancelButton.Location = new System.Drawing.Point(5, 321);
            this.ceDisableLogonCancelButton.Name = "ceDisableLogonCancelButton";
            this.ceDisableLogonCancelButton.Properties.Caption = "Disable the login dialog cancel button";
            this.ceDisableLogonCancelButton.Size = new System.Drawing.Size(203, 19);
            this.ceDisableLogonCancelButton.TabIndex = 17;
            // 
            // ceConnectorLogoffAfterIntervalWithActiveSessions
            // 
            this.ceConnectorLogoffAfterIntervalWithActiveSessions.Enabled = false;
            this.ceConnectorLogoffAfterIntervalWithActiveSessions.Location = new System.Drawing.Point(480, 126);
            this.ceConnectorLogoffAfterIntervalWithActiveSessions.Name = "ceConnectorLogoffAfterIntervalWithActiveSessions";
            this.ceConnectorLogoffAfterIntervalWithActiveSessions.Properties.Caption = "even when sessions are active";
            this.ceConnectorLogoffAfterIntervalWithActiveSessions.Size = new System.Drawing.Size(174, 19);
            this.ceConnectorLogoffAfterIntervalWithActiveSessions.TabIndex = 7;
            // 
            // ceShowLoginAfterAutoLogout
            // 
            this.ceShowLoginAfterAutoLogout.Location = new System.Drawing.Point(5, 296);
            this.ceShowLoginAfterAutoLogout.Name = "ceShowLoginAfterAutoLogout";
            this.ceShowLoginAfterAutoLogout.Properties.Caption = "Show the login window after automatic log out";
            this.ceShowLoginAfterAutoLogout.Size = new System.Drawing.Size(252, 19);
            this.ceShowLoginAfterAutoLogout.TabIndex = 16;
            // 
            // ceShowLoginAfterFailedLogin
            // 
            this.ceShowLoginAfterFailedLogin.Location = new System.Drawing.Point(5, 99);
            this.ceShowLoginAfterFailedLogin.Name = "ceShowLoginAfterFailedLogin";
            this.ceShowLoginAfterFailedLogin.Properties.Caption = "Show the login window after a failed login attempt";
            this.ceShowLoginAfterFailedLogin.Size = new System.Drawing.Size(307, 19);
            this.ceShowLoginAfterFailedLogin.TabIndex = 3;
            // 
            // rgManualLogoffAction
            // 
            this.rgManualLogoffAction.Enabled = false;
            this.rgManualLogoffAction.Location = new System.Drawing.Point(57, 396);
            this.rgManualLogoffAction.Name = "rgManualLogoffAction";
            this.rgManualLogoffAction.Properties.Appearance.BackColor = System.Drawing.Color.Transparent;
            this.rgManualLogoffAction.Properties.Appearance.Options.UseBackColor = true;
            this.rgManualLogoffAction.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder;
            this.rgManualLogoffAction.Properties.Columns = 6;
            this.rgManualLogoffAction.Properties.Items.AddRange(new DevExpress.XtraEditors.Controls.RadioGroupItem[] {
            new DevExpress.XtraEditors.Controls.RadioGroupItem(null, "Login"),
            new DevExpress.XtraEditors.Controls.RadioGroupItem(null, "Log Off"),
            new DevExpress.XtraEditors.Controls.RadioGroupItem(null, "Restart"),
            new DevExpress.XtraEditors.Controls.RadioGroupItem(null, "Shutdown"),
            new DevExpress.XtraEditors.Controls.RadioGroupItem(null, "Lock")});
            this.rgManualLogoffAction.Size = new System.Drawing.Size(570, 21);
            this.rgManualLogoffAction.TabIndex = 20;
            // 
            // ceMainUIInteraction
            // 
            this.ceMainUIInteraction.Location = new System.Drawing.Point(5, 74);
            this.ceMainUIInteraction.Name = "ceMainUIInteraction";
            this.ceMainUIInteraction.Properties.Caption = "Allow main UI interaction when the login window is active";
            this.ceMainUIInteraction.Size = new System.Drawing.Size(307, 19);
            this.ceMainUIInteraction.TabIndex = 2;
            // 
            // ceLogonOnShowApplicationsTab
            // 
            this.ceLogonOnShowApplicationsTab.Location = new System.Drawing.Point(5, 49);
            this.ceLogonOnShowApplicationsTab.Name = "ceLogonOnShowApplicationsTab";
            this.ceLogonOnShowApplicationsTab.Properties.Caption = "Show the logon window when switching to the applications tab";
            this.ceLogonOnShowApplicationsTab.Size = new System.Drawing.Size(326, 19);
            this.ceLogonOnShowApplicationsTab.TabIndex = 1;
            // 
            // ceCloseSessionsOnConnectorLogoff
            // 
            this.ceCloseSessionsOnConnectorLogoff.Location = new System.Drawing.Point(5, 174);
            this.ceCloseSessionsOnConnectorLogoff.Name = "ceCloseSessionsOnConnectorLogoff";
            this.ceCloseSessionsOnConnectorLogoff.Properties.Caption = "Close all sessions when logging out of the PrileRex Connector";
            this.ceCloseSessionsOnConnectorLogoff.Size = new System.Drawing.Size(326, 19);
            this.ceCloseSessionsOnConnectorLogoff.TabIndex = 9;
            // 
            // ceLogoffConnectorAfterSessionLaunch
            // 
            this.ceLogoffConnectorAfterSessionLaunch.Location = new System.Drawing.Point(5, 150);
            this.ceLogoffConnectorAfterSessionLaunch.Name = "ceLogoffConnectorAfterSessionLaunch";
            this.ceLogoffConnectorAfterSessionLaunch.Properties.Caption = "Log out of the PrileRex Connector when a session is launched";
            this.ceLogoffConnectorAfterSessionLaunch.Size = new System.Drawing.Size(446, 19);
            this.ceLogoffConnectorAfterSessionLaunch.TabIndex = 8;
            // 
            // ceConnectorLogoffAfterInterval
            // 
            this.ceConnectorLogoffAfterInterval.Location = new System.Drawing.Point(5, 124);
            this.ceConnectorLogoffAfterInterval.Name = "ceConnectorLogoffAfterInterval";
            this.ceConnectorLogoffAfterInterval.Properties.Caption = "Log off the PrileRex Connector after the following interval:";
            this.ceConnectorLogoffAfterInterval.Size = new System.Drawing.Size(307, 19);
            this.ceConnectorLogoffAfterInterval.TabIndex = 4;
            this.ceConnectorLogoffAfterInterval.CheckedChanged += ceConnectorLogoffAfterInterval_CheckedChanged;
            // 
            // labelControl4
            // 
            this.labelControl4.Location = new System.Drawing.Point(397, 129);
            this.labelControl4.Name = "labelControl4";
            this.labelControl4.Size = new System.Drawing.Size(47, 13);
            this.labelControl4.TabIndex = 6;
            this.labelControl4.Text = "(seconds)";
            // 
            // ceSFDontAutoLogonOnStartup
            // 
            this.ceSFDontAutoLogonOnStartup.Location = new System.Drawing.Point(5, 24);
            this.ceSFDontAutoLogonOnStartup.Name = "ceSFDontAutoLogonOnStartup";
            this.ceSFDontAutoLogonOnStartup.Properties.Caption = "Don\'t auto logon or show the logon window on startup";
            this.ceSFDontAutoLogonOnStartup.Size = new System.Drawing.Size(286, 19);
            this.ceSFDontAutoLogonOnStartup.TabIndex = 0;
            // 
            // teConnectorLogoffAfterInterval
            // 
            this.teConnectorLogoffAfterInterval.EditValue = "240";
            this.teConnectorLogoffAfterInterval.Enabled = false;
            this.teConnectorLogoffAfterInterval.Location = new System.Drawing.Point(329, 124);
            this.teConnectorLogoffAfterInterval.Name = "teConnectorLogoffAfterInterval";
            this.teConnectorLogoffAfterInterval.Size = new System.Drawing.Size(53, 20);
            this.teConnectorLogoffAfterInterval.TabIndex = 5;
            // 
            // LoginOptions
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Category = "Login Options";
            this.Controls.Add(this.GroupControl50);
            this.Controls.Add(this.gcSFLogin);
            this.Name = "LoginOptions";
            this.Size = new System.Drawing.Size(843, 704);
            ((System.ComponentModel.ISupportInitialize)(this.GroupControl50)).EndInit();
            this.GroupControl50.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.teMOTD.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceUseMOTD.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.gcSFLogin)).EndInit();
            this.gcSFLogin.ResumeLayout(false);
            this.gcSFLogin.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.ceRefreshResourcesOnConsoleConnect.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceRefreshResourcesOnSessionUnlock.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceCloseSessionsOnConsoleDisconnect.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceCloseSessionsOnSessionLock.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceCheckBeaconsAtLogin.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceConnectorAutoLogin.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceManualLogoffAction.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.gcConnectorAutoLoginGroup)).EndInit();
            this.gcConnectorAutoLoginGroup.ResumeLayout(false);
            this.gcConnectorAutoLoginGroup.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.teConnectorAutoLoginDomain.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.teConnectorAutoLoginPassword.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.teConnectorAutoLoginUser.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceDisableLogonCancelButton.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceConnectorLogoffAfterIntervalWithActiveSessions.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceShowLoginAfterAutoLogout.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceShowLoginAfterFailedLogin.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.rgManualLogoffAction.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceMainUIInteraction.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceLogonOnShowApplicationsTab.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceCloseSessionsOnConnectorLogoff.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceLogoffConnectorAfterSessionLaunch.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceConnectorLogoffAfterInterval.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceSFDontAutoLogonOnStartup.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.teConnectorLogoffAfterInterval.Properties)).EndInit();
            this.ResumeLayout(false);

        }

        #endregion
    }
}
