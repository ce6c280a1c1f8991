/*
 * Picks a wallpaper bitmap from a profile's wallpaper type and colour, and can fade it by drawing
 * it with reduced alpha onto a black canvas. Images exposes the bitmaps embedded in the generated
 * Resources class, and Utils shows a message box after expanding macros in its text.
 * GetWallPaperForProfileWithAlpha calls GetWallPaperForProfile first and only blends the bitmap
 * that comes back.
 */
namespace ThinKiosk.Resources
{
    using System;
    using System.Drawing;
    using System.Drawing.Imaging;
    using System.IO;
    using System.Windows.Forms;

    using ThinKiosk.Configuration;
    using ThinKiosk.Configuration.Profile;

    using DevExpress.XtraEditors;

    using PrileRex.Core;
    using PrileRex.Core.Logging;
    using static PrileRex.Core.Logging.Logger;
    using PrileRex.Core.Products;
    using Macros = ThinKiosk.Configuration.Macros;

    public static class ImageResourceHelper
    {
        /// <summary>
        /// As the alpha argument, 0.7 falls inside the open range (0, 1), so the wallpaper is drawn
        /// at about 70% opacity over black.
        /// </summary>
        public const float DefaultDesktopBackgroundAlpha = 0.7f;

        /// <summary>
        /// Blends only when a wallpaper was found and alpha is strictly between 0 and 1. Values of
        /// 0, 1 or outside that range return the unblended wallpaper unchanged. On success the
        /// original bitmap is disposed and the caller owns the new one. If blending throws, the
        /// error is logged and the original is returned undisposed.
        /// </summary>
        public static Bitmap GetWallPaperForProfileWithAlpha(TKProfile profile, ProductType product, float alpha)
        {
            var original = GetWallPaperForProfile(profile, product);
            if (original != null && alpha > 0 && alpha < 1)
            {
                try
                {
                    // This is an identity matrix except for the alpha row, so only the alpha
                    // channel is scaled. A fully opaque pixel (alpha 255) with alpha 0.7 ends up
                    // at about 178.
                    var colorMatrix = new ColorMatrix(new[]
                    {
                        new[] { 1f, 0, 0, 0, 0 },
                        new[] { 0, 1f, 0, 0, 0 },
                        new[] { 0, 0, 1f, 0, 0 },
                        new[] { 0, 0, 0, alpha, 0 },
                        new[] { 0, 0, 0, 0, 1f }
                    });

                    var imageAttributes = new ImageAttributes();
                    imageAttributes.SetColorMatrix(colorMatrix, ColorMatrixFlag.Default, ColorAdjustType.Bitmap);

                    // The canvas keeps the source size, so the DrawImage call below maps the image
                    // pixel for pixel with no scaling.
                    var blended = new Bitmap(original.Size.Width, original.Size.Height, PixelFormat.Format32bppArgb);
                    using (var g = Graphics.FromImage(blended))
                    {
                        // Clearing to opaque black before drawing makes the faded image darken
                        // toward black rather than become see-through. With alpha 0.7, an opaque
                        // white pixel ends up as roughly (178, 178, 178).
                        g.Clear(System.Drawing.Color.Black);
                        g.DrawImage(original, new Rectangle(0, 0, original.Size.Width, original.Size.Height), 0f, 0f, original.Size.Width, original.Size.Height, GraphicsUnit.Pixel, imageAttributes);
                    }

                    // The original is disposed only after drawing has finished. If an exception is
                    // thrown earlier, this line is skipped and the original is still valid for the
                    // return below.
                    original.Dispose();

                    return blended;
                }
                catch (Exception ex)
                {
                    CLogger.Log("Error creating custom alpha wallpaper - using profile wallpaper", nameof(GetWallPaperForProfileWithAlpha));
                    CLogger.LogException(ex, LoggingSeverity.Error, nameof(GetWallPaperForProfileWithAlpha));
                }
            }

            return original;
        }

