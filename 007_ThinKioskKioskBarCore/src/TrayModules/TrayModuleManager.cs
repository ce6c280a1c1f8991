/*
 * Shows or hides the keyboard-layout tray icon, doing nothing either way unless ShowSystemTray is
 * on; HideIcons runs when the last notifications instance unregisters.
 */
namespace ThinKiosk.KioskBar.Core.TrayModules
{
    internal static class TrayModuleManager
    {
        public static void ShowIcons()
        {
            if (ConfigurationHelper.ShowSystemTray)
            {
                // show notify area notifications
                KeyboardLayoutNotifyIcon.Show();
            }
        }

        public static void HideIcons()
        {
            if (ConfigurationHelper.ShowSystemTray)
            {
                // hide notify area notifications
                KeyboardLayoutNotifyIcon.Hide();
            }
        }
    }
}
