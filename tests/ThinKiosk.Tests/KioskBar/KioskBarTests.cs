extern alias KioskBarCore;

using System;
using System.CodeDom.Compiler;
using System.Diagnostics;
using System.Drawing;
using System.IO;
using System.IO.Pipes;
using System.Linq;
using System.Reflection;
using System.Text;
using System.Threading.Tasks;
using System.Windows.Forms;
using DevExpress.LookAndFeel;
using DevExpress.XtraEditors;
using Newtonsoft.Json;
using Shared.Comms;
using ThinKiosk.Configuration.Profile;
using KioskBarCore::ThinKiosk.KioskBar.Core;
using KioskBarCore::ThinKiosk.KioskBar.Core.AppFrame;
using KioskBarCore::ThinKiosk.KioskBar.Core.Controls;
using KioskBarCore::ThinKiosk.KioskBar.Core.Shell.SystemTray;
using KioskBarCore::ThinKiosk.KioskBar.Core.Shell.Windows;
using KioskBarCore::ThinKiosk.KioskBar.Core.TrayModules;
using Microsoft.CSharp;
using Xunit;

namespace ThinKiosk.Tests.KioskBarCore
{
    /// <summary>
    /// The kiosk bar's jobs as its program joins them, each up to the user32 entry where Windows
    /// takes over (under Mono user32 has none of them).
    /// </summary>
    public class KioskBarTests
    {
        static readonly UnicodeEncoding Utf16 = new UnicodeEncoding(false, false);
        static readonly Rectangle Screen1 = new Rectangle(0, 0, 1280, 1024);

        /// <summary>
        /// Select starts by looking for the Windows taskbars; the host's close-down ends
        /// the bar's loop (another command is refused), and the end restores the work areas.
        /// </summary>
        [Fact]
        public void SelectLooksForTheTaskbarsAndTheHostsCloseDownEndsTheBarGivingThemBack()
        {
            BarThread.Run(() =>
            {
                BarThread.AssertStopsAtUser32("EnumWindows", Record.Exception(() => DesktopManager.Select()));

                string pipe = "tk-bar-" + Guid.NewGuid().ToString("N");
                using (var server = new NamedPipeServerStream(pipe, PipeDirection.InOut, 1, PipeTransmissionMode.Byte, PipeOptions.Asynchronous))
                {
                    var accepted = server.BeginWaitForConnection(null, null);
                    var bar = new ProcessComms(pipe, () => { }, ConfigurationHelper.OnHostRequest);
                    Assert.True(accepted.AsyncWaitHandle.WaitOne(60000));
                    server.EndWaitForConnection(accepted);
                    var host = new CommsChannel(server, null, null);
                    IPCData Send(IPCCommand command) =>
                        JsonConvert.DeserializeObject<IPCData>(Utf16.GetString(host.Send(Utf16.GetBytes(JsonConvert.SerializeObject(new IPCData { Command = command })), 60000)));

                    var other = Send(IPCCommand.PipeRaiseVisibilityRedraw);
                    var closeDown = Task.Run(() => Send(IPCCommand.PipeRaiseCloseDown));
                    // Under Mono ExitThread's quit goes to the loop's main form, or else to the
                    // thread that started WinForms in this process: the test's loop has one.
                    using (var main = new Form { ShowInTaskbar = false, StartPosition = FormStartPosition.Manual, Bounds = new Rectangle(-10, -10, 1, 1) })
                    using (var guard = new Timer { Interval = 60000 })
                    {
                        guard.Tick += (s, e) => Application.ExitThread();
                        guard.Start();
                        Application.Run(new ApplicationContext(main));
                    }

                    Assert.True(closeDown.Wait(60000));
                    Assert.True(closeDown.Result.Success);
                    Assert.Equal(IPCCommand.PipeRaiseCloseDown, closeDown.Result.Command);
                    Assert.False(other.Success);
                    bar.Close();
                }

                // Restore walks the monitors before it shows the taskbars again.
                BarThread.AssertStopsAtUser32("EnumDisplayMonitors", Record.Exception(() => DesktopManager.Dispose()));
            });
        }

