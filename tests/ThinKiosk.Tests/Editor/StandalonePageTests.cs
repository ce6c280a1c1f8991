using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using DevExpress.XtraEditors;
using PrileRex.Core.DecisionEngine.Configuration;
using PrileRex.Core.Products;
using ThinKiosk.Configuration;
using ThinKiosk.Configuration.Controls;
using ThinKiosk.Configuration.Profile;
using ThinKiosk.Configuration.ProfileTabs;
using Xunit;

namespace ThinKiosk.Tests.Editor
{
    // Each page shows a profile value, and a value set on its controls (or through its dialog) comes back from SaveProfile.
    [Collection("Editor")]
    public class StandalonePageTests
    {
        public StandalonePageTests() => ProductManager.SetProduct(ProductType.ThinKiosk);

        static TKProfile Default() => TKProfile.CreateDefaultProfile(ProductType.ThinKiosk);

        static T C<T>(Control parent, string name) where T : Control => (T)parent.Controls.Find(name, true).First();

        static void Click(Control parent, string name) => C<SimpleButton>(parent, name).PerformClick();

        // A context-menu item of the page (menu items are fields, not child controls).
        static void Menu(object owner, string name)
        {
            for (var type = owner.GetType(); type != null; type = type.BaseType)
            {
                var field = type.GetField(name, BindingFlags.NonPublic | BindingFlags.Public | BindingFlags.Instance);
                if (field != null) { ((ToolStripItem)field.GetValue(owner)).PerformClick(); return; }
            }
            throw new MissingFieldException(name);
        }

        // Shows the page, loads the profile, runs the user's edits and returns what the page saves into a fresh profile, as the editor does.
        static TKProfile RoundTrip<T>(T page, TKProfile profile, Action<T> edit) where T : ProfileTabControl
        {
            var saved = new TKProfile();
            using (var form = new Form())
            {
                form.Controls.Add(page);
                form.Show();
                page.LoadProfile(profile);
                edit(page);
                page.SaveProfile(saved);
            }
            return saved;
        }

        // Runs act while a timer hands each window it opens, in turn, to the next step (which fills it and presses a button);
        // a window with no step left (a message box) is closed and its text kept. After 15 s every new window is closed, so nothing hangs.
        // The dialogs are disposed here, on their own thread, rather than left to the finalizer.
        static List<string> Dialogs(Action act, params Action<Form>[] steps)
        {
            var before = Application.OpenForms.Cast<Form>().ToList();
            var handled = new HashSet<Form>(before);
            var messages = new List<string>();
            int ticks = 0, next = 0;
            using (var timer = new Timer { Interval = 100 })
            {
                timer.Tick += (s, e) =>
                {
                    var open = Application.OpenForms.Cast<Form>().Where(f => f.Visible && !handled.Contains(f)).ToList();
                    if (++ticks > 150) { Application.OpenForms.Cast<Form>().Where(f => f.Modal).ToList().ForEach(f => f.Close()); return; }
                    var form = open.LastOrDefault();
                    if (form == null) return;
                    handled.Add(form);
                    var step = next < steps.Length ? steps[next++] : null;
                    if (step == null) messages.Add((string)form.GetType().GetField("msgbox_text", BindingFlags.NonPublic | BindingFlags.Instance)?.GetValue(form) ?? form.Text);
                    form.BeginInvoke((Action)(() => { if (step != null) step(form); else form.Close(); }));
                };
                timer.Start();
                act();
            }
            foreach (var form in handled.Except(before)) form.Dispose();
            return messages;
        }

        static Action<Form> Password(string password) => f =>
        {
            C<TextEdit>(f, "tePassword").Text = password;
            C<TextEdit>(f, "tePassword2").Text = password;
            Click(f, "sbOK");
        };

