using System;
using System.Collections.Generic;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Threading.Tasks;
using System.Linq;
using System.Reflection;
using System.Threading;
using System.Windows.Forms;
using DevExpress.XtraEditors;
using PrileRex.Core.ComponentModel;
using PrileRex.Core.DataTypes;
using PrileRex.Core.DecisionEngine.Configuration;
using PrileRex.ExecutionProtection.AEP.Configuration;
using PrileRex.ExecutionProtection.AMP.Configuration;
using PrileRex.ExecutionProtection.DEP.Configuration;
using PrileRex.ExecutionProtection.PES.Configuration;
using PrileRex.ExecutionProtection.SEP.Configuration;
using PrileRex.Core.Products;
using ThinKiosk.Configuration;
using ThinKiosk.Configuration.Controls;
using ThinKiosk.Configuration.Dialogs;
using ThinKiosk.Configuration.Profile;
using ThinKiosk.Configuration.ProfileTabs;
using Newtonsoft.Json;
using Xunit;

namespace ThinKiosk.Tests.Editor
{
    // Each page is reached in the editor of its edition, shows a profile value, and what a user
    // sets on it comes back from the editor's SaveProfile; a page's own refusal of bad input is checked too.
    [Collection("Editor")]
    public class EditorPageTests : IClassFixture<EditorPageTests.Editors>
    {
        // One shown editor per edition for the whole class (building one takes seconds); a test run on another thread
        // gets its own, as WinForms controls belong to the thread that made them.
        public class Editors : IDisposable
        {
            readonly Dictionary<ProductType, (Thread, Form, ProfileEditor)> open = new Dictionary<ProductType, (Thread, Form, ProfileEditor)>();

            public ProfileEditor For(ProductType product)
            {
                ProductManager.SetProduct(product);
                if (!open.TryGetValue(product, out var entry) || entry.Item1 != Thread.CurrentThread)
                {
                    var editor = new ProfileEditor(product);
                    var form = new Form();
                    form.Controls.Add(editor);
                    form.Show();
                    open[product] = entry = (Thread.CurrentThread, form, editor);
                }
                return entry.Item3;
            }

            readonly ProductType before = ProductManager.Product;

            public void Dispose()
            {
                open.Values.ToList().ForEach(entry => entry.Item2.Dispose());
                ProductManager.SetProduct(before);
            }
        }

        static Editors editors;

        public EditorPageTests(Editors fixture) => editors = fixture;

        static TKProfile Saveable()
        {
            var profile = TKProfile.CreateDefaultProfile(ProductType.ThinKiosk);
            profile.Administration.UnlockPassword = "unlock-hash";
            profile.ThinKiosk.KioskBar.TimeFormat = Clock.Hidden;
            return profile;
        }

        // Loads the profile into the edition's editor, lets the test use page T, and returns what the editor saves.
        static TKProfile Edit<T>(TKProfile profile, Action<T> use, ProductType product = ProductType.ThinKiosk) where T : ProfileTabControl
        {
            var editor = editors.For(product);
            editor.LoadProfile("Test", 1, "", TKProfile.Export(profile));
            var pages = (List<ProfileTabControl>)typeof(ProfileEditor).GetField("profilePages", BindingFlags.NonPublic | BindingFlags.Instance).GetValue(editor);
            use(pages.SelectMany(p => p is ProfileTabContainer c ? c.Pages : new[] { p }).OfType<T>().First());
            string saved = null;
            var conflicts = Answer(() => saved = editor.SaveProfile()); // an unexpected conflict dialog is cancelled, not left open
            Assert.True(saved != null, string.Join(", ", conflicts));
            return TKProfile.Import(saved, product);
        }

        static string Refused<T>(TKProfile profile, Action<T> use, ProductType product = ProductType.ThinKiosk) where T : ProfileTabControl =>
            Assert.Throws<Exception>(() => Edit(profile, use, product)).Message;

        static C Get<C>(Control parent, string name) where C : Control => (C)parent.Controls.Find(name, true).First();

        static void Press(object target, string handler)
        {
            var type = target.GetType();
            while (type.GetMethod(handler, BindingFlags.NonPublic | BindingFlags.Instance | BindingFlags.DeclaredOnly) == null) type = type.BaseType;
            type.GetMethod(handler, BindingFlags.NonPublic | BindingFlags.Instance | BindingFlags.DeclaredOnly).Invoke(target, new object[] { null, EventArgs.Empty });
        }

        // Runs open while a timer answers the modal windows it opens: each step in turn goes to the topmost one; once the
        // steps are used up, any modal window left (a message box, a preview, a refused dialog) is noted and closed with
        // boxResult. After 8 s every modal window is closed, so a test fails instead of hanging.
        static List<string> Answer(Action open, DialogResult boxResult, params Action<Form>[] steps)
        {
            var closed = new List<string>();
            int ticks = 0, step = 0;
            Form lastTop = null;
            bool running = false;
            using (var timer = new System.Windows.Forms.Timer { Interval = 100 })
            {
                timer.Tick += (s, e) =>
                {
                    var modal = Application.OpenForms.Cast<Form>().Where(f => f.Modal && f.Visible).ToList();
                    if (++ticks > 80) { modal.ForEach(f => f.Close()); return; }
                    var top = modal.LastOrDefault();
                    if (top == null || (running && top == lastTop)) return; // the last step is still at work in this window
                    if (step < steps.Length)
                    {
                        var next = steps[step++];
                        lastTop = top;
                        running = true;
                        top.BeginInvoke((Action)(() => { try { next(top); } finally { running = false; } }));
                    }
                    else { closed.Add(top.GetType().Name + ": " + top.Text); top.DialogResult = boxResult; }
                };
                timer.Start();
                open();
            }
            return closed;
        }

