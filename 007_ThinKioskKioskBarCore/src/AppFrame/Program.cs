using System;
using System.Windows.Forms;

namespace ThinKiosk.KioskBar.Core.AppFrame
{
    /// <summary>
    /// The kiosk bar program, started by the shell with the pipe id as its first argument: the
    /// kiosk desktop is taken over until the host asks the bar to close, then given back.
    /// </summary>
    internal static class Program
    {
        [STAThread]
        private static void Main()
        {
            Application.EnableVisualStyles();
            Application.SetCompatibleTextRenderingDefault(false);
            // The theme is read from the profile, so the settings (and the logging flag) are
            // loaded before the log is opened.
            ThemeHelper.SetTheme();
            DebugHelper.InitializeLogging();
            DesktopManager.Select();
            DisplayWatcher.Initialize();
            // Runs until the host's close request ends the loop (ConfigurationHelper.OnHostRequest).
            Application.Run();
            DisplayWatcher.Dispose();
            DesktopManager.Dispose();
        }
    }
}