        [Fact]
        public void ProfileDetailsTypedByTheUserAreSavedToTheFileAndReadOnlyWhenTheHostAsks()
        {
            var file = System.IO.Path.GetTempFileName();
            var editor = new ProfileEditor(ProductType.ThinKiosk);
            using (var form = new Form())
            {
                form.Controls.Add(editor);
                form.Show();
                var profile = Default();
                profile.Administration.UnlockPassword = "hash";
                profile.ThinKiosk.KioskBar.TimeFormat = Clock.Hidden;
                editor.LoadProfile("Kiosk", 4, "first", "lobby", TKProfile.Export(profile));
                Assert.Equal("lobby", C<MemoEdit>(editor, "meProfileDescription").Text);
                C<TextEdit>(editor, "teProfileName").Text = "Kiosk B";
                C<TextEdit>(editor, "teProfileRevision").Text = "5";
                C<MemoEdit>(editor, "meProfileRevisionNotes").Text = "second";
                editor.SaveProfileToFile(file);
            }
            var saved = Newtonsoft.Json.JsonConvert.DeserializeObject<PrileRex.Management.Interface.DeviceProfile>(System.IO.File.ReadAllText(file));
            Assert.Equal(("Kiosk B", 5, "second", "lobby"), (saved.ProfileName, saved.ProfileRevision, saved.RevisionNotes, saved.ProfileDescription));

            editor = new ProfileEditor(ProductType.ThinKiosk) { ReadonlyProfileDetails = true };
            using (var form = new Form())
            {
                form.Controls.Add(editor);
                form.Show();
                Assert.True(C<TextEdit>(editor, "teProfileName").ReadOnly);
            }
        }

        [Fact]
        public void ThinKioskPageKeepsTheDialogPasswordAndRefusesAPullDownMenuWithoutHotkey()
        {
            var profile = Default();
            profile.ThinKiosk.DeviceAutoLogin.AutoLoginType = AutoLoginType.CustomCredentials;
            profile.ThinKiosk.DeviceAutoLogin.Credentials = new Credential { Username = "kiosk", Password = "old" };
            var saved = RoundTrip(new ThinKioskPage(), profile, page =>
            {
                Assert.Equal("kiosk", C<TextEdit>(page, "teDeviceLoginUsername").Text);
                Dialogs(() => Click(page, "sbDeviceLogonPassword"), Password("new1"));
                C<CheckEdit>(page, "ceEnablePullDownMenu").Checked = true;
                C<TextEdit>(page, "tePullDownMenuHotkey").Text = "";
                Assert.Contains("hotkey", Assert.Throws<Exception>(() => page.SaveProfile(new TKProfile())).Message);
                C<TextEdit>(page, "tePullDownMenuHotkey").Text = "{F12}";
            });
            Assert.Equal(("kiosk", "new1", AutoLoginType.CustomCredentials), (saved.ThinKiosk.DeviceAutoLogin.Credentials.Username, saved.ThinKiosk.DeviceAutoLogin.Credentials.Password, saved.ThinKiosk.DeviceAutoLogin.AutoLoginType));
            Assert.Equal("{F12}", saved.ThinKiosk.EnablePulldownMenu.Data);
        }

        [Fact]
        public void SecureRemoteWorkerSavesLaunchTextAndPasswordLengthAndForcesHostLogin()
        {
            var profile = Default();
            profile.ThinKiosk.SecureRemoteWorker.LaunchTitle = "Welcome";
            var saved = RoundTrip(new SecureRemoteWorker(), profile, page =>
            {
                Assert.Equal("Welcome", C<TextEdit>(page, "teSecureRemoteWorkerTitle").Text);
                C<MemoEdit>(page, "meSecureRemoteWorkerMessage").Text = "line 1\r\nline 2";
                C<CheckEdit>(page, "ceEnableSessionPassword").Checked = true;
                C<CheckEdit>(page, "ceMinimumPasswordLength").Checked = true;
                C<NumericUpDown>(page, "nudMinimumPasswordLength").Value = 10;
            });
            Assert.Equal(new[] { "line 1", "line 2" }, saved.ThinKiosk.SecureRemoteWorker.LaunchMessage);
            Assert.Equal(10, saved.ThinKiosk.SecureRemoteWorker.SessionPasswordMinimumLength);
            Assert.Equal(AutoLoginType.Host, saved.ThinKiosk.DeviceAutoLogin.AutoLoginType);
        }

