using System;
using System.Net.NetworkInformation;
using System.Threading;
using System.Windows.Forms;

using DevExpress.XtraSplashScreen;

using Newtonsoft.Json;

using PrileRex.Core.Logging;
using PrileRex.Core.Products;
using PrileRex.Management.DataObjects;

using Shared.Comms;

using Action = PrileRex.Management.Interface.AdminAction;

using ThinKiosk.Common;
using ThinKiosk.Configuration.Profile;
using ThinKiosk.Init.UI.Dialogs;

namespace ThinKiosk.Init
{
    internal static partial class AppInit
    {
        /// <summary>
        /// Joins the machine service (whose commands arrive at PipeCallbackService), loads the
        /// profile, runs the start-up checks under the splash screen, then serves admin-action
        /// requests until the service or the checks end the session.
        /// </summary>
        [STAThread]
        public static int Main(string[] args)
        {
            Application.EnableVisualStyles();
            Application.SetCompatibleTextRenderingDefault(false);

            ServiceComms = new ProcessComms(CommsChannel.ServicePipeName, () => InitShutdownEvent.Set(), PipeCallbackService.PipeCallback);

            // This start reads the profile itself: the service's load events for it are no change.
            IgnoreProfileLoadEvents = true;
            var profile = RequestProfile();
            if (profile.Success && string.IsNullOrEmpty(profile.s1))
            {
                // The service has no profile loaded yet (one of several is being chosen): the start
                // waits until the service reports the profile loaded.
                WaitForMultipleProfileLoaded = true;
                Logger.CLogger.Log("Waiting for the profile to be loaded", "Main");
                WaitHandle.WaitAny(new WaitHandle[] { MultipleProfileLoaded, InitShutdownEvent });
                RequestProfile();
            }

            new Thread(AdminActionHandler) { IsBackground = true, Name = "AdminAction" }.Start();
            new Thread(() => { while (true) PerformUICloseActions(); }) { IsBackground = true, Name = "UICloseActions" }.Start();

            SplashScreenManager.ShowForm(typeof(frmSplashScreen));
            WaitForTheNetwork(NetworkInterface.GetIsNetworkAvailable);
            var whatNext = ContinueAction.Continue;
            if (Globals.TKProfile.ThinKiosk.KioskMode == KioskMode.SRW)
            {
                // The session reinitializer's session starts only once the user agrees to its log out.
                SRWSessionActive = SRW.ShowStartupMessage();
                if (!SRWSessionActive)
                {
                    whatNext = ContinueAction.Exit;
                }
            }
            if (whatNext == ContinueAction.Continue)
            {
                whatNext = StartupChecks.DoStartupChecks(false);
            }
            SplashScreenManager.CloseForm();
            Logger.CLogger.Log($"Start-up checks: {whatNext}", "Main");

            if (whatNext == ContinueAction.Continue)
            {
                StartupCompleted = true;
                IgnoreProfileLoadEvents = false;
                SEPUserHandler.SetServiceMonitorState(true);
                APUserHandler.SetRepeatScanState(true);
                // Under Mono a window closed on another thread (the relaunch panel, a notification or
                // admin request) leaves the screen only once the display connection is flushed: the wait does so.
                while (!InitShutdownEvent.WaitOne(250))
                {
                    Application.DoEvents();
                }
                APUserHandler.SetRepeatScanState(false);
                SEPUserHandler.SetServiceMonitorState(false);
                SEPUserHandler.RequestUndoOnClose();
            }

            ServiceComms.Close();
            return whatNext == ContinueAction.Continue ? 0 : 1;
        }

        /// <summary>
        /// Asks the service for the profile. One it sends becomes Init's profile, and its device
        /// settings (the management's, under the profile's ThinKiosk section) Init's DeviceSettings.
        /// </summary>
        internal static IPCData RequestProfile()
        {
            var profile = new IPCData { Command = IPCCommand.ProfileRequest };
            ServiceComms.ClientSend2WithResult(ref profile);
            profile = profile ?? new IPCData();
            if (profile.Success && !string.IsNullOrEmpty(profile.s1))
            {
                ProductManager.SetProduct((ProductType)profile.i1);
                Globals.TKProfile = TKProfile.Import(profile.s1, (ProductType)profile.i1);
                DeviceSettings = JsonConvert.DeserializeObject<DeviceSettings>(profile.s1);
            }
            return profile;
        }