        static List<string> Answer(Action open, params Action<Form>[] steps) => Answer(open, DialogResult.Cancel, steps);

        // Under Mono the drop-down's list raises DropDown again while it opens: it opens once, and the button picked in it is saved.
        [Fact]
        public void SessionSettingsMouseButtonDropDownOpensAndItsPickIsSaved()
        {
            var saved = Edit<SessionSettings>(Saveable(), page =>
            {
                Get<CheckEdit>(page, "ceMousePrimaryButton").Checked = true;
                var combo = Get<ComboBoxEdit>(page, "cbeMousePrimaryButton");
                var list = combo.Controls.OfType<ComboBox>().Single();
                Assert.NotEqual(IntPtr.Zero, list.Handle);
                list.DroppedDown = true; // the arrow's click
                Assert.True(combo.IsPopupOpen);
                list.SelectedIndex = 1;
                list.DroppedDown = false;
                Assert.False(combo.IsPopupOpen);
            }).ComputerSettings.SessionSettings;
            Assert.Equal((true, 1), (saved.MousePrimaryButton.Enabled, saved.MousePrimaryButton.Data));
        }

        [Fact]
        public void SessionSettingsShowAndSaveVolumeScreensaverAndRehookWindows()
        {
            var profile = Saveable();
            var session = profile.ComputerSettings.SessionSettings;
            session.SetLocalVolume = new ValueBool<int>(true, 30);
            session.MagicFilter.RehookWindows = new ValueBool<List<string>>(true, new List<string> { "a", "b" });
            var saved = Edit<SessionSettings>(profile, page =>
            {
                Assert.Equal(30, Get<TrackBarControl>(page, "tbcVolume").Value);
                Assert.Equal("a;b;", Get<TextEdit>(page, "teRehookWindows").Text);
                Get<CheckEdit>(page, "ceControlScreenSaver").Checked = true;
                Get<TextEdit>(page, "teScreensaverTimeout").Text = "600";
            }).ComputerSettings.SessionSettings;
            Assert.Equal(30, saved.SetLocalVolume.Data);
            Assert.Equal(new[] { "a", "b" }, saved.MagicFilter.RehookWindows.Data);
            Assert.True(saved.ControlScreenSaver.Enabled);
            Assert.Equal(600, saved.ControlScreenSaver.Data);

            Assert.Contains("screen saver timeout", Refused<SessionSettings>(Saveable(), page =>
            {
                Get<CheckEdit>(page, "ceControlScreenSaver").Checked = true;
                Get<TextEdit>(page, "teScreensaverTimeout").Text = "ten minutes";
            }));
        }

        [Fact]
        public void SessionSecurityShowsTheIdleActionAndSavesTheCloseAction()
        {
            var profile = Saveable();
            profile.ComputerSettings.SessionSecurity.PerformIdleAction = new ValueBool<int>(true, 300);
            profile.ComputerSettings.SessionSecurity.PerformIdleActionAction = PowerAction.Lock;
            var saved = Edit<SessionSecurity>(profile, page =>
            {
                Assert.Equal(3, Get<RadioGroup>(page, "rgIdleAction").SelectedIndex);
                Get<CheckEdit>(page, "ceThinKioskCloseAction").Checked = true;
                Get<RadioGroup>(page, "rgThinKioskCloseAction").SelectedIndex = 2;
            }).ComputerSettings.SessionSecurity;
            Assert.Equal(PowerAction.Lock, saved.PerformIdleActionAction);
            Assert.Equal(300, saved.PerformIdleAction.Data);
            Assert.Equal(PowerAction.Shutdown, saved.ThinKioskShutdownAction.Data);
            Assert.True(saved.ThinKioskShutdownAction.Enabled);

            Assert.Contains("idle action", Refused<SessionSecurity>(profile, page => Get<TextEdit>(page, "teIdleAction").Text = ""));
        }

        [Fact]
        public void PowerOptionsShowAndTakeTheShutdownTimeAndSaveTheMonitorTimeout()
        {
            var profile = Saveable();
            profile.ComputerSettings.PowerOptions.ShutdownAt = new ValueBool<long>(true, new TimeSpan(9, 30, 0).Ticks);
            var saved = Edit<PowerOptions>(profile, page =>
            {
                Assert.Equal("09:30", page.tmrEditTime.Text); // shown in its mask's format, HH:mm
                page.tmrEditTime.Text = "21:45";
                page.ceTurnOffMonitor.Checked = true;
                page.teMonitorTimeout.Text = "300";
            }).ComputerSettings.PowerOptions;
            Assert.Equal(new TimeSpan(21, 45, 0).Ticks, saved.ShutdownAt.Data);
            Assert.Equal(300, saved.TurnMonitorOffAfter.Data);
            Assert.True(saved.TurnMonitorOffAfter.Enabled);

            Assert.Contains("power warning", Refused<PowerOptions>(profile, page => page.tePowerWarningTime.Text = "soon"));
        }