        [Fact]
        public void AppearanceSavesThemeLanguageAndSplashAndRefusesAnEmptySplashPath()
        {
            var profile = Default();
            profile.Appearance.Theme = Theme.Foggy;
            profile.Appearance.Language.UseLanguage = new ValueBool<LanguageCode>(true, LanguageCode.FR);
            var saved = RoundTrip(new ThinKiosk.Configuration.ProfileTabs.Appearance(), profile, page =>
            {
                C<ComboBoxEdit>(page, "cbeWindowPercent").Text = "75";
                C<CheckEdit>(page, "ceCustomSplashPath").Checked = true;
                C<TextEdit>(page, "teCustomSplashPath").Text = "";
                Assert.Contains("splash", Assert.Throws<Exception>(() => page.SaveProfile(new TKProfile())).Message);
                C<TextEdit>(page, "teCustomSplashPath").Text = "splash.png";
            });
            Assert.Equal((Theme.Foggy, 75, LanguageCode.FR), (saved.Appearance.Theme, saved.Appearance.WindowPercent, saved.Appearance.Language.UseLanguage.Data));
            Assert.Equal("splash.png", saved.Appearance.SplashScreen.CustomImage.Data);
        }

        [Fact]
        public void RibbonBarSelectAllHidesEveryButtonAndFollowsTheSessionPassword()
        {
            var saved = RoundTrip(new RibbonBar(ProductType.ThinKiosk), Default(), page =>
            {
                Assert.Equal(1, C<RadioGroup>(page, "rgClock").SelectedIndex);
                Click(page, "sbSelectAll");
                C<RadioGroup>(page, "rgClock").SelectedIndex = 2;
                page.UpdateProfile("ThinKiosk.SecureRemoteWorker.EnableSessionPassword", true);
            });
            var bar = saved.Appearance.RibbonStatusBar;
            Assert.True(bar.HideRibbon && bar.HideAudio && bar.HideBluetooth && bar.ShowTouchKeyboard);
            Assert.False(bar.HideLockScreen);
            Assert.Equal(Clock.Hidden, bar.Clock);
        }

        [Fact]
        public void KioskBarAddsTypedExclusionsAndSavesClockFormat()
        {
            var profile = Default();
            profile.ThinKiosk.ShowTaskbar = true;
            profile.ThinKiosk.KioskBar.AllowTaskButtonExclusions = true;
            profile.ThinKiosk.KioskBar.WindowControlExclusions = new List<string> { "notepad", "NOTEPAD" };
            var saved = RoundTrip(new KioskBar(), profile, page =>
            {
                C<TextEdit>(page, "teTaskButtonExclusions").Text = " calc ";
                Click(page, "sbTaskButtonExclusionsAdd");
                C<ComboBoxEdit>(page, "cbeKioskBarTime").SelectedIndex = 0;
            });
            Assert.Equal(new[] { "calc" }, saved.ThinKiosk.KioskBar.TaskButtonExclusions);
            Assert.Equal(new[] { "notepad" }, saved.ThinKiosk.KioskBar.WindowControlExclusions);
            Assert.Equal(Clock.Show12, saved.ThinKiosk.KioskBar.TimeFormat);
        }

        [Fact]
        public void DisplaySavesTrimmedWatermarkTextAndItsValidatorRefusesAnEmptyWatermark()
        {
            var profile = Default();
            profile.ThinKiosk.Watermarking.FontColor = Color.Red;
            var page = new Display(ProductType.ThinKiosk);
            var saved = RoundTrip(page, profile, p =>
            {
                C<CheckEdit>(p, "ceShowWatermark").Checked = true;
                C<MemoEdit>(p, "meAlternateText").Lines = new[] { "", "\tFront desk ", "" };
            });
            Assert.Equal(new[] { "Front desk" }, saved.ThinKiosk.Watermarking.AltText);
            Assert.Equal(Color.Red.ToArgb(), saved.ThinKiosk.Watermarking.FontColor.ToArgb());
            saved.ThinKiosk.Watermarking.AltText.Clear();
            Assert.True(page.GetProfileValidators().First().Validator(saved));
        }
    