        /// <summary>The watcher starts from the current monitor list.</summary>
        [Fact]
        public void TheDisplayWatcherStartsFromTheMonitorList()
        {
            BarThread.Run(() =>
            {
                BarThread.AssertStopsAtUser32("EnumDisplayMonitors", Record.Exception(() => DisplayWatcher.Initialize()));
                DisplayWatcher.Dispose();
            });
        }

        /// <summary>
        /// A bar's monitor starts only once the bar's start completes with the kiosk bar on,
        /// and stops when the last bar goes.
        /// </summary>
        [Fact]
        public void TheWindowMonitorStartsWhenABarsStartCompletesAndStopsWithTheLastBar()
        {
            BarThread.Run(() =>
            {
                using (BarThread.Settings(("ShowKioskBar", true)))
                {
                    SharedInstanceHandler.RegisterKioskbarInstance();
                    SharedInstanceHandler.RegisterKioskbarInstance();
                    Assert.False(SharedInstanceHandler.TaskWindowwActive);

                    BarThread.AssertStopsAtUser32("RegisterWindowMessage", Record.Exception(() => SharedInstanceHandler.RegisterKioskbarStartComplete()));
                    Assert.True(SharedInstanceHandler.TaskWindowwActive);

                    SharedInstanceHandler.UnregisterKioskbarInstance();
                    Assert.True(SharedInstanceHandler.TaskWindowwActive);
                    SharedInstanceHandler.UnregisterKioskbarInstance();
                    Assert.False(SharedInstanceHandler.TaskWindowwActive);
                }
            });
        }

        /// <summary>
        /// The window manager hooks the shell through its window monitor; stopping empties
        /// its three containers.
        /// </summary>
        [Fact]
        public void TheWindowManagerHooksTheShellAndStoppingEmptiesItsContainers()
        {
            BarThread.Run(() =>
            {
                BarThread.AssertStopsAtUser32("RegisterWindowMessage", Record.Exception(() => ActiveWindowManager.StartMonitor()));

                ActiveWindowManager.DefaultContainer.Add(BarThread.Window(0x501, "Notepad", "/usr/bin/notepad.exe"));
                ActiveWindowManager.TasksContainer.Add(BarThread.Window(0x501, "Notepad", "/usr/bin/notepad.exe"));
                ActiveWindowManager.StopMonitor();
                Assert.Equal(0, ActiveWindowManager.DefaultContainer.Count + ActiveWindowManager.TasksContainer.Count + ActiveWindowManager.SystemContainer.Count);
            });
        }

        /// <summary>
        /// The bar's task buttons follow the windows the manager lists; a click selects
        /// the window; once the bar is gone its buttons no longer follow.
        /// </summary>
        [Fact]
        public void TheBarsTaskButtonsFollowTheWindowsAndAClickSelectsTheWindow()
        {
            BarThread.Run(() =>
            {
                var bar = new KioskBarWindow(BarThread.Display(Screen1));
                try
                {
                    bar.Show();
                    BarThread.PumpUntil(() => bar.Visible);

                    // The button is made; then the group looks at the foreground window.
                    var added = Record.Exception(() => ActiveWindowManager.TasksContainer.Add(BarThread.Window(0x601, "Report.txt - Notepad", "/usr/bin/notepad.exe")));
                    BarThread.AssertStopsAtUser32("GetForegroundWindow", added);
                    var button = Descendants(bar).OfType<SimpleButton>().Single(b => b.Text == "Report.txt - Notepad");

                    BarThread.AssertStopsAtUser32("IsWindow", Record.Exception(() => button.PerformClick()));
                }
                finally
                {
                    bar.Dispose();
                }

                Assert.Null(Record.Exception(() => ActiveWindowManager.TasksContainer.Add(BarThread.Window(0x602, "Calc", "/usr/bin/calc.exe"))));
                ActiveWindowManager.TasksContainer.Clear();
            });
        }