        [Fact]
        public void SharedProxyAddressAndPortFillEveryProtocol()
        {
            var profile = Saveable();
            var proxy = profile.ComputerSettings.ProxyServerSettings;
            proxy.UseSameProxy = true;
            proxy.ProxyAddress = "proxy.local";
            proxy.HTTPPort = 8080;
            var saved = Edit<ProxyServerSettings>(profile, page =>
            {
                Assert.Equal("proxy.local", Get<TextEdit>(page, "teSecureProxy").Text);
                Get<TextEdit>(page, "teHTTPPort").Text = "3128";
            }).ComputerSettings.ProxyServerSettings;
            Assert.Equal("proxy.local", saved.FTPProxyAddress);
            Assert.Equal(new[] { 3128, 3128, 3128 }, new[] { saved.Port, saved.SecurePort, saved.FTPPort });
        }

        [Fact]
        public void PrivacyCombosShowAndSaveTheirSettingsAndResetAll()
        {
            var profile = Saveable();
            profile.ComputerSettings.PrivacySettings.Camera = PrivacySettingValues.Deny;
            var saved = Edit<ThinKiosk.Configuration.ProfileTabs.PrivacySettings>(profile, page =>
            {
                Assert.Equal(PrivacySettingValues.Deny, Get<ComboBoxEdit>(page, "ComboCamera").ToEnum<PrivacySettingValues>());
                Get<ComboBoxEdit>(page, "ComboMicrophone").SetValue(PrivacySettingValues.Allow);
            }).ComputerSettings.PrivacySettings;
            Assert.Equal(PrivacySettingValues.Deny, saved.Camera);
            Assert.Equal(PrivacySettingValues.Allow, saved.Microphone);

            saved = Edit<ThinKiosk.Configuration.ProfileTabs.PrivacySettings>(profile, page => Press(page, "ButtonResetAll_Click")).ComputerSettings.PrivacySettings;
            Assert.Equal(PrivacySettingValues.NotConfigured, saved.Camera);
        }

        [Fact]
        public void LockScreenShowsAndSavesItsAllowances()
        {
            var profile = Saveable();
            profile.ComputerSettings.LockScreen.Enabled = profile.ComputerSettings.LockScreen.AllowRestart = true;
            var saved = Edit<LockScreen>(profile, page =>
            {
                Assert.True(Get<CheckEdit>(page, "ceLSAllowRestart").Checked);
                Get<CheckEdit>(page, "ceLSAllowLogoff").Checked = true;
            }).ComputerSettings.LockScreen;
            Assert.True(saved.Enabled && saved.AllowRestart && saved.AllowLogoff);
            Assert.False(saved.AllowShutdown);
        }

        static void Click(Control parent, string name) => ((IButtonControl)Get<Control>(parent, name)).PerformClick();

        static Action<Form> Message(string title, string body) => dialog =>
        {
            Get<TextEdit>(dialog, "teTitle").Text = title;
            Get<MemoEdit>(dialog, "meMessage").Text = body;
            Click(dialog, "sbOK");
        };

        [Fact]
        public void HelperWindowListsItsItemsInOrderAndAddsAnApplication()
        {
            var profile = Saveable();
            var auth = profile.ComputerSettings.AuthenticationSettings;
            auth.HelperWindowEnabled = true;
            var site = new SecureBrowserSite { Guid = Guid.NewGuid(), Name = "Portal", Uri = "https://portal.example" };
            var app = new LocalApplication { Id = Guid.NewGuid(), Name = "Notes", ApplicationPath = "notes.exe" };
            auth.Sites.Add(site);
            auth.Applications.Add(app);
            auth.DisplayOrder.AddRange(new[] { site.Guid, app.Id });
            var saved = Edit<AuthenticationSettings>(profile, page =>
            {
                Assert.Equal(new[] { "Portal", "Notes" }, Get<ListView>(page, "lvApps").Items.Cast<ListViewItem>().Select(i => i.Text));
                Answer(() => Press(page, "sbAddApp_Click"), dialog =>
                {
                    Get<TextEdit>(dialog, "teDisplayName").Text = "Calculator";
                    Get<TextEdit>(dialog, "teCmdLine").Text = "calc.exe";
                    Click(dialog, "btnAdd");
                });
            }).ComputerSettings.AuthenticationSettings;
            Assert.Equal(3, saved.DisplayOrder.Distinct().Count());
            Assert.Equal(saved.DisplayOrder[2], saved.Applications.Single(a => a.Name == "Calculator").Id);
            Assert.Equal("https://portal.example", saved.Sites.Single().Uri);
        }

