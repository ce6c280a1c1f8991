/*
 * Applies the configured theme to the DevExpress default look-and-feel and picks the desktop
 * wallpaper bitmap from ConfigurationHelper's settings. SetTheme turns on form skins and registers
 * the bonus skins on every call. Its first call sets the default skin through ToThemeName and
 * remembers UserLookAndFeel.Default; later calls assign that remembered object back, re-applying
 * the skin name only when reload is true. GetWallPaperImage chooses by wallpaper type and colour,
 * using alternative images for several colours when the product has the Restricted capability. It
 * returns the grey tile when no case matches or an exception occurs.
 */
using DevExpress.LookAndFeel;
using DevExpress.Skins;
using DevExpress.UserSkins;
using System;
using System.Drawing;
using System.IO;
using ThinKiosk.KioskBar.Core;
using ThinKiosk.Configuration.Profile;
using ThinKiosk.Configuration;
using PrileRex.Core.Products;
using ThinKiosk.Resources;

namespace ThinKiosk.KioskBar.Core
{
    public static class ThemeHelper
    {
        private static UserLookAndFeel defaultLookAndFeel = null;

        /// <summary>
        /// Equivalent to SetTheme(false), so after the first call it does not re-read
        /// ConfigurationHelper.Theme.
        /// </summary>
        public static void SetTheme()
        {
            SetTheme(false);
        }

        public static void SetTheme(bool reload)
        {
            // skin manager 
            SkinManager.EnableFormSkins();

            // enable bonus skins as well
            BonusSkins.Register();

            if (defaultLookAndFeel != null)
            {
                // Without reload, a changed Theme setting is not applied; pass true after
                // LoadSettings has replaced the settings.
                if (reload)
                {
                    defaultLookAndFeel.SetSkinStyle(ToThemeName(ConfigurationHelper.Theme));
                }
                UserLookAndFeel.Default.Assign(defaultLookAndFeel);
            }
            else
            {
                // set the theme
                UserLookAndFeel.Default.SetSkinStyle(ToThemeName(ConfigurationHelper.Theme));
                defaultLookAndFeel = UserLookAndFeel.Default;
            }
        }

        public static Bitmap GetWallPaperImage()
        {
            try
            {
                // Computed once up front; it chooses between the two image sets in the Custom
                // fallback and in several Theme colours.
                bool restrict = ProductManager.IsEnabled(ConfigurationHelper.ProductType, ProductCapabilities.Restricted);

                switch (ConfigurationHelper.WallPaperType)
                {
                    case WallPaperType.Custom:
                        string customwallpaper = Environment.ExpandEnvironmentVariables(ConfigurationHelper.CustomWallPaper);
                        // Environment variables in the path are expanded first; an empty result or
                        // a missing file falls back to the steel image rather than to no
                        // wallpaper.
                        if(!string.IsNullOrWhiteSpace(customwallpaper) && File.Exists(customwallpaper))
                        {
                            return (Bitmap)Bitmap.FromFile(customwallpaper);
                        }
                        else
                        {
                            return restrict ? Images.SRWsteelTK : Images.steeltk;
                        }

                    case WallPaperType.None:
                        // None returns null instead of an image, so callers must handle having no
                        // wallpaper.
                        return null;

                    case WallPaperType.Theme:
                        switch (ConfigurationHelper.WallPaperColour)
                        {
                            // White_Blue and the tile and pattern colours ignore the Restricted
                            // capability; Dark, Green, Blue, Pink and Steel each have two
                            // variants.
                            case WallPaperColour.White_Blue:
                                return Images.sfwallpaper2;
                            case WallPaperColour.Dark:
                                return restrict ? Images.SRWtkdark : Images.tkdark;
                            case WallPaperColour.Green:
                                return restrict ? Images.SRWtkgreen : Images.tkgreen;
                            case WallPaperColour.Blue:
                                return restrict ? Images.SRWtkblue : Images.tkblue;
                            case WallPaperColour.Pink:
                                return restrict ? Images.SRWtkpink : Images.tkpink;

                            case WallPaperColour.Grey:
                                return Images.greyTileBG;
                            case WallPaperColour.Black:
                                return Images.BlackTileBg;
                            case WallPaperColour.DarkBlue:
                                return Images.BlueTileBG1;
                            case WallPaperColour.DarkGrey:
                                return Images.DarkGreyTileBG;
                            case WallPaperColour.ISSGreen:
                                return Images.GreenTileBg;
                            case WallPaperColour.White:
                                return Images.WhiteTileBg;
                            case WallPaperColour.Pattern_Pink:
                                return Images.pinkbub;
                            case WallPaperColour.Pattern_Purple:
                                return Images.lavenbub;
                            case WallPaperColour.Pattern_Teal:
                                return Images.tealbub;
                            case WallPaperColour.Pattern_Turqoise:
                                return Images.turqbub;

                            // Steel shares the default branch, so any unlisted colour gives the
                            // steel image.
                            case WallPaperColour.Steel:
                            default:
                                return restrict ? Images.SRWsteelTK : Images.steeltk;
                        }
                }
            }
            catch { }

            // default
            return Images.greyTileBG;
        }

        /// <summary>
        /// Maps a Theme value to the skin name passed to SetSkinStyle. The names do not follow the
        /// enum names: for example, Office2016White gives "Office 2010 Silver" and Office2010Silver
        /// gives "Foggy". Any unlisted value gives the same name as Office2016Colourful.
        /// </summary>
        private static string ToThemeName(Theme theme)
        {
            string name = string.Empty;

            switch (theme)
            {
                case Theme.Office2016Colourful:
                    name = "DevExpress Style";
                    break;

                case Theme.Office2016Dark:
                    name = "DevExpress Dark Style";
                    break;

                case Theme.Office2016Black:
                    name = "Office 2010 Black";
                    break;

                case Theme.Office2016Blue:
                    name = "Office 2010 Blue";
                    break;

                case Theme.Office2016White:
                    name = "Office 2010 Silver";
                    break;

                case Theme.Office2010Silver:
                    name = "Foggy";
                    break;

                case Theme.Office2007Black:
                    name = "Office 2007 Black";
                    break;

                case Theme.Office2007Blue:
                    name = "Office 2007 Blue";
                    break;

                case Theme.Office2007Green:
                    name = "Office 2007 Green";
                    break;

                case Theme.Office2007Pink:
                    name = "Office 2007 Pink";
                    break;

                case Theme.Office2007Silver:
                    name = "Office 2007 Silver";
                    break;

                default:
                    name = "DevExpress Style";
                    break;
            }

            return name;
        }

    }
}