        /// <summary>
        /// With previews on, a task button the pointer rests on opens its preview after
        /// the hover delay; one the pointer leaves before the delay ends opens none.
        /// </summary>
        [Fact]
        public void ATaskButtonsPreviewOpensAfterTheHoverDelayUnlessThePointerLeavesFirst()
        {
            BarThread.Run(() =>
            {
                using (BarThread.Settings(("PreviewOnHover", true), ("HoverDelay", KioskBarHoverTime.NoDelay)))
                {
                    var bar = new KioskBarWindow(BarThread.Display(Screen1));
                    try
                    {
                        bar.Show();
                        BarThread.PumpUntil(() => bar.Visible);
                        BarThread.AssertStopsAtUser32("GetForegroundWindow", Record.Exception(() => ActiveWindowManager.TasksContainer.Add(BarThread.Window(0x621, "Budget - Sheets", "/usr/bin/sheets.exe"))));
                        var button = Descendants(bar).OfType<SimpleButton>().Single(b => b.Text == "Budget - Sheets");
                        bool Previewing() => Application.OpenForms.OfType<TaskPreviewWindow>().Any();

                        Mouse(button, "OnMouseHover");
                        Mouse(button, "OnMouseLeave");
                        Assert.False(BarThread.PumpUntil(Previewing, 2), "the preview opened after the pointer had left");

                        Mouse(button, "OnMouseEnter");
                        Mouse(button, "OnMouseHover");
                        Assert.True(BarThread.PumpUntil(Previewing, 10), "no preview after the hover delay");
                    }
                    finally
                    {
                        TaskPreviewWindow.HidePreview();
                        bar.Dispose();
                    }
                }
                ActiveWindowManager.TasksContainer.Clear();
            });
        }

        /// <summary>
        /// A window's flash makes its task button alternate between the flash colours and
        /// its normal face; the click that selects the window stops the flash and gives the button
        /// its normal face back.
        /// </summary>
        [Fact]
        public void AFlashingWindowsTaskButtonAlternatesWithItsNormalFaceUntilClicked()
        {
            BarThread.Run(() =>
            {
                var bar = new KioskBarWindow(BarThread.Display(Screen1));
                try
                {
                    bar.Show();
                    BarThread.PumpUntil(() => bar.Visible);
                    var window = BarThread.Window(0x611, "Inbox - Mail", "/usr/bin/mail.exe");
                    BarThread.AssertStopsAtUser32("GetForegroundWindow", Record.Exception(() => ActiveWindowManager.TasksContainer.Add(window)));
                    var button = Descendants(bar).OfType<SimpleButton>().Single(b => b.Text == "Inbox - Mail");
                    var face = button.Controls.OfType<Button>().Single();
                    var normal = (face.BackColor, face.ForeColor);
                    bool Flashing() => face.BackColor == Color.LightSalmon && face.ForeColor == Color.White;
                    bool Normal() => (face.BackColor, face.ForeColor) == normal;

                    window.NotifyFlashNotification();
                    Assert.True(BarThread.PumpUntil(Flashing, 5), "no on phase");
                    Assert.True(BarThread.PumpUntil(Normal, 5), "no off phase with the normal face");
                    Assert.True(BarThread.PumpUntil(Flashing, 5), "no second on phase");

                    BarThread.AssertStopsAtUser32("IsWindow", Record.Exception(() => button.PerformClick()));
                    Assert.True(Normal(), "the flash colours stay after the click");
                }
                finally
                {
                    bar.Dispose();
                }
                ActiveWindowManager.TasksContainer.Clear();
            });
        }

        /// <summary>A tray instance's start takes over the notification area.</summary>
        [Fact]
        public void ATrayInstancesStartTakesOverTheNotificationArea()
        {
            BarThread.Run(() =>
            {
                using (BarThread.Settings(("ShowSystemTray", true)))
                {
                    SharedInstanceHandler.RegisterNotificationsInstance();
                    BarThread.AssertStopsAtUser32("RegisterWindowMessage", Record.Exception(() => SharedInstanceHandler.RegisterKioskbarStartComplete()));
                    Assert.True(SharedInstanceHandler.NotificationsActive);

                    Record.Exception(() => SharedInstanceHandler.UnregisterNotificationsInstance());
                    Assert.False(SharedInstanceHandler.NotificationsActive);
                }
            });
        }