        [Fact]
        public void VDIConnectorsAddsAConnectorThroughBothDialogsAfterTheAddressWarning()
        {
            var page = new VDIConnectors(ProductType.ThinKiosk);
            var saved = RoundTrip(page, Default(), p =>
            {
                var messages = Dialogs(() => Click(p, "sbAddConnector"),
                    f => { C<ComboBoxEdit>(f, "cbeConnectorType").SelectedIndex = 1; Click(f, "sbAdd"); },
                    f =>
                    {
                        C<TextEdit>(f, "teConnectorName").Text = "Desktops";
                        C<TextEdit>(f, "teBrokerAddress").Text = "https://rds.local/";
                        C<CheckEdit>(f, "ceDisplayDesktops").Checked = true;
                        Click(f, "sbAddUpdate");
                        C<TextEdit>(f, "teBrokerAddress").Text = "https://rds.local/RDWeb/Feed/webfeed.aspx";
                        Click(f, "sbAddUpdate");
                    });
                Assert.Contains("webfeed.aspx", messages.Single());
                C<CheckEdit>(p, "ceConnectorTLS12").Checked = true;
            });
            var connector = saved.Applications.VDIConnectors.Connectors.Single();
            Assert.Equal((ConnectorType.RDS, "Desktops", "https://rds.local/RDWeb/Feed/webfeed.aspx"), (connector.Type, connector.Primary.Name, connector.Primary.ConnectionURI));
            Assert.True(saved.Applications.VDIConnectors.EnableTLS12);
        }

        [Fact]
        public void ConnectorLoginSavesDomainsAndRefusesANonNumericOffset()
        {
            var profile = Default();
            profile.Applications.LoginOptions.Domains = new List<string> { "corp" };
            var saved = RoundTrip(new ConnectorLogin(), profile, page =>
            {
                Assert.Equal("corp;", C<TextEdit>(page, "teDefaultDomain").Text);
                C<TextEdit>(page, "teDefaultDomain").Text = "corp;;lab;";
                C<CheckEdit>(page, "ceConnectorDialogOffset").Checked = true;
                C<TextEdit>(page, "teConnectorDialogOffsetX").Text = "12";
                C<TextEdit>(page, "teConnectorDialogOffsetY").Text = "down";
                Assert.Contains("offset", Assert.Throws<Exception>(() => page.SaveProfile(new TKProfile())).Message);
                C<TextEdit>(page, "teConnectorDialogOffsetY").Text = "-7";
            });
            Assert.Equal(new[] { "corp", "lab" }, saved.Applications.LoginOptions.Domains);
            Assert.Equal((true, 12, -7), (saved.Applications.LoginOptions.LoginDialogOffset.Enabled, saved.Applications.LoginOptions.LoginDialogOffset.Data.X, saved.Applications.LoginOptions.LoginDialogOffset.Data.Y));
        }

        [Fact]
        public void LoginOptionsSavesLogoffActionAndDialogPasswordAndRefusesAnEmptyLegalNotice()
        {
            var profile = Default();
            profile.Applications.LoginOptions.ManualLogoffAction = new ValueBool<PowerAction>(true, PowerAction.Lock);
            var saved = RoundTrip(new LoginOptions(ProductType.ThinKiosk), profile, page =>
            {
                Assert.Equal(4, C<RadioGroup>(page, "rgManualLogoffAction").SelectedIndex);
                C<CheckEdit>(page, "ceConnectorAutoLogin").Checked = true;
                C<TextEdit>(page, "teConnectorAutoLoginUser").Text = "clerk";
                Dialogs(() => Click(page, "cbSetConnectorAutoLogonPassword"), Password("s3cret"));
                C<CheckEdit>(page, "ceUseMOTD").Checked = true;
                Assert.Contains("legal notice", Assert.Throws<Exception>(() => page.SaveProfile(new TKProfile())).Message);
                C<TextEdit>(page, "teMOTD").Text = "Authorised use only";
            });
            Assert.Equal(PowerAction.Lock, saved.Applications.LoginOptions.ManualLogoffAction.Data);
            Assert.Equal(("clerk", "s3cret"), (saved.Applications.LoginOptions.AutoConnectorLogin.Data.Username, saved.Applications.LoginOptions.AutoConnectorLogin.Data.Password));
            Assert.Equal("Authorised use only", saved.Applications.LoginOptions.LegalWarning.Data);
        }

