using System;
using System.Linq;
using System.Threading;
using System.Threading.Tasks;
using System.Windows.Forms;
using DevExpress.XtraSplashScreen;
using Newtonsoft.Json;
using PrileRex.Core.Products;
using PrileRex.Management.Interface;
using Shared.Comms;
using ThinKiosk.Common;
using ThinKiosk.Configuration.AccessPolicies;
using ThinKiosk.Configuration.Profile;
using ThinKiosk.Init;
using ThinKiosk.Init.UI.Dialogs;
using ThinKiosk.Init.UI.Language;
using ThinKiosk.Tests.SecureDesktop;
using Xunit;

namespace ThinKiosk.Tests.Init
{
    public class InitTests
    {
        static IPCData Send(IPCData data) => JsonConvert.DeserializeObject<IPCData>(PipeCallbackService.PipeCallback(JsonConvert.SerializeObject(data)));

        static T Get<T>(Control parent, string name) where T : Control => (T)parent.Controls.Find(name, true).Single();

        /// <summary>A machine service for Init: ServiceComms joined to a pipe the test answers.</summary>
        static LockHost Service(Func<IPCData, IPCData> answer)
        {
            var service = new LockHost(answer, "ThinKioskInitTest");
            AppInit.ServiceComms = new ProcessComms(service.Id, null, PipeCallbackService.PipeCallback);
            return service;
        }

        /// <summary>Closes the first open form of the type from a timer, by the steps given, within 20 s.</summary>
        static void Answer<T>(Action<T> steps) where T : Form
        {
            var deadline = DateTime.Now.AddSeconds(20);
            new Thread(() =>
            {
                while (DateTime.Now < deadline)
                {
                    var form = Application.OpenForms.OfType<T>().FirstOrDefault(f => f.Visible && (typeof(T) != typeof(Form) || f.GetType().Name == "MessageBoxForm"));
                    if (form != null)
                    {
                        Thread.Sleep(200);
                        form.Invoke(new Action(() => steps(form)));
                        return;
                    }
                    Thread.Sleep(100);
                }
            }) { IsBackground = true }.Start();
        }

        [Fact]
        public void AdminActionWaitsForTheUsersAnswerUnlessSilent()
        {
            AppInit.StartupCompleted = true;
            AppInit.DeviceSettings.ThinKiosk.PerformClientCommandsSilently = false;
            foreach (var answer in new[] { false, true })
            {
                var user = Task.Run(() =>
                {
                    AppInit.AdminAction.EventStart.WaitOne();
                    Assert.Equal(AdminAction.LOCK, AppInit.AdminAction.ActionType);
                    AppInit.AdminAction.Result = answer;
                    AppInit.AdminAction.EventComplete.Set();
                });
                var reply = Send(new IPCData { Command = IPCCommand.ADMINACTION, i1 = (int)AdminAction.LOCK });
                user.Wait();
                Assert.Equal(answer, reply.b1);
            }

            AppInit.DeviceSettings.ThinKiosk.PerformClientCommandsSilently = true;
            Assert.True(Send(new IPCData { Command = IPCCommand.ADMINACTION, i1 = (int)AdminAction.LOCK }).b1);
            Assert.False(Send(new IPCData { Command = IPCCommand.ADMINACTION, i1 = (int)AdminAction.Lockdown }).Success);
        }

        // J006.3: the warning names the product through its macros, the countdown accepts.
        [Fact]
        public void AdminRequestDialogNamesTheProductAndAcceptsWhenTheCountdownEnds()
        {
            ProductManager.SetProduct(ProductType.ThinKiosk);
            var product = PrileRex.Core.Products.Macros.ExpandMacros("%PRODUCT_NAME%");
            using (var form = new frmAdminRequest(AdminAction.VNC))
            {
                form.Show();
                Assert.Equal(Strings.AdminRemoteControlTitle, form.Text);
                form.Close();
            }
            using (var form = new frmAdminRequest(AdminAction.Logoff))
            {
                typeof(frmAdminRequest).GetField("timeout", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance).SetValue(form, 0);
                Assert.Equal(DialogResult.OK, form.ShowDialog());
                Assert.True(form.TimedOut);
                Assert.Equal(Strings.AdminLogoff.Replace("%PRODUCT_NAME%", product), Get<Control>(form, "lblWarningMSG").Text);
            }
        }

