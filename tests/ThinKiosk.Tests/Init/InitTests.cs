using System;
using System.Collections.Generic;
using System.Linq;
using System.Runtime.InteropServices;
using System.Threading;
using System.Threading.Tasks;
using System.Windows.Forms;
using DevExpress.XtraSplashScreen;
using Newtonsoft.Json;
using PrileRex.Core.Logging;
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

        /// <summary>The first shown form of the type that another thread opens within the seconds given, or null.</summary>
        internal static T Shown<T>(int seconds, Func<T, bool> where = null) where T : Form
        {
            var deadline = DateTime.Now.AddSeconds(seconds);
            do
            {
                try
                {
                    var form = Application.OpenForms.OfType<T>().FirstOrDefault(f => f.Visible && (where == null || where(f)));
                    if (form != null) return form;
                }
                catch (InvalidOperationException)
                {
                    // The list changed while the other thread opened or closed a form: look again.
                }
                Thread.Sleep(100);
            } while (DateTime.Now < deadline);
            return null;
        }

        /// <summary>Closes the first open form of the type from a timer, by the steps given, within 60 s.</summary>
        static void Answer<T>(Action<T> steps) where T : Form
        {
            new Thread(() =>
            {
                var form = Shown<T>(60, f => typeof(T) != typeof(Form) || f.GetType().Name == "MessageBoxForm");
                if (form != null)
                {
                    Thread.Sleep(200);
                    form.Invoke(new Action(() => steps(form)));
                }
            }) { IsBackground = true }.Start();
        }

        // An admin logoff waits for the user's answer, and accepted ends at Windows' shutdown.exe (a host), as the lock screen's sign-out does;
        // with the device settings of the profile the service sends, the command runs without asking.
        [Fact]
        public void AdminLogoffWaitsForTheUsersAnswerUnlessTheProfileMakesItSilent()
        {
            AppInit.StartupCompleted = true;
            AppInit.DeviceSettings = new PrileRex.Management.DataObjects.DeviceSettings();
            foreach (var answer in new[] { false, true })
            {
                var user = Task.Run(() =>
                {
                    AppInit.AdminAction.EventStart.WaitOne();
                    Assert.Equal(AdminAction.LOGOFF, AppInit.AdminAction.ActionType);
                    AppInit.AdminAction.Result = answer;
                    AppInit.AdminAction.EventComplete.Set();
                });
                IPCData reply = null;
                var lines = Logged(() => reply = Send(new IPCData { Command = IPCCommand.ADMINACTION, i1 = (int)AdminAction.LOGOFF }));
                user.Wait();
                Assert.Equal(answer, reply.b1);
                Assert.Equal(answer, lines.Any(l => l.Contains("shutdown.exe /l /f")));
            }
            Assert.Contains(Logged(() => Send(new IPCData { Command = IPCCommand.DOPOWERACTION, i1 = (int)PowerAction.Logoff })), l => l.Contains("shutdown.exe /l /f"));

            var profile = Newtonsoft.Json.Linq.JObject.Parse(TKProfile.Export(TKProfile.CreateDefaultProfile(ProductType.ThinKiosk)));
            profile["ThinKiosk"]["PerformClientCommandsSilently"] = true;
            using (var service = Service(r => r.Command == IPCCommand.ProfileRequest ? new IPCData { Success = true, s1 = profile.ToString(), i1 = (int)ProductType.ThinKiosk } : null))
            {
                AppInit.RequestProfile();
                var asked = Task.Run(() => AppInit.AdminAction.EventStart.WaitOne(3000) && AppInit.AdminAction.EventComplete.Set());
                Assert.True(Send(new IPCData { Command = IPCCommand.ADMINACTION, i1 = (int)AdminAction.LOCK }).b1);
                Assert.False(asked.Result);
                Assert.False(Send(new IPCData { Command = IPCCommand.ADMINACTION, i1 = (int)AdminAction.Lockdown }).Success);
                AppInit.ServiceComms.Close();
            }
            AppInit.DeviceSettings = new PrileRex.Management.DataObjects.DeviceSettings();
            Globals.TKProfile = TKProfile.CreateDefaultProfile(ProductType.ThinKiosk);
        }

        // The warning names the product through its macros (a lock's is the designer's), the title is the designer's (remote control's own), the countdown accepts.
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
                Assert.Equal(new System.ComponentModel.ComponentResourceManager(typeof(frmAdminRequest)).GetString("$this.Text"), form.Text);
                Assert.Equal(Strings.AdminLogoff.Replace("%PRODUCT_NAME%", product), Get<Control>(form, "lblWarningMSG").Text);
            }
            // A lock (or disconnect) keeps the designer's text, which names the product.
            using (var form = new frmAdminRequest(AdminAction.LOCK))
            {
                form.Show();
                Assert.Contains(" this " + product + ".", Get<Control>(form, "lblWarningMSG").Text);
                form.Close();
            }
        }

        // A profile load releases a start that waits for one, is ignored during the start, else goes to the policy broadcast (user32) before the restart request.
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

        // Close actions recorded while the shell runs are carried out once it ends (the sign-out up to Windows' shutdown.exe),
        // the shell's end is signalled afresh for its next launch, the service's shutdown ends Init.
        [Fact]
        public void CloseActionsRunWhenTheShellEndsAndTheServiceShutdownEndsInit()
        {
            Send(new IPCData { Command = IPCCommand.THINKIOSKUI_LAUNCHED });
            Assert.True(AppInit.ThinKioskUIRunning);
            Assert.False(AppInit.ThinKioskUIProcessEnded.WaitOne(0));
            var closing = Task.Factory.StartNew(() => Logged(AppInit.PerformUICloseActions), TaskCreationOptions.LongRunning);
            Send(new IPCData { Command = IPCCommand.PERFORM_UICLOSE_ACTIONS, b3 = true, i1 = (int)PowerAction.Logoff });
            Assert.False(closing.Wait(1000));
            Send(new IPCData { Command = IPCCommand.THINKIOSKUI_LAUNCHING });
            Assert.True(closing.Wait(60000), "the recorded close actions were not carried out within 60 s of the shell's end");
            Assert.Contains(closing.Result, l => l.Contains("shutdown.exe /l /f"));
            Assert.False(AppInit.PerformActionsOnUICloseEvent.WaitOne(0));
            Send(new IPCData { Command = IPCCommand.THINKIOSKUI_LAUNCHED });
            Assert.False(AppInit.ThinKioskUIProcessEnded.WaitOne(0));

            Send(new IPCData { Command = IPCCommand.SVC_SHUTDOWN });
            Assert.True(AppInit.InitShutdownEvent.WaitOne(0));
            AppInit.InitShutdownEvent.Reset();
            AppInit.ThinKioskUIRunning = false;
        }

        // SHOW_SECURE_DESKTOP starts the lock screen on a pipe Init hosts and passes on to the service; hiding it closes it.
        [Fact]
        public void SecureDesktopRunsOnInitsPipeRelayedToTheServiceAndClosesWhenHidden()
        {
            var profile = TKProfile.CreateDefaultProfile(ProductType.ThinKiosk);
            using (var service = Service(r => r.Command == IPCCommand.ProfileRequest ? LockHost.Profile(profile, LockHost.LdapV2, "kiosk.user") : null))
            {
                var before = ScreenWindows();
                Send(new IPCData { Command = IPCCommand.SHOW_SECURE_DESKTOP, b1 = true });
                Assert.True(service.Received(IPCCommand.ProfileRequest, 60000), "the lock screen asked no profile through Init within 60 s");
                var field = typeof(AppInit).GetField("secureDesktop", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Static);
                var lockScreen = (System.Diagnostics.Process)field.GetValue(null);
                // The lock screen takes the close once it is up, its window over the whole screen: one close ends it, closed by its host (exit code 3).
                try
                {
                    Assert.True(Eventually(() => ScreenWindows().Except(before).Any()), "the lock screen's window did not come up over the screen within 60 s");
                    Send(new IPCData { Command = IPCCommand.SHOW_SECURE_DESKTOP, b1 = false });
                    Assert.True(lockScreen.WaitForExit(60000), "the lock screen did not end within 60 s of its one close");
                }
                finally
                {
                    if (!lockScreen.HasExited) lockScreen.Kill();
                }
                Assert.Equal(3, lockScreen.ExitCode);
                Assert.True(Eventually(() => field.GetValue(null) == null), "Init still held the lock screen 60 s after its end");
                AppInit.ServiceComms.Close();
            }
        }

        // The access-policy scan runs in its window; once the user closes it, the start-up checks go on with its result.
        [Fact]
        public void StartupChecksGoOnWithTheScanResultOnceTheScanWindowCloses()
        {
            Globals.TKProfile = TKProfile.CreateDefaultProfile(ProductType.ThinKiosk);
            using (var service = Service(r => r.Command == IPCCommand.TKInitAPIsEnabled ? new IPCData { Success = true, b1 = true, s1 = "[\"Rule A\"]" } : null))
            {
                var checks = Task.Run(() => StartupChecks.DoStartupChecks(false));
                Assert.True(service.Received(IPCCommand.TKInitAPIPerformStartup), "the start-up checks did not ask the service to run the access-policy scan (TKInitAPIPerformStartup) within 60 s");
                Send(new IPCData { Command = IPCCommand.SCANSTARTING });
                Send(new IPCData { Command = IPCCommand.SERVICESCANUPDATE, s1 = "Rule A", i1 = (int)APState.Evaluated, s2 = "Allowed" });
                Send(new IPCData { Command = IPCCommand.SERVICESCANCOMPLETE, i1 = (int)ContinueAction.Logout });
                var window = Shown<frmAccessPoliciesScan>(60);
                Assert.True(window != null, "the access-policy scan window was not shown within 60 s of the scan's start");
                var row = (string)window.Invoke(new Func<string>(() => string.Join("|", window.Controls.OfType<ListView>().Single().Items[0].SubItems.Cast<ListViewItem.ListViewSubItem>().Select(i => i.Text))));
                Assert.Equal("Rule A|Evaluated|Allowed", row);
                // The user closes it with its Close button, docked at the bottom with a button's height.
                window.Invoke(new Action(() =>
                {
                    var close = window.Controls.OfType<DevExpress.XtraEditors.SimpleButton>().Single();
                    Assert.True(close.Enabled && close.Height >= 23 && window.ClientRectangle.Contains(close.Bounds));
                    close.PerformClick();
                }));
                Assert.True(checks.Wait(60000), "the start-up checks did not go on within 60 s of the scan window's close");
                Assert.Equal(ContinueAction.Logout, checks.Result);
                AppInit.ServiceComms.Close();
            }
            APUserHandler.NotifyServiceScanComplete(ContinueAction.Continue);
        }

        // The session reinitializer's start-up message: the profile's title and text, No keeps the user.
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

        // While Init waits for the network the splash offers Cancel, which ends the wait; Wi-Fi opens the network picker.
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
                    cancelShown = Eventually(() => (bool)splash.Invoke(new Func<bool>(() => Get<Control>(splash, "sbCancel").Visible)));
                    splash.Invoke(new Action(() => ((DevExpress.XtraEditors.SimpleButton)Get<Control>(splash, "sbCancel")).PerformClick()));
                }) { IsBackground = true }.Start();
                var started = DateTime.Now;
                AppInit.WaitForTheNetwork(() => false);
                Assert.True(cancelShown, "the splash showed no Cancel within 60 s while Init waited for the network");
                Assert.True(DateTime.Now - started < TimeSpan.FromSeconds(60), "Cancel did not end Init's network wait within 60 s");
                Assert.False(frmSplashScreen.WaitForNetwork);
                Assert.True(Eventually(() => !(bool)splash.Invoke(new Func<bool>(() => Get<Control>(splash, "sbCancel").Visible))), "the splash still showed Cancel 60 s after the network wait ended");
                splash.Invoke(new Action(() => ((DevExpress.XtraEditors.SimpleButton)Get<Control>(splash, "sbWiFi")).PerformClick()));
                var picker = Shown<ThinKiosk.WiFi.frmWiFi>(60);
                Assert.True(picker != null, "the splash's Wi-Fi button opened no network picker within 60 s");
                picker.Invoke(new Action(picker.Close));
            }
            finally
            {
                SplashScreenManager.CloseForm();
            }
        }

        /// <summary>Init's log lines (method: message) while the action runs.</summary>
        static List<string> Logged(Action action) => Logged(_ => action());

        /// <summary>Init's log lines (method: message) while the action runs, which sees them come (locked as they are added).</summary>
        static List<string> Logged(Action<List<string>> action)
        {
            var lines = new List<string>();
            var logger = new Logger { LoggingSeverity = LoggingSeverity.Information };
            logger.EnableTracing();
            logger.EnableCallback((time, pid, tid, product, severity, category, method, message) => { lock (lines) lines.Add(method + ": " + message); });
            var previous = Logger.CLogger;
            Logger.CLogger = logger;
            try { action(lines); }
            finally { Logger.CLogger = previous; }
            return lines;
        }

        /// <summary>Init joined to the machine service stand-in on the pipe, known to it by its profile request.</summary>
        static string InitWithTheService(string pipe)
        {
            AppInit.ServiceComms = new ProcessComms(pipe, null, PipeCallbackService.PipeCallback);
            AppInit.RequestProfile();
            return pipe;
        }

        static string InitWithTheService(TKProfile profile) => InitWithTheService(ThinKiosk.Tests.MachineService.ServiceHost.Start(profile, "{}"));

        static void Request(CommsChannel channel, IPCCommand command) => channel.Send(System.Text.Encoding.Unicode.GetBytes(JsonConvert.SerializeObject(new IPCData { Command = command })), 60000);

        /// <summary>A shell on the service's pipe, known to it by its first request (the shell's first, the broker status): it takes the close-down and then ends, as the shell does.</summary>
        static CommsClient Shell(string pipe)
        {
            CommsClient shell = null;
            shell = new CommsClient(pipe, null, data =>
            {
                if (JsonConvert.DeserializeObject<IPCData>(System.Text.Encoding.Unicode.GetString(data)).Command == IPCCommand.PipeRaiseCloseDown)
                    Task.Delay(300).ContinueWith(_ => shell.Close());
                return System.Text.Encoding.Unicode.GetBytes(JsonConvert.SerializeObject(new IPCData { Success = true }));
            });
            Request(shell, IPCCommand.GetBrokerStatus);
            return shell;
        }

        [DllImport("libX11")] static extern IntPtr XOpenDisplay(string name);
        [DllImport("libX11")] static extern int XCloseDisplay(IntPtr display);
        [DllImport("libX11")] static extern IntPtr XDefaultRootWindow(IntPtr display);
        [DllImport("libX11")] static extern int XQueryTree(IntPtr display, IntPtr window, out IntPtr root, out IntPtr parent, out IntPtr children, out int count);
        [DllImport("libX11")] static extern int XGetWindowAttributes(IntPtr display, IntPtr window, out XWindowAttributes attributes);
        [DllImport("libX11")] static extern int XFree(IntPtr data);

        [StructLayout(LayoutKind.Sequential)]
        struct XWindowAttributes
        {
            public int x, y, width, height, border_width, depth;
            public IntPtr visual, root;
            public int @class, bit_gravity, win_gravity, backing_store;
            public IntPtr backing_planes, backing_pixel;
            public int save_under;
            public IntPtr colormap;
            public int map_installed, map_state;
            public IntPtr all_event_masks, your_event_mask, do_not_propagate_mask;
            public int override_redirect;
            public IntPtr screen;
        }

        /// <summary>The windows shown over the whole screen, as the X server lists them (another process's too, such as the lock screen's).</summary>
        static List<IntPtr> ScreenWindows()
        {
            // WinForms' X error handler (set up with the screen) reports a window that went meanwhile, which is then skipped.
            var screen = Screen.PrimaryScreen.Bounds;
            var display = XOpenDisplay(null);
            try
            {
                XQueryTree(display, XDefaultRootWindow(display), out _, out _, out var children, out var count);
                var shown = new List<IntPtr>();
                for (var i = 0; i < count; i++)
                {
                    var window = Marshal.ReadIntPtr(children, i * IntPtr.Size);
                    if (XGetWindowAttributes(display, window, out var a) != 0 && a.map_state == 2 /* IsViewable */ && a.width == screen.Width && a.height == screen.Height) shown.Add(window);
                }
                if (children != IntPtr.Zero) XFree(children);
                return shown;
            }
            finally { XCloseDisplay(display); }
        }

        static bool Eventually(Func<bool> condition, int seconds = 60)
        {
            for (var deadline = DateTime.Now.AddSeconds(seconds); DateTime.Now < deadline; Thread.Sleep(100))
                if (condition()) return true;
            return false;
        }

        // With the service: a shell that runs when Init joins is running for Init; a repeat scan's Close closes it, and Init goes on once the service tells of its end.
        [Fact]
        public void RepeatScanClosesTheShellThroughTheServiceAndInitGoesOnWhenItHasEnded()
        {
            var profile = TKProfile.CreateDefaultProfile(ProductType.ThinKiosk);
            profile.AccessPolicies.Enabled = true;
            var rule = new PrileRex.Core.DecisionEngine.Configuration.Rule<APConditionType, ContinueAction> { Enabled = true, Name = "Repeat", Action = ContinueAction.Close, CustomData = "{\"IsRepeat\":true}" };
            rule.Conditions.Add(new PrileRex.Core.DecisionEngine.Configuration.Condition<APConditionType> { Enabled = true, Type = APConditionType.DownloadSeconds, Operator = PrileRex.Core.DecisionEngine.Configuration.ConditionOperator.LessThan, Data = "1000" });
            profile.AccessPolicies.Rules.Add(rule);
            var pipe = ThinKiosk.Tests.MachineService.ServiceHost.Start(profile, "{}");
            Shell(pipe);
            InitWithTheService(pipe);
            Assert.True(APUserHandler.IsAccessPoliciesEnabled(true));
            Assert.True(Eventually(() => AppInit.ThinKioskUIRunning), "Init did not count the shell already on the service as running within 60 s of joining");
            var closed = false;
            Logged(lines =>
            {
                Send(new IPCData { Command = IPCCommand.INITREPEATSCAN, s1 = "[\"Repeat\"]" });
                Send(new IPCData { Command = IPCCommand.SERVICESCANCOMPLETE, i1 = (int)ContinueAction.Close });
                closed = Eventually(() => { lock (lines) return lines.Any(l => l.EndsWith("Access policies - TK UI closed")); });
            });
            Assert.True(closed, "Init did not go on (\"Access policies - TK UI closed\") within 60 s of the repeat scan's Close");
            AppInit.ServiceComms.Close();
            APUserHandler.NotifyServiceScanComplete(ContinueAction.Continue);
            AppInit.ThinKioskUIProcessEnded.Reset();
            AppInit.ThinKioskUIRunning = false;
            Globals.TKProfile = TKProfile.CreateDefaultProfile(ProductType.ThinKiosk);
        }

        // With the service: the kiosk bar is no shell; a restart that the service carries out shows the modal
        // "Relaunching" panel until the new shell connects, well before its 15 s.
        [Fact]
        public void RestartShowsTheRelaunchPanelUntilTheNewShellConnects()
        {
            // As in Init, the splash's UI thread has come and gone before the shell relaunches.
            SplashScreenManager.ShowForm(typeof(frmSplashScreen));
            SplashScreenManager.CloseForm();
            var pipe = InitWithTheService(TKProfile.CreateDefaultProfile(ProductType.ThinKiosk));
            var bar = new CommsClient(pipe, null, null);
            Request(bar, IPCCommand.NotifyProfileRequest);
            Assert.False(Eventually(() => AppInit.ThinKioskUIRunning, 1), "Init counted the kiosk bar's profile request as a running shell");
            Shell(pipe);
            Assert.True(Eventually(() => AppInit.ThinKioskUIRunning), "Init did not count the shell that joined the service as running within 60 s");
            Assert.True(AppInit.ServiceComms.ClientSend2(IPCCommand.RESTARTAPP)); // as Init asks on a profile change
            // Its 15 s start as it is shown, when it says it waits.
            var panel = Shown<frmReLaunchWait>(60, f => ((DevExpress.XtraWaitForm.ProgressPanel)f.Controls.Find("progressPanel1", true).Single()).Description == "Waiting for ThinKiosk to exit...");
            var shown = DateTime.Now;
            Assert.True(panel != null, "the Relaunching panel was not shown waiting for the shell's exit within 60 s of RESTARTAPP");
            Assert.Equal("Relaunching ThinKiosk", (string)panel.Invoke(new Func<string>(() => ((DevExpress.XtraWaitForm.ProgressPanel)Get<Control>(panel, "progressPanel1")).Caption)));
            var next = Shell(pipe);
            Assert.True(Eventually(() => panel.IsDisposed || !panel.Visible), "the Relaunching panel was still shown 60 s after the new shell connected");
            var open = DateTime.Now - shown;
            Assert.True(open < TimeSpan.FromSeconds(12), $"the panel closed {open.TotalSeconds:0.0} s after its show, not clearly before its own 15 s");
            next.Close();
            bar.Close();
            AppInit.ServiceComms.Close();
            AppInit.ThinKioskUIProcessEnded.Reset();
            AppInit.ThinKioskUIRunning = false;
        }

        // With the service: the lock screen's Sign out that Init relays reaches Init's sign-out (Windows' shutdown.exe);
        // on a host with no Init it is answered not done.
        [Fact]
        public void LockScreenSignOutIsCarriedOutByInitAndNotDoneWithoutIt()
        {
            InitWithTheService(TKProfile.CreateDefaultProfile(ProductType.ThinKiosk));
            var request = System.Text.Encoding.Unicode.GetBytes(JsonConvert.SerializeObject(new IPCData { Command = IPCCommand.DOPOWERACTION, i1 = (int)PowerAction.Logoff }));
            IPCData reply = null;
            var lines = Logged(() => reply = JsonConvert.DeserializeObject<IPCData>(System.Text.Encoding.Unicode.GetString(AppInit.ServiceComms.RawSend(request))));
            Assert.True(reply.Success);
            Assert.Contains(lines, l => l.Contains("shutdown.exe /l /f"));
            AppInit.ServiceComms.Close();
            var inits = (HashSet<CommsChannel>)typeof(global::MachineService.Program).GetField("Inits", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Static).GetValue(null);
            Assert.True(Eventually(() => inits.Count == 0), "the service still counted Init as joined 60 s after Init closed its pipe");

            // No Init, but a shell that takes whatever it is sent.
            var id = "CacheSize=" + (uint)Guid.NewGuid().GetHashCode();
            var shell = Shell(ThinKiosk.Tests.MachineService.ServiceHost.Start(TKProfile.CreateDefaultProfile(ProductType.ThinKiosk), "{}", id));
            typeof(ThinKiosk.SecureDesktop.AppFrame.CommandLineHelper).GetProperty("Id").SetValue(null, id);
            ThinKiosk.Tests.SecureDesktop.CommsReader reader = null;
            try
            {
                Assert.True(ThinKiosk.SecureDesktop.AppFrame.CommsHelper.Initialise(out _, out _));
                reader = new ThinKiosk.Tests.SecureDesktop.CommsReader("after the lock screen's start");
                var signOut = new IPCData { Command = IPCCommand.DOPOWERACTION, i1 = (int)PowerAction.Logoff };
                Assert.False(ThinKiosk.SecureDesktop.AppFrame.CommsHelper.SendCommandWithResult(ref signOut));
            }
            finally
            {
                ThinKiosk.SecureDesktop.AppFrame.CommsHelper.Dispose();
                shell.Close();
                reader?.WaitEnded("the lock screen's connection");
            }
        }

        // Remote control asks the user; declined, no offer is made; accepted, the invitation stops at Windows' msra (a host), reported as failed.
        [Fact]
        public void RemoteControlAsksTheUserAndAcceptedRunsUpToRemoteAssistance()
        {
            AppInit.DeviceSettings.ThinKiosk.DontRequireRemoteControlPermission = false;
            foreach (var answer in new[] { false, true })
            {
                var user = Task.Run(() =>
                {
                    AppInit.AdminAction.EventStart.WaitOne();
                    Assert.Equal(AdminAction.REMOTECONTROL, AppInit.AdminAction.ActionType);
                    AppInit.AdminAction.Result = answer;
                    AppInit.AdminAction.TimedOut = false;
                    AppInit.AdminAction.EventComplete.Set();
                });
                var reply = Send(new IPCData { Command = IPCCommand.REQUESTRESCON });
                user.Wait();
                Assert.False(reply.b1);
                Assert.Equal(answer, reply.b2); // b2: the ticket could not be made
            }
        }

        // After logon the Print Screen block and keyboard filter go on, stopping at user32's hook; closing turns them off and stops at user32's broadcast; keys are sent through user32.
        [Fact]
        public void PostLogonFilterAndKeySequenceRunUpToUser32()
        {
            Globals.TKProfile = TKProfile.CreateDefaultProfile(ProductType.ThinKiosk);
            var lines = Logged(() =>
            {
                Assert.False(Send(new IPCData { Command = IPCCommand.POSTLOGONRUNNING }).Success);
                Assert.False(Send(new IPCData { Command = IPCCommand.POSTLOGONCLOSING }).Success);
                Assert.Equal(0, Send(new IPCData { Command = IPCCommand.SEND_KEYSEQ, b1 = true }).i1); // filter off
                Assert.False(Send(new IPCData { Command = IPCCommand.SEND_KEYSEQ, b2 = true, i1 = 0x2E1211, i2 = 1 }).b1);
            });
            Assert.Contains(lines, l => l.StartsWith("PipeCallback") && l.Contains("SetWindowsHookEx"));
            Assert.Contains(lines, l => l.StartsWith("PipeCallback") && l.Contains("SendMessageTimeout"));
        }

        // A service monitor report lists the services; with the Shutdown action the running shell is closed and Init waits for its end.
        [Fact]
        public void SepMonitorReportClosesTheShellOnceTheUserHasSeenIt()
        {
            var profile = TKProfile.CreateDefaultProfile(ProductType.ThinKiosk);
            profile.EndPointSecurity.SEP.Enabled = true;
            profile.EndPointSecurity.SEP.DisplayMessage = true;
            profile.EndPointSecurity.SEP.MessageAction = (int)ContinueAction.Shutdown;
            Globals.TKProfile = profile;
            AppInit.ThinKioskUIRunning = true;
            AppInit.ThinKioskUIProcessEnded.Reset();
            using (var service = Service(r => null))
            {
                string listed = null;
                Answer<frmNotificationsList>(list =>
                {
                    listed = (string)((DevExpress.XtraTreeList.TreeList)Get<Control>(list, "tlNotifications")).Nodes[0][0];
                    ((DevExpress.XtraEditors.SimpleButton)Get<Control>(list, "sbClose")).PerformClick();
                });
                var report = Task.Factory.StartNew(() => Send(new IPCData { Command = IPCCommand.UPDATE_SEP_NOTIFY_ACTIONS, s1 = "{'spooler':'Stopped'}" }), TaskCreationOptions.LongRunning);
                Assert.True(service.Received(IPCCommand.DOCLOSETHINKIOSK), "Init did not tell the service to close the shell (DOCLOSETHINKIOSK) within 60 s of the service monitor report");
                Assert.Equal("spooler", listed);
                Assert.False(report.Wait(500));
                Send(new IPCData { Command = IPCCommand.THINKIOSKUI_LAUNCHING }); // the shell has ended
                Assert.True(report.Wait(60000), "Init still waited on the service monitor report 60 s after the shell's end");
                AppInit.ServiceComms.Close();
            }
            AppInit.ThinKioskUIProcessEnded.Reset();
            AppInit.ThinKioskUIRunning = false;
            Globals.TKProfile = TKProfile.CreateDefaultProfile(ProductType.ThinKiosk);
        }

        /// <summary>
        /// The reply to the request, sent again for 60 s while the callback logged that it failed only because a process that Process.GetProcesses()
        /// listed had ended before the code read it (Mono reads a process when asked, .NET Framework answers from the list).
        /// </summary>
        static IPCData SendPastExitedProcesses(IPCData data, string what)
        {
            var exited = new System.Text.RegularExpressions.Regex(@"^PipeCallback: ""?Exception in Service Pipe Callback: System\.InvalidOperationException: Cannot process request because the process \(\d+\) has exited\.");
            var deadline = DateTime.Now.AddSeconds(60);
            for (;;)
            {
                IPCData reply = null;
                var line = Logged(() => reply = Send(data)).FirstOrDefault(exited.IsMatch);
                if (line == null) return reply;
                Assert.True(DateTime.Now < deadline, what + " within 60 s: each try met a listed process that had exited, the last: " + line.Split('\n')[0]);
            }
        }

        // With no Explorer in the session the service is told and Explorer started from the Windows folder (a host, missing here); the service then hears the kiosk UI is starting.
        [Fact]
        public void ExplorerStartTellsTheServiceAndRunsUpToTheWindowsShell()
        {
            using (var service = Service(r => null))
            {
                Assert.False(SendPastExitedProcesses(new IPCData { Command = IPCCommand.START_EXPLORER }, "Init did not get through the process list to start Explorer").Success);
                Assert.Equal(new[] { IPCCommand.TKInitExplorerRunning, IPCCommand.TKInitPersonalityStartingUI }, service.Requests.Select(r => r.Command).ToArray());
                Assert.Equal((int)PersonalityStartingUI.kiosk, service.Requests[1].i1);
                AppInit.ServiceComms.Close();
            }
        }
    }
}
