using System;
using System.Diagnostics;
using System.IO;
using System.IO.Pipes;
using System.Text;
using System.Threading;

using Newtonsoft.Json;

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
        /// Starts the secure desktop (re-authentication) program when show is set, and hosts the
        /// pipe it names: its requests (profile, sign-in checks, power actions) are passed on to the
        /// machine service and the answers handed back. When show is clear, a running secure desktop
        /// is asked to close.
        /// </summary>
        public static void ShowSecureDesktop(bool show)
        {
            lock (secureDesktopLock)
            {
                if (!show)
                {
                    secureDesktopChannel?.Send(PipeEncoding.GetBytes(JsonConvert.SerializeObject(new IPCData { Command = IPCCommand.Close })), 5000);
                    return;
                }
                if (secureDesktop != null)
                {
                    return;
                }
                var pipeName = "CacheSize=" + Process.GetCurrentProcess().Id;
                var server = new NamedPipeServerStream(pipeName, PipeDirection.InOut, 1, PipeTransmissionMode.Byte, PipeOptions.Asynchronous);
                var program = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "ThinKiosk.SecureDesktop.exe");
                Logger.CLogger.Log("Starting secure desktop " + program, "ShowSecureDesktop");
                // Under Mono a program is started through the runtime.
                var process = secureDesktop = Type.GetType("Mono.Runtime") != null
                    ? Process.Start(new ProcessStartInfo("mono", $"\"{program}\" {pipeName}") { UseShellExecute = false })
                    : Process.Start(new ProcessStartInfo(program, pipeName) { UseShellExecute = false });
                new Thread(() =>
                {
                    try
                    {
                        if (server.WaitForConnectionAsync().Wait(60000))
                        {
                            lock (secureDesktopLock)
                            {
                                secureDesktopChannel = new CommsChannel(server, null, request => ServiceComms.RawSend(request) ?? PipeEncoding.GetBytes(JsonConvert.SerializeObject(new IPCData { Success = false })));
                            }
                        }
                        // The process handle stays the Process object's: the wrapper does not close it.
                        new MyWaitHandle(process.Handle).WaitOne();
                        Logger.CLogger.Log($"Secure desktop ended: {(process.ExitCode == 0 ? "unlocked" : "exit code " + process.ExitCode)}", "ShowSecureDesktop");
                    }
                    finally
                    {
                        lock (secureDesktopLock)
                        {
                            secureDesktopChannel = null;
                            secureDesktop = null;
                        }
                        server.Dispose();
                    }
                }) { IsBackground = true, Name = "SecureDesktop" }.Start();
            }
        }

        private static readonly object secureDesktopLock = new object();
        private static readonly UnicodeEncoding PipeEncoding = new UnicodeEncoding(false, false);
        private static CommsChannel secureDesktopChannel;
        private static Process secureDesktop;
    }
}