        /// <summary>
        /// A blocked balloon's owner is sent its timeout straight away; a shown one first
        /// names its owner's program; the balloon window signals when shown and when its close
        /// button is clicked.
        /// </summary>
        [Fact]
        public void BalloonsTimeOutWhenBlockedAndTheBalloonWindowSignalsShowAndClose()
        {
            BarThread.Run(() =>
            {
                // the owner is sent the timeout through user32, which stops it here: a process of its own
                // shows what is posted, in Mono's trace of the call
                var entry = Path.Combine(Path.GetTempPath(), "kioskbar-tests-blocked.exe");
                new CSharpCodeProvider().CompileAssemblyFromSource(new CompilerParameters { GenerateExecutable = true, OutputAssembly = entry },
                    "static class Entry { static void Main(string[] a) { try { System.Reflection.Assembly.LoadFrom(a[0]).GetType(a[1]).GetMethod(a[2]).Invoke(null, null); } catch { } } }");
                var trace = new ProcessStartInfo(Process.GetCurrentProcess().MainModule.FileName, $"--trace=M:ThinKiosk.KioskBar.Core.Internal.NativeMethods:PostMessage \"{entry}\" \"{new Uri(typeof(KioskBarTests).Assembly.CodeBase).LocalPath}\" {typeof(KioskBarTests).FullName} {nameof(AddBlockedBalloon)}") { UseShellExecute = false, RedirectStandardOutput = true };
                var posted = Process.Start(trace).StandardOutput.ReadToEnd().Split('\n').Where(l => l.Contains(":PostMessage (")).ToList();
                Assert.True(posted.Any(l => l.EndsWith("(intptr,uint,intptr,intptr)(0x701, 32769, 0x1, 0x404)")), "the blocked balloon's owner (window 0x701, its message 32769, icon 1) is not posted the TimeOut (0x404), but:\n" + string.Join("\n", posted));

                var tip = new NotificationBalloonTip { InfoTipTitle = "Update ready", InfoTip = "Restart to finish", Flags = NotifyIconInfoTipFlags.Info };
                BarThread.AssertStopsAtUser32("GetWindowThreadProcessId", Record.Exception(() => BalloonTipManager.Add(new NotificationInformation(new IntPtr(0x702), 2) { BalloonTip = tip })));

                bool shown = false, hidden = false;
                tip.Show += (s, e) => shown = true;
                tip.Hide += (s, e) => hidden = true;
                var window = new BalloonTipWindow(tip, "updater.exe");
                window.ShowBalloonTip();
                Assert.True(BarThread.PumpUntil(() => shown));
                Assert.Contains(Descendants(window), c => c.Text == "Update ready");

                Descendants(window).OfType<SimpleButton>().Single().PerformClick();
                Assert.True(hidden);
                Assert.True(BarThread.PumpUntil(() => window.IsDisposed || !window.Visible));
                window.Dispose();
            });
        }

        /// <summary>Queues a balloon while balloons are blocked (in the blocked-balloon test's own process).</summary>
        public static void AddBlockedBalloon()
        {
            using (BarThread.Settings(("BlockBalloonTips", true)))
                BalloonTipManager.Add(new NotificationInformation(new IntPtr(0x701), 1) { CallbackMessage = 0x8001, BalloonTip = new NotificationBalloonTip { InfoTipTitle = "Backup", InfoTip = "Done" } });
        }