        [Fact]
        public void WorkspaceControlSavesLaunchNamesRetryAndEndActionAndRefusesABadRetryCount()
        {
            var saved = RoundTrip(new WorkspaceControl(ProductType.ThinKiosk), Default(), page =>
            {
                C<CheckEdit>(page, "ceAutoLaunchPriority").Checked = true;
                C<TextEdit>(page, "teAutoLaunchPriority").Text = "Desktop;Mail;";
                C<CheckEdit>(page, "ceLaunchRetry").Checked = true;
                C<TextEdit>(page, "teLaunchRetryCount").Text = "three";
                Assert.Contains("retry", Assert.Throws<Exception>(() => page.SaveProfile(new TKProfile())).Message);
                C<TextEdit>(page, "teLaunchRetryCount").Text = "3";
                C<TextEdit>(page, "teLaunchRetryDelay").Text = "10";
                C<CheckEdit>(page, "ceEndOfSessionAction").Checked = true;
                C<RadioGroup>(page, "rgEndOfSessionAction").SelectedIndex = 3;
            });
            var workspace = saved.Applications.WorkspaceControl;
            Assert.Equal(new[] { "Desktop", "Mail" }, workspace.AutoLaunchResourceName.Data);
            Assert.Equal((3, 10), (workspace.RetryOnLaunchFailure.Data.X, workspace.RetryOnLaunchFailure.Data.Y));
            Assert.Equal(PowerAction.Lock, workspace.EndOfSessionAction.Data);
        }

        [Fact]
        public void LDAPIntegrationKeepsTheDialogPasswordAndRefusesMissingDomains()
        {
            var profile = Default();
            var ldap = profile.Applications.LDAPIntegration;
            (ldap.Enabled, ldap.Username, ldap.Password, ldap.Domains) = (true, "binder", "old", new List<string> { "corp" });
            var saved = RoundTrip(new LDAPIntegration(), profile, page =>
            {
                Assert.True(C<CheckEdit>(page, "ceEnableReceiverPasswordChange").Checked);
                Dialogs(() => Click(page, "sbSetLdapPassword"), Password("new"));
                C<TextEdit>(page, "teLdapDomainList").Text = "";
                Assert.Contains("at least one domain", Assert.Throws<Exception>(() => page.SaveProfile(new TKProfile())).Message);
                C<TextEdit>(page, "teLdapDomainList").Text = "corp;lab";
            });
            Assert.Equal(("binder", "new"), (saved.Applications.LDAPIntegration.Username, saved.Applications.LDAPIntegration.Password));
            Assert.Equal(new[] { "corp", "lab" }, saved.Applications.LDAPIntegration.Domains);
        }

        [Fact]
        public void LocalApplicationsAddsAProgramThroughItsDialog()
        {
            var profile = Default();
            profile.Applications.LocalApplications.Add(new LocalApplication { Id = Guid.NewGuid(), Type = LocalApplicationType.Drive, Name = "H:", UNCPath = "\\\\srv\\home" });
            var saved = RoundTrip(new LocalApplications(ProductType.ThinKiosk), profile, page =>
            {
                Assert.Equal("H:", C<ListView>(page, "lvApps").Items[0].Text);
                Dialogs(() => Menu(page, "tsmAppAddTool"), f =>
                {
                    C<TextEdit>(f, "teDisplayName").Text = "Notepad";
                    C<TextEdit>(f, "teCmdLine").Text = "notepad.exe";
                    Click(f, "btnAdd");
                });
            });
            Assert.Equal(new[] { "H:", "Notepad" }, saved.Applications.LocalApplications.Select(a => a.Name));
            Assert.Equal((LocalApplicationType.Local, "notepad.exe"), (saved.Applications.LocalApplications[1].Type, saved.Applications.LocalApplications[1].ApplicationPath));
        }

        [Fact]
        public void SecureBrowserSavesStandardsModeAndUserAgentAndRefusesAnEmptyTabCaption()
        {
            var profile = Default();
            profile.SecureBrowser.EnableBrowserStandards = new ValueBool<BrowserStandards>(true, BrowserStandards.IE9);
            var saved = RoundTrip(new ThinKiosk.Configuration.ProfileTabs.SecureBrowser(ProductType.ThinKiosk), profile, page =>
            {
                Assert.Equal(3, C<RadioGroup>(page, "rgBrowserStandardsMode").SelectedIndex);
                C<RadioGroup>(page, "rgBrowserStandardsMode").SelectedIndex = 5;
                C<CheckEdit>(page, "ceUserAgent").Checked = true;
                C<TextEdit>(page, "teUserAgent").Text = "Kiosk/1.0";
                C<CheckEdit>(page, "CeBrowserTabCaption").Checked = true;
                C<TextEdit>(page, "teBrowserTabCaption").Text = " ";
                Assert.Contains("caption", Assert.Throws<Exception>(() => page.SaveProfile(new TKProfile())).Message);
                C<TextEdit>(page, "teBrowserTabCaption").Text = "Portal";
            });
            Assert.Equal(BrowserStandards.IE11, saved.SecureBrowser.EnableBrowserStandards.Data);
            Assert.Equal("Kiosk/1.0", saved.SecureBrowser.UserAgent.Data);
            Assert.Equal("Portal", saved.SecureBrowser.IconCaption.Data);
        }

