/*
 * Holds the appearance and power-menu settings the secure desktop reads at run time. Each starts
 * at a default until LoadConfiguration copies it from a profile, and other helpers read these
 * values; ThemeHelper, for example, picks its skin from Theme.
 */
using System.Drawing;

using ThinKiosk.Configuration.Profile;
using ThinKiosk.Resources;
using ThinKiosk.SecureDesktop.Forms;

using PrileRex.Core.Products;

namespace ThinKiosk.SecureDesktop.AppFrame;

internal static class ConfigurationHelper
{
    public static ProductType ProductType { get; private set; } = default;
    public static Theme Theme { get; private set; } = Theme.Default;

    public static WallPaperType WallPaperType { get; private set; } = WallPaperType.Colour;
    public static Color SolidColour { get; private set; } = SystemColors.Desktop;
    public static Image WallPaperImage { get; private set; } = null;

    public static bool ShowMenuSignOut { get; private set; } = true;
    public static bool ShowMenuRestart { get; private set; } = true;
    public static bool ShowMenuShutdown { get; private set; } = true;
    public static bool ShowLockedSignOut { get; private set; } = true;
    public static bool ShowLockedRestart { get; private set; } = true;
    public static bool ShowLockedShutdown { get; private set; } = true;
    public static bool ShowPowerButton { get; private set; } = true;

    /// <summary>
    /// Returns false and keeps the current values when profile is null. If reading any nested
    /// setting throws, the exception is swallowed and false is returned, but properties assigned
    /// before the failure keep their new values.
    /// </summary>
    public static bool LoadConfiguration(TKProfile profile, ProductType product)
    {
        if (profile != null)
        {
            try
            {
                ProductType = product;
                Theme = profile.Appearance.Theme;
                WallPaperType = profile.Applications.WallPaperType;
                SolidColour = profile.Applications.SolidColour;
                // The wallpaper is built for this profile and product using the renderer's desktop
                // alpha.
                WallPaperImage = ImageResourceHelper.GetWallPaperForProfileWithAlpha(profile, product, DefaultStyleRenderer.DesktopImageAlpha);

                ShowMenuSignOut = !profile.Appearance.RibbonStatusBar.HideLogoff;
                ShowMenuRestart = !profile.Appearance.RibbonStatusBar.HideRestart;
                ShowMenuShutdown = !profile.Appearance.RibbonStatusBar.HideShutdown;
                ShowLockedSignOut = profile.ComputerSettings.LockScreen.AllowLogoff;
                ShowLockedRestart = profile.ComputerSettings.LockScreen.AllowRestart;
                ShowLockedShutdown = profile.ComputerSettings.LockScreen.AllowShutdown;
                // The power button appears when the lock screen allows at least one action; for
                // example, allowing only restart gives true and allowing none gives false. The
                // ribbon menu flags do not affect it.
                ShowPowerButton = ShowLockedSignOut || ShowLockedRestart || ShowLockedShutdown;

                // Called last, and only when every assignment above has succeeded.
                DefaultStyleRenderer.UpdatePanelImages();

                return true;
            }
            catch
            {
            }
        }

        return false;
    }
}