        [Fact]
        public void SecurityCentreMessageEditedInItsDialogIsSavedAndAnEmptyTitleRefused()
        {
            var profile = Saveable();
            var centre = profile.EndPointProtection.SecurityCentre;
            centre.Enabled = centre.DisplayMessage = centre.AVEnabled = true;
            centre.MessageAction = ContinueAction.Continue;
            var saved = Edit<EndPointProtection>(profile, page =>
            {
                Assert.True(Get<CheckEdit>(page, "ceSecurityCentreAfterContinue").Checked);
                Answer(() => Press(page, "sbSecurityCentreEditMessage_Click"), Message("Unhealthy", "Antivirus is off"));
            }).EndPointProtection.SecurityCentre;
            Assert.Equal("Unhealthy", saved.Message.Default.Title);
            Assert.Equal(new[] { "Antivirus is off" }, saved.Message.Default.Message);
            Assert.Equal(ContinueAction.Continue, saved.MessageAction);
            Assert.True(saved.AVEnabled);

            Assert.Contains("Security Centre Message title", Refused<EndPointProtection>(profile, page => { }));
        }

        [Fact]
        public void PatchManagementShowsItsServerAndSavesTheNotificationMessageAndIgnoreList()
        {
            var profile = Saveable();
            var update = profile.EndPointProtection.WindowsUpdate;
            update.Enabled = true;
            update.UseWSUSServer = new ValueBool<string>(true, "http://wsus.example");
            update.DetectionDays = 3;
            var saved = Edit<WindowsPatchManagement>(profile, page =>
            {
                Assert.Equal("http://wsus.example", Get<TextEdit>(page, "teWULocation").Text);
                Get<CheckEdit>(page, "ceWPEnableUserNotification").Checked = true;
                Answer(() => Press(page, "sbWPEditUserNotification_Click"), Message("Updates ready", "Please install"));
                Get<CheckEdit>(page, "ceIgnoreUpdates").Checked = true;
                Answer(() => Press(page, "sbIgnoreList_Click"),
                    list => Click(list, "sbAddUpdate"),
                    add => { Get<TextEdit>(add, "teUpdateName").Text = "KB5001"; Press(add, "sbAddEdit_Click"); },
                    list => Click(list, "sbClose"));
            }).EndPointProtection.WindowsUpdate;
            Assert.Equal(new[] { "KB5001" }, saved.IgnoreUpdates.Data);
            Assert.True(saved.IgnoreUpdates.Enabled);
            Assert.Equal(3, saved.DetectionDays);
            Assert.Equal("http://wsus.example", saved.UseWSUSServer.Data);
            Assert.True(saved.UserNotificationEnabled);
            Assert.Equal("Updates ready", saved.UserNotificationMessage.Default.Title);

            Assert.Contains("cannot be blank", Refused<WindowsPatchManagement>(profile, page => Get<TextEdit>(page, "teWULocation").Text = ""));
            // A cleared "older than" box whose option is off does not stop the save.
            Assert.False(Edit<WindowsPatchManagement>(profile, page => page.teUpdatesOlderThan.Text = "").EndPointProtection.WindowsUpdate.UpdatesOlderThan.Enabled);
        }

        [Fact]
        public void FirewallRuleAddedInItsDialogIsSavedAndABadPortRangeRefused()
        {
            var profile = Saveable();
            var firewall = profile.EndPointProtection.FirewallSettings;
            firewall.Enabled = firewall.ApplyCustomRules = true;
            firewall.FirewallRules.Add(new FirewallRule { Name = "Block telnet", Protocol = 6, Profile = FirewallProfile.Public });
            Action<Form> rule(string ports) => dialog =>
            {
                Get<TextEdit>(dialog, "teDisplayName").Text = "Allow web";
                Get<ComboBoxEdit>(dialog, "cbeProtocol").SelectedIndex = 1;
                Get<CheckEdit>(dialog, "ceLocalPorts").Checked = true;
                Get<TextEdit>(dialog, "teLocalPorts").Text = ports;
                Click(dialog, "sbOk");
            };
            var boxes = new List<string>();
            var saved = Edit<WindowsFirewallControl>(profile, page =>
            {
                Assert.Equal("Block telnet", Get<ListView>(page, "lvRules").Items[0].Text);
                boxes = Answer(() => Press(page, "tsmiAddFirewallRule_Click"), rule("1-2-99999"));
                Answer(() => Press(page, "tsmiAddFirewallRule_Click"), rule("80,443"));
            }).EndPointProtection.FirewallSettings;
            Assert.Equal(new[] { "MessageBoxForm: PrileRex Profile Editor", "FrmAddFirewallRule: Add Firewall Rule" }, boxes);
            Assert.Equal(2, saved.FirewallRules.Count);
            var added = saved.FirewallRules.Single(r => r.Name == "Allow web");
            Assert.Equal(6, added.Protocol);
            Assert.Equal("80,443", added.LocalPorts.Data);
            Assert.Equal(FirewallProfile.Public, saved.FirewallRules.Single(r => r.Name == "Block telnet").Profile);
        }

