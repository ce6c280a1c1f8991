using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using DevExpress.XtraEditors;
using PrileRex.Authentication.AuthProviderDetails;
using PrileRex.Authentication.AuthProviderDetails.LDAP;
using PrileRex.Authentication.AuthProviderDetails.LDAPv2;
using PrileRex.Core.Logging;
using PrileRex.Core.Products;
using PrileRex.Management.Interface;
using ThinKiosk.Common.UI;
using ThinKiosk.Common.UI.AccessPolicies;
using Macros = ThinKiosk.Configuration.Macros;
using ThinKiosk.Configuration.Profile;
using ThinKiosk.Resources;
using ThinKiosk.Resources.Dialogs;
using Xunit;
using static PrileRex.Authentication.AuthProviderDetails.Enumerations;

namespace ThinKiosk.Tests.Common
{
    // The jobs of 003 and 009 not covered by the other files here: the toast, the scan status view,
    // the warning, sign-in and session-password dialogs, the darkened wallpaper and the message box.
    public class CommonJobsTests
    {
        static T Field<T>(object o, string name) => (T)o.GetType().GetField(name, BindingFlags.NonPublic | BindingFlags.Instance).GetValue(o);
        static void Click(object o, string handler) => o.GetType().GetMethod(handler, BindingFlags.NonPublic | BindingFlags.Instance).Invoke(o, new object[] { null, EventArgs.Empty });

        // Runs action while a timer closes each message box, noting its caption; after 10 s every
        // open form is closed, so the test fails instead of hanging.
        static List<string> ClosingMessageBoxes(Action action)
        {
            var captions = new List<string>();
            using (var t = new Timer { Interval = 200 })
            {
                int ticks = 0;
                t.Tick += (s, e) =>
                {
                    ticks++;
                    foreach (var form in Application.OpenForms.Cast<Form>().ToList())
                        if (ticks > 50 || form.GetType().Name.Contains("MessageBox")) { captions.Add(form.Text); form.Close(); }
                };
                t.Start();
                action();
                t.Stop();
            }
            return captions;
        }

        [Fact]
        public void ToastRunsUpToTheWindowsHostAndItsFailureIsOnlyLogged()
        {
            var lines = new List<string>();
            var logger = new Logger { LoggingSeverity = LoggingSeverity.Warning };
            logger.EnableTracing();
            logger.EnableCallback((time, pid, tid, product, severity, category, method, message) => lines.Add(method + ": " + message));
            var previous = Logger.CLogger;
            Logger.CLogger = logger;
            try { UserMessages.ShowToast("Header", "Line one", "Line two", "Attribution", "", ""); }
            finally { Logger.CLogger = previous; }
            Assert.Contains(lines, l => l.StartsWith("ShowToast") && l.Contains("Windows notification platform"));
        }

        [Fact]
        public void ScanStatusIsShownWithDevExpressControls()
        {
            var view = new APDataViewDevX();
            using (var dialog = view.Show("Access policies", 4))
            {
                view.Update("Checking printers", 3);
                Assert.IsType<XtraForm>(dialog);
                Assert.Equal("Checking printers", dialog.Controls.OfType<LabelControl>().Single().Text);
                Assert.Equal(3, dialog.Controls.OfType<ProgressBarControl>().Single().Position);
                dialog.Controls.OfType<SimpleButton>().Single().PerformClick();
                Assert.False(dialog.Visible);
            }
        }

        [Fact]
        public void WarningCountsDownAndClosesEarlyWhenTheCheckSucceeds()
        {
            int checks = 0;
            using (var warning = new frmWarningMessage("Wait", "Checking", true, 5, false, true, Point.Empty, () => ++checks == 2, "Skip"))
            {
                warning.Show();
                var deadline = DateTime.Now.AddSeconds(60);
                while (warning.Visible && DateTime.Now < deadline) { Application.DoEvents(); System.Threading.Thread.Sleep(20); }
                Assert.False(warning.Visible);
                Assert.True(warning.CheckSucceeded);
                Assert.Equal(2, checks);
                Assert.Equal(3, Field<ProgressBarControl>(warning, "pbCountDown").Position);
            }
        }

