using System;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using System.Threading;
using System.Threading.Tasks;
using System.Windows.Forms;
using DevExpress.XtraSplashScreen;
using DevExpress.XtraTreeList;
using Newtonsoft.Json;
using PrileRex.Core.Products;
using Shared.Comms;
using ThinKiosk.Common;
using ThinKiosk.Common.WindowsUpdate.ClientResponse;
using ThinKiosk.Configuration.Profile;
using ThinKiosk.Init;
using ThinKiosk.Init.UI.Dialogs;
using ThinKiosk.Tests.SecureDesktop;
using Xunit;

namespace ThinKiosk.Tests.Init
{
    /// <summary>Init's start-up checks (026) as the machine service answers them.</summary>
    public class StartupCheckTests
    {
        // A restart the service says may wait is offered under the splash; left alone, the countdown's end defers it (DWUR to the service).
        [Fact]
        public void WindowsUpdateRestartOfferedAtStartupIsDeferredWhenItsCountdownEnds()
        {
            var profile = TKProfile.CreateDefaultProfile(ProductType.ThinKiosk);
            profile.EndPointProtection.WindowsUpdate.Enabled = true;
            Globals.TKProfile = profile;
            Globals.IsEnterprisePlusLicensed = true; // a test may set the flags behind the licence check
            var patches = new PatchingDataThinKiosk { DisplayRestartRequired = true, CanDeferRestart = true, PatchesAvailable = new List<WindowsPatch>(), PatchesMissing = new List<string>() };
            var service = new LockHost(r => r.Command == IPCCommand.GetPatchingData ? new IPCData { Success = true, s1 = JsonConvert.SerializeObject(patches) } : null, "ThinKioskInitTest");
            AppInit.ServiceComms = new ProcessComms(service.Id, null, PipeCallbackService.PipeCallback);
            SplashScreenManager.ShowForm(typeof(frmSplashScreen));
            try
            {
                var checks = Task.Factory.StartNew(() => StartupChecks.DoStartupChecks(false), TaskCreationOptions.LongRunning);
                var offer = InitTests.Shown<frmWindowsUpdate>(60);
                Assert.True(offer != null, "the Windows Update restart offer (frmWindowsUpdate) was not shown within 60 s of the start-up checks' start");
                offer.Invoke(new Action(() =>
                {
                    Assert.Equal("sbRestart sbDeferRestart", string.Join(" ", new[] { "sbRestart", "sbDeferRestart", "sbInstall", "sbDeferInstall" }.Where(b => offer.Controls.Find(b, false).Single().Visible)));
                    typeof(frmWindowsUpdate).GetField("_countDown", BindingFlags.NonPublic | BindingFlags.Instance).SetValue(offer, 59); // one tick before the end
                }));
                Assert.True(checks.Wait(60000), "the start-up checks did not go on within 60 s of the restart offer's last countdown tick");
                Assert.Equal(ContinueAction.Continue, checks.Result);
                Assert.True(service.Received(IPCCommand.WindowsUpdateDefer), "the service was not told to defer the restart (WindowsUpdateDefer) when the offer's countdown ended");
                Assert.False(offer.RestartNeeded);
            }
            finally
            {
                SplashScreenManager.CloseForm();
                Globals.IsEnterprisePlusLicensed = false;
                AppInit.ServiceComms.Close();
                service.Dispose();
            }
        }

        // An answer ends the countdown, so an install the user chose is not deferred when the minute is up.
        [Fact]
        public void InstallChosenBeforeTheCountdownEndsIsNotDeferredLater()
        {
            var events = new List<string>();
            using (var offer = new frmWindowsUpdate(true, false, true, false, System.Drawing.Point.Empty))
            {
                offer.IWU += () => events.Add("install");
                offer.DWUI += () => events.Add("defer");
                offer.Show();
                typeof(frmWindowsUpdate).GetField("_countDown", BindingFlags.NonPublic | BindingFlags.Instance).SetValue(offer, 59); // one tick before the end
                ((DevExpress.XtraEditors.SimpleButton)offer.Controls.Find("sbInstall", false).Single()).PerformClick();
                for (var end = DateTime.Now.AddSeconds(3); DateTime.Now < end; Thread.Sleep(20)) Application.DoEvents();
            }
            Assert.Equal(new[] { "install" }, events);
        }

        // The services the start-up check acted on are listed with their actions; the list closes itself as OK and the profile's action follows.
        [Fact]
        public void SepStartupNotificationsListTheServicesAndCloseThemselves()
        {
            var profile = TKProfile.CreateDefaultProfile(ProductType.ThinKiosk);
            profile.EndPointSecurity.SEP.Enabled = true;
            profile.EndPointSecurity.SEP.DisplayMessage = true;
            profile.EndPointSecurity.SEP.MessageTitle = "Services";
            profile.EndPointSecurity.SEP.MessageAction = (int)ContinueAction.Logout;
            Globals.TKProfile = profile;
            Globals.IsEnterprisePlusLicensed = true;
            var service = new LockHost(r => r.Command == IPCCommand.SEP_STARTUP_CHECK ? new IPCData { Success = true, b1 = true } : null, "ThinKioskInitTest");
            AppInit.ServiceComms = new ProcessComms(service.Id, null, PipeCallbackService.PipeCallback);
            try
            {
                var check = Task.Factory.StartNew(() => SEPUserHandler.RequestStartupCheck(), TaskCreationOptions.LongRunning);
                Assert.True(service.Received(IPCCommand.SEP_STARTUP_CHECK), "Init did not ask the service for the start-up service check (SEP_STARTUP_CHECK) within 60 s");
                PipeCallbackService.PipeCallback(JsonConvert.SerializeObject(new IPCData { Command = IPCCommand.ON_SEP_STARTUP_CHECK_COMPLETE, s1 = "{'spooler':'Stopped'}" }));
                var list = InitTests.Shown<frmNotificationsList>(60);
                Assert.True(list != null, "the list of the services the check acted on (frmNotificationsList) was not shown within 60 s of the service's check result (ON_SEP_STARTUP_CHECK_COMPLETE)");
                var shown = (string)list.Invoke(new Func<string>(() =>
                {
                    var node = ((TreeList)list.Controls.Find("tlNotifications", true).Single()).Nodes[0];
                    return list.Text + ": " + node[0] + " " + node[1];
                }));
                Assert.Equal("Services: spooler Stopped", shown);
                Assert.False(check.Wait(5000)); // the user has 10 s
                Assert.True(check.Wait(60000), "the start-up service check did not end within 65 s of its list's showing");
                Assert.Equal(ContinueAction.Logout, check.Result);
            }
            finally
            {
                Globals.IsEnterprisePlusLicensed = false;
                AppInit.ServiceComms.Close();
                service.Dispose();
            }
        }
    }
}
