using System;
using System.Collections.Generic;
using System.IO.Pipes;
using System.Linq;
using System.Reflection;
using System.Text;
using System.Threading.Tasks;
using System.Windows.Forms;
using DevExpress.XtraEditors;
using IdentityProvider;
using Newtonsoft.Json;
using PrileRex.Core.Products;
using Shared.Comms;
using ThinKiosk.Configuration.Profile;
using ThinKiosk.SecureDesktop;
using ThinKiosk.SecureDesktop.AppFrame;
using ThinKiosk.SecureDesktop.Forms;
using ThinKiosk.Tests.Authentication;
using Xunit;

namespace ThinKiosk.Tests.SecureDesktop
{
    /// <summary>The host of a pipe (Init or the machine service for the lock screen, the machine service for Init): answers each request and records it.</summary>
    internal sealed class LockHost : IDisposable
    {
        static readonly UnicodeEncoding Encoding = new UnicodeEncoding(false, false);
        readonly NamedPipeServerStream _server;
        CommsChannel _channel;
        public readonly List<IPCData> Requests = new List<IPCData>();
        public readonly string Id;

        public LockHost(Func<IPCData, IPCData> answer, string name = "CacheSize=")
        {
            Id = name + new Random().Next(100000, 999999);
            _server = new NamedPipeServerStream(Id, PipeDirection.InOut, 1, PipeTransmissionMode.Byte, PipeOptions.Asynchronous);
            _server.BeginWaitForConnection(ar =>
            {
                _server.EndWaitForConnection(ar);
                _channel = new CommsChannel(_server, null, data =>
                {
                    var request = JsonConvert.DeserializeObject<IPCData>(Encoding.GetString(data));
                    lock (Requests) Requests.Add(request);
                    var reply = answer(request) ?? new IPCData { Success = true };
                    reply.Command = request.Command;
                    return Encoding.GetBytes(JsonConvert.SerializeObject(reply));
                });
            }, null);
        }

        public void Send(IPCCommand command) => Task.Run(() => _channel.Send(Encoding.GetBytes(JsonConvert.SerializeObject(new IPCData { Command = command })), 5000));

        /// <summary>Waits until a request of the command has come.</summary>
        public bool Received(IPCCommand command, int timeout = 60000)
        {
            var deadline = DateTime.Now.AddMilliseconds(timeout);
            while (DateTime.Now < deadline)
            {
                lock (Requests) if (Requests.Any(r => r.Command == command)) return true;
                System.Threading.Thread.Sleep(50);
            }
            return false;
        }

        public void Dispose()
        {
            _channel?.Close();
            _server.Dispose();
        }

        /// <summary>The host's answer to ProfileRequest: profile, provider, display name and user name.</summary>
        public static IPCData Profile(TKProfile profile, string provider, string user) =>
            new IPCData { Success = true, s1 = TKProfile.Export(profile), s2 = provider, s3 = "Kiosk User", s4 = user, i1 = (int)ProductType.ThinKiosk };

        public const string LdapV2 = "{'Type':6,'AuthProviderId':'ldap-1'}";
    }

    /// <summary>
    /// The pipe reader of the connection that CommsHelper (010) holds: when the connection ends, its reader ends a moment later
    /// and clears CommsHelper (ServerClosed), so a test that ends the connection waits for that before the next one sets CommsHelper.
    /// </summary>
    internal sealed class CommsReader
    {
        readonly System.Threading.ManualResetEventSlim _ended = new System.Threading.ManualResetEventSlim();

        /// <summary>Has the reader of CommsHelper's connection say when it has ended.</summary>
        public CommsReader(string when)
        {
            Assert.True(CommsHelper.Comms != null, $"CommsHelper held no connection {when}: an earlier connection's pipe reader may have cleared it");
            var channel = typeof(ProcessComms).GetField("_commsClient", BindingFlags.NonPublic | BindingFlags.Instance).GetValue(CommsHelper.Comms);
            var closed = typeof(CommsChannel).GetField("_closed", BindingFlags.NonPublic | BindingFlags.Instance);
            var serverClosed = (Action)closed.GetValue(channel);
            closed.SetValue(channel, (Action)(() => { serverClosed(); _ended.Set(); }));
        }

        /// <summary>Waits for the reader to end once the connection has ended.</summary>
        public void WaitEnded(string connection) =>
            Assert.True(_ended.Wait(60000), $"the pipe reader of {connection} had not ended (CommsHelper not cleared by it) within 60 s of the connection's end");
    }

