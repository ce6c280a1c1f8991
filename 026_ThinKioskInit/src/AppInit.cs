using System.Diagnostics;
using System.IO;
using System.Threading;

using PrileRex.Core.Logging;
using PrileRex.Management.DataObjects;

using Shared.Comms;

using ThinKiosk.Init.UI.Dialogs;

namespace ThinKiosk.Init
{
    /// <summary>
    /// The per-user Init process: its link to the machine service, the device settings and the
    /// state shared by the pipe callback, the start-up checks and the admin-action handler.
    /// </summary>
    internal static partial class AppInit
    {
        public static ProcessComms ServiceComms { get; set; }

        public static DeviceSettings DeviceSettings { get; set; } = new DeviceSettings();

        /// <summary>The admin action that the pipe callback hands to the UI thread and waits on.</summary>
        public static RequestAction AdminAction { get; } = new RequestAction();

        public static bool StartupCompleted { get; set; }
        public static bool WaitForMultipleProfileLoaded { get; set; }
        public static bool IgnoreProfileLoadEvents { get; set; }
        public static bool SRWSessionActive { get; set; }
        public static bool ThinKioskUIRunning { get; set; }
        public static bool CheckPackagesOnUIClose { get; set; }
        public static bool CheckProfileOnUIClose { get; set; }
        public static Configuration.Profile.PowerAction? PerformActionsOnUIClosePowerAction { get; set; }

        public static ManualResetEvent MultipleProfileLoaded { get; } = new ManualResetEvent(false);
        public static ManualResetEvent PerformActionsOnUICloseEvent { get; } = new ManualResetEvent(false);
        public static ManualResetEvent ThinKioskUIProcessEnded { get; } = new ManualResetEvent(false);
        public static ManualResetEvent InitShutdownEvent { get; } = new ManualResetEvent(false);

        /// <summary>The desktop Init started on, shown again when the service asks for it.</summary>
        internal static Desktop _currentDesktop = Desktop.Current;

        /// <summary>Logs the message and shows it on the splash screen when one is up.</summary>
        public static void LogWithSplash(string message, LoggingSeverity severity = LoggingSeverity.Information)
        {
            if (!string.IsNullOrEmpty(message))
            {
                Logger.CLogger.Log(message, severity, "Init");
            }
            if (frmSplashScreen.ActiveSplashScreen is frmSplashScreen splash && !splash.IsDisposed)
            {
                splash.ProcessCommand(frmSplashScreen.SplashScreenCommand.DisplayMessage, message);
            }
        }

        /// <summary>
        /// Starts the secure desktop (re-authentication) program when show is set; it finds this
        /// user's session through the machine service.
        /// </summary>
        public static void ShowSecureDesktop(bool show)
        {
            if (!show)
            {
                return;
            }
            var program = Path.Combine(Path.GetDirectoryName(typeof(AppInit).Assembly.Location), "ThinKiosk.SecureDesktop.exe");
            Logger.CLogger.Log("Starting secure desktop " + program, "ShowSecureDesktop");
            Process.Start(program, "CacheSize=" + Process.GetCurrentProcess().Id);
        }
    }
}