        [Fact]
        public void EndpointSecurityMessagesAndUsbBlockAreSavedAndAnEmptyTitleRefused()
        {
            var profile = Saveable();
            profile.EndPointSecurity.USB.BlockMassStorageDevices = true;
            profile.EndPointSecurity.VMDetection.MessageAction = ContinueAction.Continue;
            var saved = Edit<EndPointSecurity>(profile, page =>
            {
                Assert.True(Get<CheckEdit>(page, "ceBlockUSBAccess").Checked);
                Get<CheckEdit>(page, "ceWifiAdapterDisplayMessage").Checked = true;
                Answer(() => Press(page, "sbWifiAdapterEditMessage_Click"), Message("Wi-Fi found", "Disable the adapter"));
            }).EndPointSecurity;
            Assert.True(saved.USB.BlockMassStorageDevices);
            Assert.Equal(ContinueAction.Continue, saved.VMDetection.MessageAction);
            Assert.True(saved.WiFiAdapter.DisplayMessage);
            Assert.Equal("Wi-Fi found", saved.WiFiAdapter.Message.Default.Title);

            Assert.Contains("Virtual Machine Detection Message title", Refused<EndPointSecurity>(profile, page => Get<CheckEdit>(page, "ceVMDetectionDisplayMessage").Checked = true));
        }

        [Fact]
        public void UnlockPasswordIsSavedAsASaltedHashAndAnEmptyUserListRefused()
        {
            var profile = Saveable();
            profile.Administration.PromptToCloseWhenUser = new ValueBool<List<string>>(true, new List<string> { "kiosk", "guest" });
            var saved = Edit<Administration>(profile, page =>
            {
                Assert.Equal("kiosk,guest,", Get<TextEdit>(page, "tePromptCloseOnUserLogin").Text);
                Answer(() => Press(page, "sbSetUnlockPassword_Click"), dialog =>
                {
                    Get<TextEdit>(dialog, "tePassword").Text = Get<TextEdit>(dialog, "tePassword2").Text = "s3cret";
                    Click(dialog, "sbOK");
                });
            }).Administration;
            Assert.NotEqual("s3cret", saved.UnlockPassword);
            Assert.True(PrileRex.Core.Security.Squiggles.CompareHashWithSalt(saved.UnlockPassword, "s3cret"));
            Assert.Equal(new[] { "kiosk", "guest" }, saved.PromptToCloseWhenUser.Data);

            Assert.Contains("users to prompt to close", Refused<Administration>(profile, page => Get<TextEdit>(page, "tePromptCloseOnUserLogin").Text = ""));
        }

        // A one-message SMTP server on this machine for the page's Test button; it gives up after 60 s.
        static string ReceiveOneMail(TcpListener listener)
        {
            using (var client = listener.AcceptTcpClient())
            using (var stream = client.GetStream())
            {
                client.ReceiveTimeout = 60000;
                var reader = new StreamReader(stream);
                var writer = new StreamWriter(stream) { AutoFlush = true, NewLine = "\r\n" };
                var mail = new StringBuilder();
                writer.WriteLine("220 test");
                for (string line; (line = reader.ReadLine()) != null;)
                {
                    if (line.StartsWith("DATA")) { writer.WriteLine("354 go"); while ((line = reader.ReadLine()) != "." && line != null) mail.AppendLine(line); }
                    if (line != null && line.StartsWith("QUIT")) { writer.WriteLine("221 bye"); break; }
                    writer.WriteLine("250 ok");
                }
                return mail.ToString();
            }
        }

        [Fact]
        public void ScreenCaptureSmtpSettingsAreSavedTestedAndCredentialsRequiredWhenTicked()
        {
            var listener = new TcpListener(IPAddress.Loopback, 0);
            listener.Start();
            var port = ((IPEndPoint)listener.LocalEndpoint).Port;
            var received = Task.Run(() => ReceiveOneMail(listener));
            var profile = Saveable();
            var capture = profile.Administration.ScreenCapture;
            capture.Enabled = true;
            capture.SMTPServerName = "localhost";
            capture.SMTPServerPort = port;
            capture.FromAddress = "kiosk@example.com";
            capture.Subject = "Screen capture";
            var boxes = new List<string>();
            var saved = Edit<ScreenCapture>(profile, page =>
            {
                Assert.Equal(port.ToString(), Get<TextEdit>(page, "teSMTPPort").Text);
                Get<TextEdit>(page, "teSMTPTo").Text = "help@example.com";
                boxes = Answer(() => Press(page, "sbTestEmailSettings_Click"));
            }).Administration.ScreenCapture;
            listener.Stop();
            Assert.True(received.Wait(60000));
            Assert.Contains("Subject: Screen capture", received.Result);
            Assert.Single(boxes);
            Assert.Equal(("localhost", port, "help@example.com"), (saved.SMTPServerName, saved.SMTPServerPort, saved.ToAddress));

            Assert.Contains("Username and Password", Refused<ScreenCapture>(profile, page => Get<CheckEdit>(page, "ceSMTPCredsRequired").Checked = true));
        }