    public class SecureDesktopTests
    {
        /// <summary>Runs the program on this thread against the host; the steps act on the lock screen once it is up.</summary>
        static int Lock(LockHost host, Action<DesktopWindow> steps)
        {
            typeof(CommandLineHelper).GetProperty("Id").SetValue(null, host.Id);
            var deadline = DateTime.Now.AddSeconds(60);
            var started = false;
            CommsReader reader = null;
            using (var timer = new Timer { Interval = 100 })
            {
                timer.Tick += (s, e) =>
                {
                    var window = Application.OpenForms.OfType<DesktopWindow>().FirstOrDefault();
                    if (window == null) return;
                    if (DateTime.Now > deadline) { window.Close(); return; }
                    if (started) return;
                    started = true;
                    reader = new CommsReader("when the lock screen was up");
                    steps(window);
                };
                timer.Start();
                var exit = Program.Run();
                reader?.WaitEnded("the lock screen's run");
                return exit;
            }
        }

        static T Find<T>(Control parent, string name) where T : Control => (T)parent.Controls.Find(name, true).Single();

        static Button Button(Control parent, string text) => All(parent).OfType<Button>().First(b => b.Text == text);

        static IEnumerable<Control> All(Control parent) => parent.Controls.Cast<Control>().SelectMany(c => new[] { c }.Concat(All(c)));

        static string Message(DesktopWindow window) => Find<LabelControl>(window, "lblMessage").Text;

        [Fact]
        public void OnlyACacheSizeNumberIsTakenAsThePipeId()
        {
            Assert.True(CommandLineHelper.IsKnownValue("CacheSize=4711"));
            Assert.False(CommandLineHelper.IsKnownValue("CacheSize=-1"));
            Assert.False(CommandLineHelper.IsKnownValue("cachesize=1"));
            Assert.False(CommandLineHelper.IsKnownValue("CacheSize=1=2"));
        }

        // The profile and the user come from the host; the host's close ends the lock screen unlocked not.
        [Fact]
        public void LockScreenTakesItsUserFromTheHostAndClosesWhenTheHostSaysSo()
        {
            var profile = TKProfile.CreateDefaultProfile(ProductType.ThinKiosk);
            string shown = null;
            using (var host = new LockHost(r => r.Command == IPCCommand.ProfileRequest ? LockHost.Profile(profile, LockHost.LdapV2, "kiosk.user") : null))
            {
                var exit = Lock(host, window =>
                {
                    shown = Find<LabelControl>(window, "lblUser").Text;
                    host.Send(IPCCommand.Close);
                });
                Assert.Equal(3, exit);
                Assert.Equal("Kiosk User", shown);
                Assert.Equal(IPCCommand.ProfileRequest, host.Requests[0].Command);
            }
        }

        // The profile's lock-screen power options become the power buttons; a pick goes to the host.
        [Fact]
        public void ProfileLockScreenSettingsGiveThePowerOptionsCarriedOutByTheHost()
        {
            var profile = TKProfile.CreateDefaultProfile(ProductType.ThinKiosk);
            profile.ComputerSettings.LockScreen.AllowRestart = true;
            var options = new List<string>();
            using (var host = new LockHost(r => r.Command == IPCCommand.ProfileRequest ? LockHost.Profile(profile, LockHost.LdapV2, "kiosk.user") : null))
            {
                Lock(host, window =>
                {
                    Find<Button>(window, "sbPower").PerformClick();
                    options.AddRange(All(window).OfType<Button>().Where(b => b.Visible && b.Parent != null && b.Parent.Visible && b.Name != "sbPower" && b.Text != "Sign in").Select(b => b.Text));
                    Button(window, "Restart").PerformClick();
                    window.Close();
                });
                Assert.Equal(new[] { "Restart" }, options);
                var power = host.Requests.Single(r => r.Command == IPCCommand.DOPOWERACTION);
                Assert.Equal((int)PowerAction.Restart, power.i1);
            }
        }

        // The LDAP password is checked by the host: a wrong one is refused, the right one unlocks.
        [Fact]
        public void LdapPasswordCheckedByTheHostUnlocksOnlyWhenRight()
        {
            var profile = TKProfile.CreateDefaultProfile(ProductType.ThinKiosk);
            string refused = null;
            using (var host = new LockHost(r =>
                r.Command == IPCCommand.ProfileRequest ? LockHost.Profile(profile, LockHost.LdapV2, "kiosk.user")
                : r.Command == IPCCommand.ValidateLoginV2 ? new IPCData { Success = true, s1 = r.s2 == "kiosk.user" && r.s3 == "Secret1!" ? "Success" : "BadCredentials" }
                : null))
            {
                var exit = Lock(host, window =>
                {
                    var password = Find<TextEdit>(window, "tePassword");
                    password.Text = "wrong";
                    Button(window, "Sign in").PerformClick();
                    refused = Message(window) + "|" + password.Text;
                    password.Text = "Secret1!";
                    Button(window, "Sign in").PerformClick();
                });
                Assert.Equal("BadCredentials|", refused);
                Assert.Equal(0, exit);
                Assert.Equal(2, host.Requests.Count(r => r.Command == IPCCommand.ValidateLoginV2));
            }
        }