        [Fact]
        public void WebSitesAddsASiteThroughItsDialogAndMovesItUp()
        {
            var profile = Default();
            profile.SecureBrowser.Sites.Add(new SecureBrowserSite { Guid = Guid.NewGuid(), Name = "Intranet", Uri = "https://intranet.local" });
            var saved = RoundTrip(new WebSites(ProductType.ThinKiosk), profile, page =>
            {
                Dialogs(() => Menu(page, "tsmWebAdd"), f =>
                {
                    C<TextEdit>(f, "teUrlLabel").Text = "Portal";
                    C<TextEdit>(f, "teWebsiteURL").Text = "portal";
                    Assert.False(C<SimpleButton>(f, "sbOK").Enabled);
                    C<TextEdit>(f, "teWebsiteURL").Text = "https://portal.local";
                    Click(f, "sbOK");
                });
                var list = C<ListView>(page, "lvSites");
                list.Items[1].Selected = true;
                Menu(page, "tsmWebMoveUp");
            });
            Assert.Equal(new[] { "Portal", "Intranet" }, saved.SecureBrowser.Sites.Select(s => s.Name));
            Assert.Equal("https://portal.local", saved.SecureBrowser.Sites[0].Uri);
        }

        [Fact]
        public void UrlFilteringAddsARuleThroughItsDialogWhichRefusesAnEmptyFilterAndEditsTheBlockedMessage()
        {
            var filtering = new UrlFiltering(ProductType.ThinKiosk);
            var saved = RoundTrip(filtering, Default(), page =>
            {
                C<CheckEdit>(page, "ceEnabled").Checked = true;
                var messages = Dialogs(() => Menu(page, "tsmiRulesAdd"), f =>
                {
                    C<TextEdit>(f, "teName").Text = "Ads";
                    Click(f, "sbOK");
                    C<TextEdit>(f, "teFilter").Text = "ads.example";
                    Click(f, "sbOK");
                });
                Assert.Equal(new[] { "Please enter a filter." }, messages);
                Dialogs(() => Click(page, "sbEditMessage"), f =>
                {
                    C<TextEdit>(f, "teTitle").Text = "Blocked";
                    C<MemoEdit>(f, "meMessage").Text = "Ask the front desk";
                    Click(f, "sbOK");
                });
            });
            Assert.Equal(("Blocked", "Ask the front desk"), (saved.SecureBrowser.UrlFilters.BlockedUrlTitle, saved.SecureBrowser.UrlFilters.BlockedUrlMessage));
            var rule = saved.SecureBrowser.UrlFilters.Rules.Single();
            Assert.Equal(("Ads", "ads.example", UrlFilterAction.Block), (rule.Name, rule.Filter, rule.Action));
            Assert.True(saved.SecureBrowser.UrlFilters.Enabled);

            // Passive mode blocks nothing, so blocking by default with no rules yet is no conflict.
            saved.SecureBrowser.UrlFilters.Rules.Clear();
            (saved.SecureBrowser.UrlFilters.PassiveMode, saved.SecureBrowser.UrlFilters.DefaultAction) = (true, UrlFilterAction.Block);
            Assert.False(filtering.GetProfileValidators().Single().Validator(saved));
        }

        // A profile with Access Policies on and one rule, "Office only", that closes outside 1.2.3.4.
        static TKProfile OfficeOnlyProfile()
        {
            var profile = Default();
            profile.AccessPolicies.Enabled = true;
            profile.AccessPolicies.Rules.Add(new Rule<ThinKiosk.Configuration.AccessPolicies.APConditionType, ContinueAction>
            {
                Name = "Office only",
                Enabled = true,
                Action = ContinueAction.Close,
                Conditions = new List<Condition<ThinKiosk.Configuration.AccessPolicies.APConditionType>> { new Condition<ThinKiosk.Configuration.AccessPolicies.APConditionType> { Type = ThinKiosk.Configuration.AccessPolicies.APConditionType.PublicIPAddress, Data = "1.2.3.4", Enabled = true } },
                CustomData = Newtonsoft.Json.JsonConvert.SerializeObject(new ThinKiosk.Configuration.AccessPolicies.APAdditionalData { IsStartup = true, UserMessage = "old" }),
            });
            return profile;
        }