        [Fact]
        public void LdapSignInPassesTheChosenDomainAndReportsABadPassword()
        {
            var domains = new List<AuthProviderDetailsLDAP.DomainItem>
            {
                new AuthProviderDetailsLDAP.DomainItem { DisplayName = "Head office", HostName = "dc1.corp" },
                new AuthProviderDetailsLDAP.DomainItem { DisplayName = "Branch", HostName = "dc2.corp" },
            };
            using (var dialog = new frmLdapAuth(domains, "bob", "dc2.corp"))
            {
                string seen = null;
                dialog.DoAuth = (string id, string name, string user, string password, out bool notConnected) =>
                {
                    notConnected = false;
                    seen = $"{id}|{name}|{user}";
                    return password == "right";
                };
                Field<TextEdit>(dialog, "txtpassword").Text = "wrong";
                Assert.Equal(new[] { Macros.ExpandMacros("%PRODUCT_NAME%") }, ClosingMessageBoxes(() => Click(dialog, "sbOk_Click")));
                Assert.Equal(DialogResult.None, dialog.DialogResult);
                // The cleared password leaves OK disabled until a new one is typed.
                Assert.False(Field<SimpleButton>(dialog, "sbOk").Enabled);
                Field<TextEdit>(dialog, "txtpassword").Text = "right";
                Click(dialog, "sbOk_Click");
                Assert.Equal("dc2.corp|Branch|bob", seen);
                Assert.Equal(DialogResult.OK, dialog.DialogResult);
                Assert.Equal("bob", dialog.Username);
            }
        }

        [Fact]
        public void LdapV2SignInAddsTheDomainSuffixUnlessOneWasTyped()
        {
            var provider = new UserAuthProvider
            {
                AuthProviderId = "p1", DisplayName = "Corp", Type = AuthProviderType.LDAPv2,
                Details = new AuthProviderDetails { LDAPv2 = new AuthProviderDetailsLDAPv2 { TargetDomains = new List<AuthProviderDetailsLDAPv2.TargetDomainItem> { new AuthProviderDetailsLDAPv2.TargetDomainItem { DisplayName = "Corp", DomainName = "corp.example" } } } },
            };
            var users = new List<string>();
            frmLdapV2Auth.DoAuthAction auth = (string id, string name, string entered, string user, string password, out bool notConnected) =>
            {
                notConnected = false;
                users.Add(id + "|" + user);
                return ClientAuthRequestResult.Success;
            };
            foreach (var typed in new[] { "bob", "amy@other.example" })
                using (var dialog = new frmLdapV2Auth(auth, new List<UserAuthProvider> { provider }, typed, "Corp"))
                {
                    Field<TextEdit>(dialog, "tePassword").Text = "pw";
                    Click(dialog, "sbOk_Click");
                    Assert.Equal(DialogResult.OK, dialog.DialogResult);
                }
            Assert.Equal(new[] { "p1|bob@corp.example", "p1|amy@other.example" }, users);
        }

        [Fact]
        public void SessionPasswordMustBeLongAndComplexEnough()
        {
            foreach (var (password, accepted) in new[] { ("Ab1!", false), ("abcdef12", false), ("Abcde1!x", true) })
                using (var dialog = new frmSessionPassword(true, 6))
                {
                    Field<TextEdit>(dialog, "tePassword1").Text = password;
                    Field<TextEdit>(dialog, "tePassword2").Text = password;
                    Assert.True(Field<SimpleButton>(dialog, "sbOk").Enabled);
                    var boxes = ClosingMessageBoxes(() => Click(dialog, "sbOk_Click"));
                    Assert.Equal(accepted, dialog.DialogResult == DialogResult.OK);
                    Assert.Equal(accepted ? password : null, dialog.SessionPassword);
                    Assert.Equal(accepted ? 0 : 1, boxes.Count);
                }
        }

        [Fact]
        public void WallpaperIsDarkenedByTheAlphaAndASolidOneComesFromTheImages()
        {
            string file = System.IO.Path.Combine(System.IO.Path.GetTempPath(), "tk-white-" + Guid.NewGuid().ToString("N") + ".png");
            using (var white = new Bitmap(4, 4))
            {
                using (var g = Graphics.FromImage(white)) g.Clear(Color.White);
                white.Save(file);
            }
            var profile = new TKProfile();
            profile.Applications.WallPaperType = WallPaperType.Custom;
            profile.Applications.CustomWallPaper = file;
            using (var dark = ImageResourceHelper.GetWallPaperForProfileWithAlpha(profile, ProductType.ThinKiosk, 0.5f))
                Assert.InRange(dark.GetPixel(1, 1).R, 125, 130);
            System.IO.File.Delete(file);
            profile.Applications.WallPaperType = WallPaperType.Solid;
            profile.Applications.WallPaperColour = WallPaperColour.Dark;
            Assert.NotNull(ImageResourceHelper.GetWallPaperForProfile(profile, ProductType.ThinKiosk));
        }

        [Fact]
        public void MessageBoxShowsTheExpandedTitle()
        {
            var captions = ClosingMessageBoxes(() => Utils.RaiseMsgBox("%PRODUCT_NAME% error", "Something failed", 1));
            Assert.Equal(new[] { Macros.ExpandMacros("%PRODUCT_NAME%") + " error" }, captions);
        }
    }
}