        // Azure or Okta: the provider's sign-in runs in the web sign-in window, whose address line takes no
        // typing (only the provider's pages are offered); only the session's user unlocks.
        [Fact]
        public void WebSignInUnlocksForTheSessionsUserOnly()
        {
            var profile = TKProfile.CreateDefaultProfile(ProductType.ThinKiosk);
            using (var idp = new IdentityProviderServer())
            {
                foreach (var (provider, user) in new[] { (Auth.Azure(idp), "someone.else@example.test"), (Auth.Azure(idp), "kiosk.user@example.test"), (Auth.Okta(idp), "kiosk.user@example.test") })
                {
                    var json = JsonConvert.SerializeObject(provider);
                    string message = null;
                    bool? readOnlyAddress = null;
                    using (var host = new LockHost(r => r.Command == IPCCommand.ProfileRequest ? LockHost.Profile(profile, json, user) : null))
                    {
                        var exit = Lock(host, window =>
                        {
                            Assert.False(Find<TextEdit>(window, "tePassword").Visible);
                            // The read is queued on this thread before the click and again until the sign-in window is shown; the window's
                            // first request is queued on this thread after it is shown, so the read comes first, before the sign-in can end.
                            var signingIn = true;
                            Action read = null;
                            read = () =>
                            {
                                var address = Application.OpenForms.OfType<WebAuthWindow>().Where(w => w.Visible).SelectMany(All).OfType<TextBox>().FirstOrDefault(t => !t.Multiline);
                                if (address != null)
                                    readOnlyAddress = address.ReadOnly;
                                else if (signingIn && window.IsHandleCreated)
                                    window.BeginInvoke(read);
                            };
                            window.BeginInvoke(read);
                            Button(window, "Sign in").PerformClick();
                            signingIn = false;
                            if (!window.IsDisposed)
                            {
                                message = Message(window);
                                window.Close();
                            }
                        });
                        Assert.Equal(user == "kiosk.user@example.test" ? 0 : 3, exit);
                        Assert.Equal(user == "kiosk.user@example.test" ? "" : "Failed", message ?? "");
                        Assert.True(readOnlyAddress == true, readOnlyAddress == null ? $"the {provider.Type} web sign-in window for {user} showed no address line" : $"the {provider.Type} web sign-in window's address line took typing for {user}");
                    }
                }
            }
        }

        // The panel is drawn, the password box shows its hint while empty, a button under the mouse is framed.
        [Fact]
        public void PanelHintAndButtonFrameFollowTheUser()
        {
            var profile = TKProfile.CreateDefaultProfile(ProductType.ThinKiosk);
            var seen = new List<object>();
            using (var host = new LockHost(r => r.Command == IPCCommand.ProfileRequest ? LockHost.Profile(profile, LockHost.LdapV2, "kiosk.user") : null))
            {
                Lock(host, window =>
                {
                    var hint = Find<LabelControl>(window, "tePassword_HintLabel");
                    seen.Add(hint.Visible);
                    Find<TextEdit>(window, "tePassword").Text = "x";
                    seen.Add(hint.Visible);
                    var signIn = Button(window, "Sign in");
                    var raise = typeof(Control).GetMethod("OnMouseEnter", BindingFlags.NonPublic | BindingFlags.Instance);
                    raise.Invoke(signIn, new object[] { EventArgs.Empty });
                    seen.Add(signIn.FlatAppearance.BorderColor);
                    typeof(Control).GetMethod("OnMouseLeave", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(signIn, new object[] { EventArgs.Empty });
                    seen.Add(signIn.FlatAppearance.BorderColor);
                    window.Close();
                });
            }
            Assert.Equal(new object[] { true, false, System.Drawing.Color.White, System.Drawing.Color.Black }, seen.ToArray());
            Assert.Equal(DefaultStyleRenderer.PanelSize, DefaultStyleRenderer.DefaultPanelBackground.Size);
            Assert.Equal(0, DefaultStyleRenderer.DefaultPanelBackground.GetPixel(0, 0).A);
        }
    }
}