        [Fact]
        public void AccessPoliciesEditsARuleMessageInItsRuleEditor()
        {
            var profile = OfficeOnlyProfile();
            var saved = RoundTrip(new ThinKiosk.Configuration.ProfileTabs.AccessPolicies(ProductType.ThinKiosk), profile, page =>
            {
                C<DevExpress.XtraTreeList.TreeList>(page, "tlRules").Nodes[0].Selected = true;
                Dialogs(() => Menu(page, "tsmiRulesEdit"), f =>
                {
                    C<CheckEdit>(f, "ceApplyRepeat").Checked = true;
                    C<MemoEdit>(f, "meUserMessage").Text = "Connect from the office";
                    Click(f, "sbOK");
                });
                C<CheckEdit>(page, "ceRepeatInterval").Checked = true;
                var repeat = C<TextEdit>(page, "teRepeatInterval");
                repeat.Text = "2000";
                // an interval out of range is refused when the field is validated (as focus leaves it)
                var valid = true;
                Assert.Contains("repeat duration", Assert.Single(Dialogs(() => valid = page.ValidateChildren())));
                Assert.False(valid);
                repeat.Text = "30";
            });
            var data = Newtonsoft.Json.JsonConvert.DeserializeObject<ThinKiosk.Configuration.AccessPolicies.APAdditionalData>((string)saved.AccessPolicies.Rules.Single().CustomData);
            Assert.Equal((true, true, "Connect from the office"), (data.IsStartup, data.IsRepeat, data.UserMessage));
            Assert.Equal(30, saved.AccessPolicies.RepeatInterval.Data);
        }

        // A ThinKiosk host shows the page for Secure Remote Worker: the rule's "Close %PROD_NAME%" action is shown and
        // read back in that edition's wording.
        [Fact]
        public void RuleActionNamedForTheEditorsEditionIsKept()
        {
            var profile = OfficeOnlyProfile();
            var saved = RoundTrip(new ThinKiosk.Configuration.ProfileTabs.AccessPolicies(ProductType.SecureRemoteWorker), profile, page =>
            {
                C<DevExpress.XtraTreeList.TreeList>(page, "tlRules").Nodes[0].Selected = true;
                Dialogs(() => Menu(page, "tsmiRulesEdit"), f => { C<TextEdit>(f, "teRuleName").Text = "Office hours"; Click(f, "sbOK"); });
            });
            var rule = saved.AccessPolicies.Rules.Single();
            Assert.Equal(("Office hours", ContinueAction.Close), (rule.Name, rule.Action));
        }

        [Fact]
        public void APNetworkSavesACustomDownloadServerAndIPMaskAndRefusesAnEmptyServer()
        {
            var saved = RoundTrip(new APNetwork(), Default(), page =>
            {
                Assert.Equal("1", C<TextEdit>(page, "teDownloadMB").Text);
                C<CheckEdit>(page, "ceUseCustomWebServer").Checked = true;
                Assert.Contains("custom web server", Assert.Throws<Exception>(() => page.SaveProfile(new TKProfile())).Message);
                C<TextEdit>(page, "teCustomWebServer").Text = "http://speed.local/10mb.bin";
                C<TextEdit>(page, "tePublicIPMask").Text = "255.255.255.0";
            });
            Assert.False(saved.AccessPolicies.Bandwidth.UseManagementServer.Enabled);
            Assert.Equal("http://speed.local/10mb.bin", saved.AccessPolicies.Bandwidth.DownloadUrl);
            Assert.Equal("255.255.255.0", new System.Net.IPAddress((long)saved.AccessPolicies.PublicIPAddress.ChangedMask).ToString());
        }

