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
            // The log is opened first (logging is on by default), so the profile's settings reach
            // it; a profile with bar logging off removes it again.
            DebugHelper.InitializeLogging();
            ThemeHelper.SetTheme();
            DesktopManager.Select();
            DisplayWatcher.Initialize();
            // Runs until the host's close request ends the loop (ConfigurationHelper.OnHostRequest).
            Application.Run();
            DisplayWatcher.Dispose();
            DesktopManager.Dispose();
        }
    }
}