        [Fact]
        public void RegistryValueAddedInItsDialogIsSavedOnceItsDataIsANumber()
        {
            bool acceptedText = true;
            var saved = Edit<RegistryValues>(Saveable(), page => Answer(() => Press(page, "tsmRegAdd_Click"), dialog =>
            {
                Get<ComboBoxEdit>(dialog, "cbeLocation").SelectedIndex = 1;
                Get<ComboBoxEdit>(dialog, "cbeValueType").SelectedIndex = 3;
                Get<TextEdit>(dialog, "teKey").Text = @"Software\Kiosk";
                Get<TextEdit>(dialog, "teValueName").Text = "Retries";
                Get<TextEdit>(dialog, "teValueData").Text = "three";
                acceptedText = Get<Control>(dialog, "sbOK").Enabled;
                Get<TextEdit>(dialog, "teValueData").Text = "3";
                Click(dialog, "sbOK");
            })).ComputerSettings.RegistrySettings.Single();
            Assert.False(acceptedText);
            Assert.Equal((RegistryValueHive.CurrentUser, RegistryValueType.REG_DWORD, "Retries", "3"), (saved.Hive, saved.ValueType, saved.ValueName, saved.ValueData));
        }

        [Fact]
        public void PackageInstallationDeferCountIsSavedAndZeroRefused()
        {
            var profile = Saveable();
            profile.SoftwarePackageInstallation.InstallOnUILaunch = true;
            profile.SoftwarePackageInstallation.CanDefer = new ValueBool<int>(true, 5);
            var apps = profile.SoftwarePackageInstallation.SecureApps;
            (apps.Enabled, apps.VolumeSize, apps.VolumeLabel) = (true, 8, "Apps");
            var saved = Edit<SoftwarePackageInstallation>(profile, page =>
            {
                Assert.True(Get<CheckEdit>(page, "ceSPIDontInstallOnProfileRefresh").Checked);
                Assert.Equal("5", Get<TextEdit>(page, "teSPIDeferInstallation").Text);
                Get<TextEdit>(page, "teSPIDeferInstallation").Text = "7";
            }).SoftwarePackageInstallation;
            Assert.Equal(7, saved.CanDefer.Data);
            Assert.True(saved.InstallOnUILaunch && saved.DontInstallOnProfileRefresh);
            Assert.Equal((true, 8, "Apps"), (saved.SecureApps.Enabled, saved.SecureApps.VolumeSize, saved.SecureApps.VolumeLabel));

            Assert.Contains("deferred", Refused<SoftwarePackageInstallation>(profile, page => Get<TextEdit>(page, "teSPIDeferInstallation").Text = "0"));
        }

        [Fact]
        public void ClientPathsAndAgentOptionsAreShownAndSaved()
        {
            var profile = Saveable();
            profile.ClientPaths.CitrixApplication = @"C:\Citrix\wfica32.exe";
            profile.PrileRexVDA.Enabled = true;
            var saved = Edit<ClientPaths>(profile, page =>
            {
                Assert.Equal(@"C:\Citrix\wfica32.exe", page.teICAPath.Text);
                page.teRDPIconPath.Text = @"C:\Icons\rdp";
            });
            Assert.Equal(@"C:\Citrix\wfica32.exe", saved.ClientPaths.CitrixApplication);
            Assert.Equal(@"C:\Icons\rdp", saved.ClientPaths.MicrosoftIcons);

            saved = Edit<PrileRexVDA>(profile, page =>
            {
                Assert.True(Get<CheckEdit>(page, "ceDontSendBattery").Enabled);
                Get<CheckEdit>(page, "ceUpdateDeviceName").Checked = Get<CheckEdit>(page, "ceUpdateDeviceNameIncludeDomain").Checked = true;
            });
            Assert.True(saved.PrileRexVDA.Enabled);
            Assert.True(saved.PrileRexVDA.UpdateDeviceName.Enabled && saved.PrileRexVDA.UpdateDeviceName.Data);
        }

        static TKProfile Srw()
        {
            var profile = Saveable();
            profile.ComputerSettings.LockScreen.Enabled = true; // the session lock the edition asks for
            return profile;
        }

        static Rule<TC, TA> OneRule<TC, TA>(string name, TC type, TA action) where TC : struct where TA : struct => new Rule<TC, TA>
        {
            Name = name, Enabled = true, Action = action,
            Conditions = { new Condition<TC> { Enabled = true, Type = type, Operator = ConditionOperator.Equal, Data = "x.exe" } }
        };

        [Fact]
        public void DualPersonaWritableLocationsAndTempStorageVolumeAreSavedAndABadSizeRefused()
        {
            var profile = Srw();
            var dual = profile.EndPointSecurity.DualPersona;
            dual.Enabled = true;
            dual.WritableLocations = new List<string> { @"C:\Data", @"c:\data" };
            profile.EndPointSecurity.TempStorage.VolumeSize = 512;
            profile.EndPointSecurity.TempStorage.VolumeSizeIsMB = true;
            var saved = Edit<DualPersona>(profile, page =>
            {
                Assert.Equal(1, Get<DevExpress.XtraTreeList.TreeList>(page, "tlWritableLocations").Nodes.Count);
                Get<TextEdit>(page, "teWritableLocation").Text = @"\\server\share";
                Click(page, "sbWritableLocationAdd");
            }, ProductType.SecureRemoteWorker).EndPointSecurity;
            Assert.Equal(new[] { @"C:\Data", @"\\server\share" }, saved.DualPersona.WritableLocations);
            Assert.Equal(512, saved.TempStorage.VolumeSize);
            Assert.True(saved.TempStorage.VolumeSizeIsMB);

            Assert.Contains("Temporary Storage volume size", Refused<TempStorage>(profile, page =>
            {
                Get<CheckEdit>(page, "ceTSEnable").Checked = true;
                Get<TextEdit>(page, "teTSVolumeSize").Text = "big";
            }, ProductType.SecureRemoteWorker));
        }

