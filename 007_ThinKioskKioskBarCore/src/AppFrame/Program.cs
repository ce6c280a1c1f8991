using System;
using System.Windows.Forms;

namespace ThinKiosk.KioskBar.Core.AppFrame
{
    /// <summary>
    /// The kiosk bar program, started by the shell with the pipe id as its second argument: the
    /// kiosk desktop is taken over until the bar is closed, then given back.
    /// </summary>
    internal static class Program
    {
        [STAThread]
        private static void Main()
        {
            Application.EnableVisualStyles();
            Application.SetCompatibleTextRenderingDefault(false);
            ThemeHelper.SetTheme();
            DesktopManager.Select();
            Application.Run();
            DesktopManager.Dispose();
        }
    }
}
