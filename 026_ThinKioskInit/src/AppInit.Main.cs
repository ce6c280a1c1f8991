using System;
using System.Threading;
using System.Windows.Forms;

using DevExpress.XtraSplashScreen;

using PrileRex.Core.Logging;
using PrileRex.Core.Products;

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

            var profile = new IPCData { Command = IPCCommand.ProfileRequest };
            if (ServiceComms.ClientSend2WithResult(ref profile) && !string.IsNullOrEmpty(profile.s1))
            {
                Globals.TKProfile = TKProfile.Import(profile.s1, (ProductType)profile.i1);
            }

            new Thread(AdminActionHandler) { IsBackground = true, Name = "AdminAction" }.Start();

            SplashScreenManager.ShowForm(typeof(frmSplashScreen));
            var whatNext = StartupChecks.DoStartupChecks(false);
            SplashScreenManager.CloseForm();
            Logger.CLogger.Log($"Start-up checks: {whatNext}", "Main");

            if (whatNext == ContinueAction.Continue)
            {
                StartupCompleted = true;
                InitShutdownEvent.WaitOne();
            }

            ServiceComms.Close();
            return whatNext == ContinueAction.Continue ? 0 : 1;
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