        // J026.2: a profile load releases a start that waits for one, is ignored during the start, else goes to the policy broadcast (user32) before the restart request.
        [Fact]
        public void ProfileLoadReleasesTheWaitingStartOrHasTheServiceRestartInit()
        {
            using (var service = Service(r => null))
            {
                AppInit.WaitForMultipleProfileLoaded = true;
                Send(new IPCData { Command = IPCCommand.RESETPROFILE });
                Assert.True(AppInit.MultipleProfileLoaded.WaitOne(0));
                Assert.False(AppInit.WaitForMultipleProfileLoaded);

                AppInit.IgnoreProfileLoadEvents = true;
                Assert.True(Send(new IPCData { Command = IPCCommand.RESETPROFILE }).Success);
                AppInit.IgnoreProfileLoadEvents = false;
                // The policy broadcast before the restart request is user32's (a Windows host): the step ends there.
                Assert.False(Send(new IPCData { Command = IPCCommand.RESETPROFILE }).Success);
                Assert.Empty(service.Requests);
                AppInit.ServiceComms.Close();
            }
            AppInit.MultipleProfileLoaded.Reset();
        }

        // J026.5: the shell's launch is tracked, close actions are kept, the service's shutdown ends Init.
        [Fact]
        public void ServiceSignalsTrackTheShellKeepCloseActionsAndEndInit()
        {
            Send(new IPCData { Command = IPCCommand.THINKIOSKUI_LAUNCHING });
            Assert.True(AppInit.ThinKioskUIProcessEnded.WaitOne(0));
            Send(new IPCData { Command = IPCCommand.THINKIOSKUI_LAUNCHED });
            Assert.True(AppInit.ThinKioskUIRunning);

            Send(new IPCData { Command = IPCCommand.PERFORM_UICLOSE_ACTIONS, b1 = true, b3 = true, i1 = (int)PowerAction.Restart });
            Assert.True(AppInit.CheckPackagesOnUIClose);
            Assert.Equal(PowerAction.Restart, AppInit.PerformActionsOnUIClosePowerAction);
            Assert.True(AppInit.PerformActionsOnUICloseEvent.WaitOne(0));

            Send(new IPCData { Command = IPCCommand.SVC_SHUTDOWN });
            Assert.True(AppInit.InitShutdownEvent.WaitOne(0));
            AppInit.InitShutdownEvent.Reset();
            AppInit.ThinKioskUIProcessEnded.Reset();
            AppInit.ThinKioskUIRunning = false;
        }

        // J026.6 (and J026.12): SHOW_SECURE_DESKTOP starts the lock screen on a pipe Init hosts and passes on to the service; hiding it closes it.
        [Fact]
        public void SecureDesktopRunsOnInitsPipeRelayedToTheServiceAndClosesWhenHidden()
        {
            var profile = TKProfile.CreateDefaultProfile(ProductType.ThinKiosk);
            using (var service = Service(r => r.Command == IPCCommand.ProfileRequest ? LockHost.Profile(profile, LockHost.LdapV2, "kiosk.user") : null))
            {
                Send(new IPCData { Command = IPCCommand.SHOW_SECURE_DESKTOP, b1 = true });
                Assert.True(service.Received(IPCCommand.ProfileRequest, 60000));
                Thread.Sleep(3000); // the lock screen comes up
                Send(new IPCData { Command = IPCCommand.SHOW_SECURE_DESKTOP, b1 = false });
                var field = typeof(AppInit).GetField("secureDesktop", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Static);
                var deadline = DateTime.Now.AddSeconds(20);
                while (field.GetValue(null) != null && DateTime.Now < deadline) Thread.Sleep(100);
                Assert.Null(field.GetValue(null));
                AppInit.ServiceComms.Close();
            }
        }