        [Fact]
        public void APWindowsUpdateSavesAnIgnoredUpdateAndAFailedCheckMessageWhoseDialogRefusesAnEmptyTitle()
        {
            var saved = RoundTrip(new APWindowsUpdate(), Default(), page =>
            {
                C<CheckEdit>(page, "ceIgnoreUpdates").Checked = true;
                C<TextEdit>(page, "teUpdatesOlderThan").Text = "30";
                Dialogs(() => Click(page, "sbIgnoreList"),
                    list => { Click(list, "sbAddUpdate"); Click(list, "sbClose"); },
                    add => { C<TextEdit>(add, "teUpdateName").Text = "KB5000001"; Click(add, "sbAddEdit"); });
                var messages = Dialogs(() => Click(page, "sbWPEditFailedUpdateCheck"), f =>
                {
                    C<TextEdit>(f, "teTitle").Text = "";
                    Click(f, "sbOK");
                    C<TextEdit>(f, "teTitle").Text = "Updates failed";
                    C<MemoEdit>(f, "meMessage").Lines = new[] { "Call the help desk" };
                    Click(f, "sbOK");
                });
                Assert.Equal(new[] { "Please enter a title and a message." }, messages);
            });
            Assert.Equal(("Updates failed", "Call the help desk"), (saved.AccessPolicies.WindowsUpdate.FailedUpdateCheckMessage.Default.Title, saved.AccessPolicies.WindowsUpdate.FailedUpdateCheckMessage.Default.Message.Single()));
            Assert.Equal(new[] { "KB5000001" }, saved.AccessPolicies.WindowsUpdate.IgnoreUpdates.Data);
            Assert.True(saved.AccessPolicies.WindowsUpdate.IgnoreUpdates.Enabled);
            Assert.Equal(30, saved.AccessPolicies.WindowsUpdate.UpdatesOlderThan.Data);
        }

        [Fact]
        public void ComputerSettingsSavesDriveMaskAndControlPanelPages()
        {
            var profile = Default();
            profile.ComputerSettings.Restrictions.DontRestrictDriveAccess = new ValueBool<long>(false, 0x0C);
            var saved = RoundTrip(new ComputerSettings(ProductType.ThinKiosk), profile, page =>
            {
                Assert.True(C<CheckEdit>(page, "ceDriveD").Checked);
                C<CheckEdit>(page, "ceDriveZ").Checked = true;
                C<CheckEdit>(page, "ceCPLApps").Checked = true;
                page.UpdateProfile("ThinKiosk.SecureRemoteWorker.EnableSessionPassword", true);
            });
            Assert.Equal(0x200000C, saved.ComputerSettings.Restrictions.DontRestrictDriveAccess.Data);
            Assert.Equal(ControlPanelSettingsPageVisibility.Apps, saved.ComputerSettings.Restrictions.CPLSettings.Single());
            Assert.True(saved.ComputerSettings.Restrictions.CADScreen.DontRestrictLock);
        }

        [Fact]
        public void ScriptPagesKeepTypeTimeoutAndContentAndRefuseABadTimeout()
        {
            var pages = new ProfileTabControl[] { new StartupScript(), new LoginScript(), new LogoffScript() };
            foreach (var page in pages)
            {
                var profile = Default();
                var scripts = new[] { profile.ComputerSettings.StartupScript, profile.ComputerSettings.LoginScript, profile.ComputerSettings.LogoffScript };
                foreach (var script in scripts) (script.Enabled, script.Type, script.Timeout) = (true, ScriptType.PS1, 30);
                var name = page.GetType().Name.Replace("Script", "");
                var saved = RoundTrip(page, profile, p =>
                {
                    Assert.Equal("30", C<TextEdit>(p, "te" + name + "ScriptTimeout").Text);
                    C<MemoEdit>(p, "me" + name + "Script").Lines = new[] { "Write-Host hi" };
                    C<TextEdit>(p, "te" + name + "ScriptTimeout").Text = "soon";
                    Assert.Contains("timeout", Assert.Throws<Exception>(() => p.SaveProfile(new TKProfile())).Message);
                    C<TextEdit>(p, "te" + name + "ScriptTimeout").Text = "45";
                });
                var s = new[] { saved.ComputerSettings.StartupScript, saved.ComputerSettings.LoginScript, saved.ComputerSettings.LogoffScript }[Array.IndexOf(pages, page)];
                Assert.Equal((ScriptType.PS1, 45, "Write-Host hi"), (s.Type, s.Timeout, s.Data.Single()));
            }
        }
    }
}