        [Fact]
        public void ValidationToolShowsItsJsonExampleSavesTheSitePasswordHashedAndRefusesAnUploadWithoutServer()
        {
            var profile = Srw();
            profile.ValidationToolSettings.WindowTitle = "Device check";
            profile.ValidationToolSettings.ManagementServerDetails = new ValidationToolSettings.ManagementServer { IsEnabled = true, Uri = "https://manage.example" };
            string example = null;
            var saved = Edit<ValidationTool>(profile, page =>
            {
                Assert.Equal("Device check", Get<TextEdit>(page, "teValWindowTitle").Text);
                Answer(() => Press(page, "SimpleButton1_Click"), window => { example = Get<Control>(window, "meText").Text; window.Close(); });
                Get<CheckEdit>(page, "ceConnectConfiguredSite").Checked = true;
                Get<TextEdit>(page, "teValMgmtSiteUsername").Text = "uploader";
                Answer(() => Press(page, "sbValMgmtPass_Click"), dialog =>
                {
                    Get<TextEdit>(dialog, "tePassword").Text = Get<TextEdit>(dialog, "tePassword2").Text = "site-pass";
                    Click(dialog, "sbOK");
                });
            }, ProductType.SecureRemoteWorker).ValidationToolSettings;
            Assert.Equal("Device check", saved.WindowTitle);
            Assert.Contains("\"WindowTitle\": \"Device check\"", example);
            Assert.Equal("uploader", saved.ManagementServerDetails.Username);
            Assert.True(PrileRex.Core.Security.Squiggles.CompareHashWithSalt(saved.ManagementServerDetails.Password, "site-pass"));

            Assert.Contains("management server URI", Refused<ValidationTool>(profile, page => Get<TextEdit>(page, "teValManagementUri").Text = "", ProductType.SecureRemoteWorker));
            Assert.Contains("username and password", Refused<ValidationTool>(profile, page =>
            {
                Get<CheckEdit>(page, "ceConnectConfiguredSite").Checked = true; // no password was ever set
                Get<TextEdit>(page, "teValMgmtSiteUsername").Text = "uploader";
            }, ProductType.SecureRemoteWorker));
        }

        [Fact]
        public void BlockingByDefaultOffersTheWindowsAppsRule()
        {
            var profile = Saveable();
            profile.EndPointSecurity.AEP.Enabled = true;
            profile.EndPointSecurity.AEP.Rules.Add(OneRule("Tools", AEPConditionType.ImageName, AEPRuleAction.Allow));
            var prompts = new List<string>();
            var saved = Edit<ApplicationExecutionPrevention>(profile, page =>
            {
                Assert.Equal(1, Get<DevExpress.XtraTreeList.TreeList>(page, "tlRules").Nodes.Count);
                prompts = Answer(() => Get<CheckEdit>(page, "CustomCheckBox").Checked = true, DialogResult.Yes);
            }).EndPointSecurity.AEP;
            Assert.Single(prompts);
            Assert.Equal(AEPRuleAction.Block, saved.DefaultAction);
            Assert.Equal(new[] { "Tools", TKProfile.CreateDefaultWindowsAppsRule().Name }, saved.Rules.Select(r => r.Name));
        }

        static void AddCondition(Form dialog, AEPConditionType type, string data)
        {
            Get<ComboBoxEdit>(dialog, "cbeConditionType").SetValue(type);
            Get<ComboBoxEdit>(dialog, "cbeData").Text = data;
            Click(dialog, "sbAdd");
        }

        // A condition offers the operators that its value type allows, and the one picked is saved with it.
        [Fact]
        public void RuleWithAParentRuleIsPreviewedAndSavedWithThePickedOperator()
        {
            var profile = Saveable();
            profile.EndPointSecurity.AEP.Enabled = true;
            int previewBoxes = 0;
            string[] offered = null;
            var saved = Edit<ApplicationExecutionPrevention>(profile, page => Answer(() => Press(page, "tsmiRulesAdd_Click"),
                dialog =>
                {
                    Get<TextEdit>(dialog, "teRuleName").Text = "Block games";
                    Get<ComboBoxEdit>(dialog, "cbeRuleAction").SetValue(AEPRuleAction.Block);
                    Get<ComboBoxEdit>(dialog, "cbeConditionType").SetValue(AEPConditionType.ImageName);
                    offered = Get<ComboBoxEdit>(dialog, "cbeOperator").Properties.Items.Cast<string>().ToArray();
                    Get<ComboBoxEdit>(dialog, "cbeOperator").SetValue(ConditionOperator.IsNot);
                    AddCondition(dialog, AEPConditionType.ImageName, "solitaire.exe");
                    Click(dialog, "sbParentAdd");
                },
                parent => { AddCondition(parent, AEPConditionType.ImageName, "explorer.exe"); Click(parent, "sbOK"); },
                dialog => Click(dialog, "sbPreview"),
                preview => { previewBoxes = Get<Control>(preview, "PanelPreview").Controls.OfType<Configuration.Controls.Preview.PreviewElementControl>().Count(); preview.Close(); },
                dialog => Click(dialog, "sbOK"))).EndPointSecurity.AEP;
            Assert.Equal(2, previewBoxes); // the program's conditions and its parent's
            var rule = saved.Rules.Single();
            Assert.Equal(("Block games", AEPRuleAction.Block), (rule.Name, rule.Action));
            Assert.Equal(typeof(ConditionOperator).GetVisibleValues<ConditionOperator>(ValueTypes.String).GetDescriptions(), offered);
            Assert.Equal(new[] { (AEPConditionType.ImageName, ConditionOperator.IsNot, "solitaire.exe") }, rule.Conditions.Select(c => (c.Type, c.Operator, c.Data)));
            var parentRule = JsonConvert.DeserializeObject<Rule<AEPConditionType, AEPRuleAction>>(rule.Extender.FirstOrDefault(RuleExtenderTypes.ParentRuleData));
            Assert.Equal(("Block games Parent Rule", "explorer.exe"), (parentRule.Name, parentRule.Conditions.Single().Data));
        }