        // J026.7 and J026.8 (J006.7): the access-policy scan runs in its window; once the user closes it, the start-up checks go on with its result.
        [Fact]
        public void StartupChecksGoOnWithTheScanResultOnceTheScanWindowCloses()
        {
            Globals.TKProfile = TKProfile.CreateDefaultProfile(ProductType.ThinKiosk);
            using (var service = Service(r => r.Command == IPCCommand.TKInitAPIsEnabled ? new IPCData { Success = true, b1 = true, s1 = "[\"Rule A\"]" } : null))
            {
                var checks = Task.Run(() => StartupChecks.DoStartupChecks(false));
                Assert.True(service.Received(IPCCommand.TKInitAPIPerformStartup));
                Send(new IPCData { Command = IPCCommand.SCANSTARTING });
                Send(new IPCData { Command = IPCCommand.SERVICESCANUPDATE, s1 = "Rule A", i1 = (int)APState.Evaluated, s2 = "Allowed" });
                Send(new IPCData { Command = IPCCommand.SERVICESCANCOMPLETE, i1 = (int)ContinueAction.Logout });
                frmAccessPoliciesScan window = null;
                Assert.True(SpinWait.SpinUntil(() => (window = Application.OpenForms.OfType<frmAccessPoliciesScan>().SingleOrDefault()) != null, 10000));
                var row = (string)window.Invoke(new Func<string>(() => string.Join("|", window.Controls.OfType<ListView>().Single().Items[0].SubItems.Cast<ListViewItem.ListViewSubItem>().Select(i => i.Text))));
                Assert.Equal("Rule A|Evaluated|Allowed", row);
                window.Invoke(new Action(window.Close));
                Assert.True(checks.Wait(20000));
                Assert.Equal(ContinueAction.Logout, checks.Result);
                AppInit.ServiceComms.Close();
            }
            APUserHandler.NotifyServiceScanComplete(ContinueAction.Continue);
        }

        // J026.10: the session reinitializer's start-up message: the profile's title and text, No keeps the user.
        [Fact]
        public void SrwStartupMessageShowsTheLaunchTextAndNoDeclines()
        {
            Globals.TKProfile = TKProfile.CreateDefaultProfile(ProductType.ThinKiosk);
            Globals.TKProfile.ThinKiosk.SecureRemoteWorker.LaunchTitle = "Remote Desk";
            Globals.TKProfile.ThinKiosk.SecureRemoteWorker.LaunchMessage.AddRange(new[] { "Save your work.", "Then go on." });
            string seen = null;
            Answer<Form>(box =>
            {
                seen = box.Text;
                box.Controls.Cast<Control>().OfType<Button>().Single(b => b.Text.Contains("No")).PerformClick();
            });
            Assert.False(SRW.ShowStartupMessage());
            Assert.Equal("Remote Desk", seen);
            Globals.TKProfile = TKProfile.CreateDefaultProfile(ProductType.ThinKiosk);
        }

        // J006.1: while Init waits for the network the splash offers Cancel, which ends the wait; Wi-Fi opens the network picker.
        [Fact]
        public void SplashCancelEndsInitsNetworkWaitAndWiFiOpensThePicker()
        {
            SplashScreenManager.ShowForm(typeof(frmSplashScreen));
            try
            {
                var splash = (frmSplashScreen)frmSplashScreen.ActiveSplashScreen;
                var cancelShown = false;
                new Thread(() =>
                {
                    Thread.Sleep(1500);
                    cancelShown = (bool)splash.Invoke(new Func<bool>(() => Get<Control>(splash, "sbCancel").Visible));
                    splash.Invoke(new Action(() => ((DevExpress.XtraEditors.SimpleButton)Get<Control>(splash, "sbCancel")).PerformClick()));
                }) { IsBackground = true }.Start();
                var started = DateTime.Now;
                AppInit.WaitForTheNetwork(() => false);
                Assert.True(cancelShown);
                Assert.True(DateTime.Now - started < TimeSpan.FromSeconds(10));
                Assert.False(frmSplashScreen.WaitForNetwork);
                Thread.Sleep(300);
                Assert.False((bool)splash.Invoke(new Func<bool>(() => Get<Control>(splash, "sbCancel").Visible)));
                splash.Invoke(new Action(() => ((DevExpress.XtraEditors.SimpleButton)Get<Control>(splash, "sbWiFi")).PerformClick()));
                var picker = Application.OpenForms.OfType<ThinKiosk.WiFi.frmWiFi>().Single();
                picker.Invoke(new Action(picker.Close));
            }
            finally
            {
                SplashScreenManager.CloseForm();
            }
        }

        // J026.12: a request handed to the action thread returns its answer to the waiting caller.
        [Fact]
        public void RequestActionReturnsTheHandlersAnswer()
        {
            var request = new RequestAction { ActionType = AdminAction.RESTART };
            Task.Run(() =>
            {
                request.EventStart.WaitOne();
                request.Result = request.ActionType == AdminAction.RESTART;
                request.EventComplete.Set();
            });
            request.Signal();
            Assert.True(request.Result);
        }
    }
}
