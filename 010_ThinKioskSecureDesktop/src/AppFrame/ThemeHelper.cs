/*
 * Applies the DevExpress skin chosen by ConfigurationHelper.Theme to the application's default
 * look and feel. ConfigurationHelper.LoadConfiguration should therefore run before the first
 * SetTheme call, or the default style is used.
 */
using DevExpress.LookAndFeel;
using DevExpress.Skins;
using DevExpress.UserSkins;

using ThinKiosk.Configuration.Profile;

namespace ThinKiosk.SecureDesktop.AppFrame;

public static class ThemeHelper
{
    private static UserLookAndFeel defaultLookAndFeel;
    public static void SetTheme()
    {
        SetTheme(false);
    }

    /// <summary>
    /// The first call sets the skin on UserLookAndFeel.Default and keeps that object. Later calls
    /// assign the kept object back to the default, re-reading the theme only when reload is true.
    /// Form skins and bonus skins are registered on every call, before any skin name is applied.
    /// </summary>
    public static void SetTheme(bool reload)
    {
        SkinManager.EnableFormSkins();
        BonusSkins.Register();

        if (defaultLookAndFeel != null)
        {
            if (reload)
            {
                defaultLookAndFeel.SetSkinStyle(ToThemeName(ConfigurationHelper.Theme));
            }
            UserLookAndFeel.Default.Assign(defaultLookAndFeel);
        }
        else
        {
            UserLookAndFeel.Default.SetSkinStyle(ToThemeName(ConfigurationHelper.Theme));
            defaultLookAndFeel = UserLookAndFeel.Default;
        }
    }

    /// <summary>
    /// Maps a profile theme to a DevExpress skin name; any value not listed falls back to
    /// "DevExpress Style".
    /// </summary>
    private static string ToThemeName(Theme theme)
    {
        var result = string.Empty;

        switch (theme)
        {
            case Theme.Default: result = "DevExpress Style"; break;
            case Theme.Dark: result = "DevExpress Dark Style"; break;

            case Theme.Office2010Black: result = "Office 2010 Black"; break;
            case Theme.Office2010Blue: result = "Office 2010 Blue"; break;
            case Theme.Office2010Silver: result = "Office 2010 Silver"; break;

            case Theme.Foggy: result = "Foggy"; break;

            case Theme.Office2007Black: result = "Office 2007 Black"; break;
            case Theme.Office2007Blue: result = "Office 2007 Blue"; break;
            case Theme.Office2007Green: result = "Office 2007 Green"; break;
            case Theme.Office2007Pink: result = "Office 2007 Pink"; break;
            case Theme.Office2007Silver: result = "Office 2007 Silver"; break;

            default: result = "DevExpress Style"; break;
        }

        return result;
    }
}