        /// <summary>
        /// The Solid type maps each colour to a built-in bitmap, and the Custom type loads a file
        /// from disk. The product check switches some colours to an alternative image set. An
        /// exception outside the custom-file block, including a null profile, is logged and falls
        /// back to greyTileBG.
        /// </summary>
        public static Bitmap GetWallPaperForProfile(TKProfile profile, ProductType product)
        {
            try
            {
                // This flag selects between the paired images for Dark, Green, Blue, Pink and the
                // steel default. It is evaluated before the switch, so a failure here takes the
                // outer greyTileBG fallback.
                var kioskProductEnabled = ProductManager.IsEnabled(product, ProductCapabilities.KioskModeGeneric);

                switch (profile.Applications.WallPaperType)
                {
                    case WallPaperType.Solid: 
                        switch (profile.Applications.WallPaperColour)
                        {
                            case WallPaperColour.StarFish:
                                return Images.sfwallpaper2;
                            case WallPaperColour.Dark:
                                return kioskProductEnabled ? Images.SRWtkdark : Images.tkdark;
                            case WallPaperColour.Green:
                                return kioskProductEnabled ? Images.SRWtkgreen : Images.tkgreen;
                            case WallPaperColour.Blue:
                                return kioskProductEnabled ? Images.SRWtkblue : Images.tkblue;
                            case WallPaperColour.Pink:
                                return kioskProductEnabled ? Images.SRWtkpink : Images.tkpink;                          
                            case WallPaperColour.TileGrey:
                                return Images.greyTileBG;
                            case WallPaperColour.TileBlack:
                                return Images.BlackTileBg;
                            case WallPaperColour.TileBlue:
                                return Images.BlueTileBG1;
                            case WallPaperColour.TileDarkGrey:
                                return Images.DarkGreyTileBG;
                            case WallPaperColour.TileGreen:
                                return Images.GreenTileBg;
                            case WallPaperColour.TileWhite:
                                return Images.WhiteTileBg;
                            case WallPaperColour.BubblePink:
                                return Images.pinkbub;
                            case WallPaperColour.BubbleLaven:
                                return Images.lavenbub;
                            case WallPaperColour.BubbleTeal:
                                return Images.tealbub;
                            case WallPaperColour.BubbleTurq:
                                return Images.turqbub;
                            // Covers any colour value not listed above.
                            default: 
                                return kioskProductEnabled ? Images.SRWsteelTK : Images.steeltk;
                        }
                    case WallPaperType.Custom:
                        try
                        {
                            // Expands references such as %PUBLIC%\wall.jpg. A null path makes this
                            // call throw, which lands in the inner catch and gives the steel
                            // default.
                            var wallpaperFilename = Environment.ExpandEnvironmentVariables(profile.Applications.CustomWallPaper);
                            if (!string.IsNullOrWhiteSpace(wallpaperFilename) && File.Exists(wallpaperFilename))
                            {
                                // The file stays open for as long as the returned image lives. A
                                // file that loads as a non-Bitmap image, such as a metafile, fails
                                // this cast and is handled by the inner catch.
                                return (Bitmap)Image.FromFile(wallpaperFilename);
                            }
                        }
                        catch (Exception ex)
                        {
                            CLogger.Log("Error loading custom wallpaper - reverting to product default", nameof(GetWallPaperForProfile));
                            CLogger.LogException(ex, LoggingSeverity.Error, nameof(GetWallPaperForProfile));
                        }

                        // Reached when the name is blank, the file does not exist, or loading
                        // failed.
                        return kioskProductEnabled ? Images.SRWsteelTK : Images.steeltk;
                }

                // Any WallPaperType other than Solid or Custom yields null, and the alpha variant
                // then returns null as well.
                return null;
            }
            catch (Exception ex)
            {
                CLogger.Log("Error getting wallpaper for profile - reverting to default", nameof(GetWallPaperForProfile));
                CLogger.LogException(ex, LoggingSeverity.Error, nameof(GetWallPaperForProfile));
            }

            return Images.greyTileBG;
        }
    }

    /// <summary>
    /// Public wrappers over the internal generated Resources class. Each read performs a
    /// ResourceManager lookup using the current resource culture.
    /// </summary>
    public static class Images
    {
        #region kiosk images
        public static Bitmap BlackTileBg => Properties.Resources.BlackTileBg;
        public static Bitmap BlueTileBG1 => Properties.Resources.BlueTileBG1;
        public static Bitmap DarkGreyTileBG => Properties.Resources.DarkGreyTileBG;
        public static Bitmap GreenTileBg => Properties.Resources.GreenTileBg;
        public static Bitmap greyTileBG => Properties.Resources.greyTileBG;
        public static Bitmap lavenbub => Properties.Resources.lavenbub;
        public static Bitmap pinkbub => Properties.Resources.pinkbub;
        public static Bitmap sfwallpaper => Properties.Resources.sfwallpaper;
        public static Bitmap sfwallpaper2 => Properties.Resources.sfwallpaper2;
        public static Bitmap SRWsteelTK => Properties.Resources.SRWsteelTK;
        public static Bitmap SRWtkblue => Properties.Resources.SRWtkblue;
        public static Bitmap SRWtkdark => Properties.Resources.SRWtkdark;
        public static Bitmap SRWtkgreen => Properties.Resources.SRWtkgreen;
        public static Bitmap SRWtkpink => Properties.Resources.SRWtkpink;
        public static Bitmap steeltk => Properties.Resources.steeltk;
        public static Bitmap tealbub => Properties.Resources.tealbub;
        public static Bitmap tkblue => Properties.Resources.tkblue;
        public static Bitmap tkdark => Properties.Resources.tkdark;
        public static Bitmap tkgreen => Properties.Resources.tkgreen;
        public static Bitmap tkpink => Properties.Resources.tkpink;
        public static Bitmap turqbub => Properties.Resources.turqbub;
        public static Bitmap WhiteTileBg => Properties.Resources.WhiteTileBg;
        public static Bitmap backgroundimage_big_b => Properties.Resources.backgroundimage_big_b;
        public static Bitmap SRWdarksteelTK => Properties.Resources.SRWdarksteelTK;
        public static Bitmap darksteelTK => Properties.Resources.darksteelTK;
        #endregion

        public static Bitmap Apply16 => Properties.Resources.apply_16x16;
        public static Bitmap Next16 => Properties.Resources.next_16x16;
        public static Bitmap Favourite => Properties.Resources.Favourite_16x16;
    }

    public class Utils
    {
        /// <summary>
        /// Severity 1 shows Error, 2 shows Warning and 3 shows Information, while any other value
        /// keeps Asterisk. In Windows Forms, Asterisk and Information share the same value, so 3
        /// and unmatched severities show the same icon.
        /// </summary>
        public static void RaiseMsgBox(string title, string message, int severity)
        {
            MessageBoxIcon severityIcon = MessageBoxIcon.Asterisk;
            switch (severity)
            {
                case 1: severityIcon = MessageBoxIcon.Error; break;
                case 2: severityIcon = MessageBoxIcon.Warning; break;
                case 3: severityIcon = MessageBoxIcon.Information; break;
            }

            // Macros in both the message and the title are expanded before display, so callers
            // pass the raw text.
            message =  Macros.ExpandMacros(message);
            title = Macros.ExpandMacros(title);

            XtraMessageBox.Show(message, title, MessageBoxButtons.OK, severityIcon, MessageBoxDefaultButton.Button1);
        }
    }
}