        /// <summary>
        /// A balloon nobody touches fades out after its 10 s on its own, and its owner is
        /// told it timed out.
        /// </summary>
        [Fact]
        public void ABalloonClosesByItselfAfterItsTenSecondsAndTellsItsOwner()
        {
            BarThread.Run(() =>
            {
                var tip = new NotificationBalloonTip { InfoTipTitle = "Backup", InfoTip = "Finished", Flags = NotifyIconInfoTipFlags.Info };
                bool timedOut = false;
                DateTime shown = default, closed = default;
                tip.Show += (s, e) => shown = DateTime.UtcNow;
                tip.TimeOut += (s, e) => { timedOut = true; closed = DateTime.UtcNow; };
                var window = new BalloonTipWindow(tip, "backup.exe");
                window.ShowBalloonTip();
                Assert.True(BarThread.PumpUntil(() => window.Visible));

                Assert.False(BarThread.PumpUntil(() => timedOut, 8));
                Assert.True(BarThread.PumpUntil(() => timedOut && window.IsDisposed));
                // its 10 s and the 1 s fade, with room for a busy machine
                Assert.True(closed - shown < TimeSpan.FromSeconds(20), $"the balloon timed out {(closed - shown).TotalSeconds:0.0} s after its show");
            });
        }

        /// <summary>
        /// Hovering over a balloon that fades out by itself turns the fade back up to full
        /// opacity, and the balloon stays open.
        /// </summary>
        [Fact]
        public void HoveringOverABalloonThatFadesOutTurnsTheFadeBack()
        {
            BarThread.Run(() =>
            {
                var tip = new NotificationBalloonTip { InfoTipTitle = "Backup", InfoTip = "Finished", Flags = NotifyIconInfoTipFlags.Info };
                bool timedOut = false;
                tip.TimeOut += (s, e) => timedOut = true;
                var window = new BalloonTipWindow(tip, "backup.exe");
                try
                {
                    window.ShowBalloonTip();
                    Assert.True(BarThread.PumpUntil(() => window.Visible && window.Opacity == 1));
                    typeof(BalloonTipWindow).GetMethod("DoAutoClose", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(window, null);
                    Assert.True(BarThread.PumpUntil(() => window.Opacity < 0.8));

                    typeof(Control).GetMethod("OnMouseEnter", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(window, new object[] { EventArgs.Empty });
                    Assert.True(window.Opacity < 1);
                    Assert.True(BarThread.PumpUntil(() => window.Opacity == 1));
                    Assert.False(BarThread.PumpUntil(() => timedOut || window.IsDisposed, 2));
                }
                finally
                {
                    window.Close();
                }
            });
        }

        /// <summary>
        /// The bar's tray shows the icons the tray list keeps as they are added, changed
        /// and removed; a click, and a key of the icon its owner focuses, go to the icon's owner,
        /// and none when the profile blocks it.
        /// </summary>
        [Fact]
        public void TheBarsTrayShowsTheKeptIconsAndPassesClicksAndKeysToTheirOwnersUnlessBlocked()
        {
            BarThread.Run(() =>
            {
                using (BarThread.Settings(("ShowSystemTray", true)))
                {
                    var icons = new NotificationInformationCollection();
                    var bar = new KioskBarWindow(BarThread.Display(Screen1), icons);
                    try
                    {
                        bar.Show();
                        BarThread.PumpUntil(() => bar.Visible);
                        var volume = new NotificationInformation(new IntPtr(0x801), 1) { Icon = SystemIcons.Application, ToolTip = "Volume" };
                        volume.NotifyAdd();
                        icons.Add(volume);
                        var icon = Descendants(bar).OfType<PictureBox>().Single();
                        Assert.NotNull(icon.Image);
                        Assert.True(icon.Visible);

                        var press = new MouseEventArgs(MouseButtons.Left, 1, 4, 4, 0);
                        BarThread.AssertStopsAtUser32("PostMessage", Record.Exception(() => MouseDown(icon, press)));
                        using (BarThread.Settings(("BlockTrayInteraction", true)))
                        {
                            Assert.Null(Record.Exception(() => MouseDown(icon, press)));
                        }

                        // the owner gives the focus back to its icon, whose keys go to the owner
                        volume.NotifySetFocus();
                        Assert.True(BarThread.PumpUntil(() => icon.Focused));
                        var enter = new KeyEventArgs(Keys.Return);
                        BarThread.AssertStopsAtUser32("PostMessage", Record.Exception(() => KeyDown(icon, enter)));
                        using (BarThread.Settings(("BlockTrayInteraction", true)))
                        {
                            Assert.Null(Record.Exception(() => KeyDown(icon, enter)));
                        }

                        volume.StateMask = NotifyIconStateFlags.Hidden;
                        volume.State = NotifyIconStateFlags.Hidden;
                        volume.NotifyModify();
                        Assert.False(icon.Visible);

                        icons.Remove(volume);
                        Assert.Empty(Descendants(bar).OfType<PictureBox>());
                    }
                    finally
                    {
                        bar.Dispose();
                    }
                }
            });
        }

        /// <summary>Clicking the bar's clock opens the calendar above it, unless blocked.</summary>
        [Fact]
        public void TheClockOpensTheCalendarUnlessTheProfileBlocksIt()
        {
            BarThread.Run(() =>
            {
                using (BarThread.Settings(("TimeFormat", ClockTimeFormat.Show24)))
                {
                    var bar = new KioskBarWindow(BarThread.Display(Screen1));
                    try
                    {
                        bar.Show();
                        BarThread.PumpUntil(() => bar.Visible);
                        var clock = Descendants(bar).OfType<LabelControl>().Single();

                        using (BarThread.Settings(("BlockCalendar", true)))
                        {
                            Click(clock);
                        }
                        Assert.Empty(Application.OpenForms.OfType<CalendarWindow>());

                        Click(clock);
                        var calendar = Application.OpenForms.OfType<CalendarWindow>().Single();
                        Assert.Same(bar, calendar.Owner);
                        Assert.True(calendar.Bottom <= bar.Top);
                        Assert.Equal(DateTime.Now.ToLongDateString(), calendar.Controls.Find("HyperlinkDate", true).Single().Text);
                        calendar.Close();
                    }
                    finally
                    {
                        bar.Dispose();
                    }
                }
            });
        }

        /// <summary>The tray's keyboard icon starts from the installed layouts.</summary>
        [Fact]
        public void TheKeyboardLayoutIconStartsFromTheInstalledLayouts()
        {
            BarThread.Run(() =>
            {
                using (BarThread.Settings(("ShowSystemTray", true), ("ShowKeyboardLayout", true)))
                {
                    BarThread.AssertStopsAtUser32("GetKeyboardLayoutList", Record.Exception(() => TrayModuleManager.ShowIcons()));
                }
            });
        }

        /// <summary>
        /// The profile's theme picks the skin, and its wallpaper fills the kiosk
        /// background window.
        /// </summary>
        [Fact]
        public void TheProfileThemePicksTheSkinAndTheBackgroundWallpaper()
        {
            BarThread.Run(() =>
            {
                using (BarThread.Settings(("Theme", Theme.Office2016Dark), ("WallPaperType", WallPaperType.Theme), ("WallPaperColour", WallPaperColour.Dark)))
                {
                    ThemeHelper.SetTheme(true);
                    Assert.Equal("DevExpress Dark Style", UserLookAndFeel.Default.SkinName);

                    using (var background = new DesktopWindow(BarThread.Display(Screen1)))
                    {
                        Assert.Equal(ThinKiosk.Resources.Images.tkdark.Size, background.BackgroundImage.Size);
                        Assert.Equal(Screen1, background.Bounds);
                    }
                }
                ThemeHelper.SetTheme(true);
            });
        }

        static System.Collections.Generic.IEnumerable<Control> Descendants(Control control) =>
            control.Controls.Cast<Control>().SelectMany(child => new[] { child }.Concat(Descendants(child)));

        static void MouseDown(Control control, MouseEventArgs e) =>
            typeof(Control).GetMethod("OnMouseDown", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(control, new object[] { e });

        static void Mouse(Control control, string handler) =>
            typeof(Control).GetMethod(handler, BindingFlags.NonPublic | BindingFlags.Instance, null, new[] { typeof(EventArgs) }, null).Invoke(control, new object[] { EventArgs.Empty });

        static void KeyDown(Control control, KeyEventArgs e) =>
            typeof(Control).GetMethod("OnKeyDown", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(control, new object[] { e });

        static void Click(Control control) =>
            typeof(Control).GetMethod("OnClick", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(control, new object[] { EventArgs.Empty });
    }
}