        /// <summary>
        /// Waits for close actions that the service records (PERFORM_UICLOSE_ACTIONS) and for the
        /// shell's end (THINKIOSKUI_LAUNCHING), then carries them out: the profile is asked for again
        /// and the power action done. The package check is the service's: Init holds no package code.
        /// </summary>
        internal static void PerformUICloseActions()
        {
            PerformActionsOnUICloseEvent.WaitOne();
            ThinKioskUIProcessEnded.WaitOne();
            PerformActionsOnUICloseEvent.Reset();
            Logger.CLogger.Log($"Shell ended: close actions (packages {CheckPackagesOnUIClose}, profile {CheckProfileOnUIClose}, power {PerformActionsOnUIClosePowerAction})", "PerformUICloseActions");
            if (CheckProfileOnUIClose)
            {
                RequestProfile();
            }
            switch (PerformActionsOnUIClosePowerAction)
            {
                case PowerAction.Logoff:
                    PowerActions.Logoff(true);
                    break;
                case PowerAction.Lock:
                    PowerActions.Lock();
                    break;
                case PowerAction.Restart:
                    PowerActions.Restart(true);
                    break;
                case PowerAction.Shutdown:
                    PowerActions.Shutdown(true);
                    break;
            }
        }

        /// <summary>
        /// While no network is up, the splash offers Cancel (and the Wi-Fi picker where the device
        /// has a wireless adapter) and the start waits, at most 90 s, for a network or the Cancel.
        /// </summary>
        internal static void WaitForTheNetwork(Func<bool> isNetworkAvailable)
        {
            frmSplashScreen.WaitForNetwork = !isNetworkAvailable();
            if (!frmSplashScreen.WaitForNetwork)
            {
                return;
            }
            LogWithSplash("Waiting for a network connection...");
            SplashScreenManager.Default?.SendCommand(frmSplashScreen.SplashScreenCommand.CancelVisibility, true);
            SplashScreenManager.Default?.SendCommand(frmSplashScreen.SplashScreenCommand.WifiVisibility, Networking.WiFi.Utils.IsWiFiAdapterEnabled());
            for (var time = 0; frmSplashScreen.WaitForNetwork && !isNetworkAvailable() && time < 90; time++)
            {
                Thread.Sleep(1000);
            }
            Logger.CLogger.Log(frmSplashScreen.WaitForNetwork ? "Network wait ended" : "Network wait cancelled", "WaitForTheNetwork");
            frmSplashScreen.WaitForNetwork = false;
            SplashScreenManager.Default?.SendCommand(frmSplashScreen.SplashScreenCommand.WifiVisibility, false);
            SplashScreenManager.Default?.SendCommand(frmSplashScreen.SplashScreenCommand.CancelVisibility, false);
        }

        /// <summary>Asks the user about each signalled admin action; the answer goes back to the waiting pipe callback.</summary>
        private static void AdminActionHandler()
        {
            while (true)
            {
                AdminAction.EventStart.WaitOne();
                // The dialog knows the actions by their Pascal-case names.
                var action = AdminAction.ActionType;
                var shown = action == Action.LOGOFF ? Action.Logoff :
                            action == Action.RESTART ? Action.Restart :
                            action == Action.SHUTDOWN ? Action.Shutdown :
                            action == Action.REMOTECONTROL ? Action.VNC : action;
                using (var request = new frmAdminRequest(shown))
                {
                    AdminAction.Result = request.ShowDialog() == DialogResult.OK;
                    AdminAction.TimedOut = request.TimedOut;
                }
                AdminAction.EventComplete.Set();
            }
        }
    }
}