        [Fact]
        public void OfflineModuleDriverAndProcessRuleListsAreShownAndSaved()
        {
            var profile = Srw();
            var security = profile.EndPointSecurity;
            security.AEPOffline.Rules.Add(OneRule("Offline", AEPConditionType.ImageName, AEPRuleAction.Allow));
            security.AMP.Rules.Add(OneRule("Module", AMPConditionType.ImageName, AMPRuleAction.Block));
            security.DEP.Rules.Add(OneRule("Driver", AMPConditionType.ImageName, DEPRuleAction.Block));
            security.PES.Rules.Add(OneRule("Process", PESConditionType.ImageName, PESRuleAction.CreateThread));
            void Enable<T>(T page) where T : ProfileTabControl
            {
                Assert.Equal(1, Get<DevExpress.XtraTreeList.TreeList>(page, "tlRules").Nodes.Count);
                Get<CheckEdit>(page, "ceEnabled").Checked = true;
            }
            var saved = Edit<ApplicationExecutionPreventionOffline>(profile, Enable, ProductType.SecureRemoteWorker).EndPointSecurity;
            Assert.True(saved.AEPOffline.Enabled);
            Assert.Equal("Offline", saved.AEPOffline.Rules.Single().Name);
            saved = Edit<ApplicationModuleProtection>(profile, page =>
            {
                Enable(page);
                // the box reads "Block the process if a module does not match any of the rules": the profile allows
                Assert.False(Get<CheckEdit>(page, "CustomCheckBox").Checked);
                Get<CheckEdit>(page, "CustomCheckBox").Checked = true;
            }, ProductType.SecureRemoteWorker).EndPointSecurity;
            Assert.True(saved.AMP.Enabled);
            Assert.Equal("Module", saved.AMP.Rules.Single().Name);
            Assert.Equal(AMPRuleAction.Block, saved.AMP.DefaultAction);
            saved = Edit<DriverExecutionProtection>(profile, Enable, ProductType.SecureRemoteWorker).EndPointSecurity;
            Assert.True(saved.DEP.Enabled);
            Assert.Equal(DEPRuleAction.Block, saved.DEP.Rules.Single().Action);
            saved = Edit<ProcessExecutionSecurity>(profile, Enable, ProductType.SecureRemoteWorker).EndPointSecurity;
            Assert.True(saved.PES.Enabled);
            Assert.Equal(PESRuleAction.CreateThread, saved.PES.Rules.Single().Action);
        }

        [Fact]
        public void ServiceRuleKeepsWhenItAppliesAndNeedsAtLeastOneMoment()
        {
            var profile = Saveable();
            profile.EndPointSecurity.SEP.Enabled = true;
            bool okWithoutMoment = true;
            var saved = Edit<ServiceExecutionPrevention>(profile, page => Answer(() => Press(page, "tsmiRulesAdd_Click"), dialog =>
            {
                Get<TextEdit>(dialog, "teRuleName").Text = "Spooler";
                Get<ComboBoxEdit>(dialog, "cbeConditionType").SetValue(SEPConditionType.ProcessName);
                Get<ComboBoxEdit>(dialog, "cbeData").Text = "spoolsv.exe";
                Click(dialog, "sbAdd");
                Get<CheckEdit>(dialog, "ceApplyStartup").Checked = Get<CheckEdit>(dialog, "ceApplyRepeat").Checked = false;
                okWithoutMoment = Get<Control>(dialog, "sbOK").Enabled;
                Get<CheckEdit>(dialog, "ceApplyLogout").Checked = true;
                Click(dialog, "sbOK");
            })).EndPointSecurity.SEP;
            Assert.False(okWithoutMoment);
            var rule = saved.Rules.Single();
            Assert.Equal(("Spooler", "spoolsv.exe"), (rule.Name, rule.Conditions.Single().Data));
            var moments = JsonConvert.DeserializeObject<SEPAdditionalData>((string)rule.CustomData);
            Assert.Equal((false, false, true), (moments.IsStartup, moments.IsRepeat, moments.IsLogout));
        }
    }
}
