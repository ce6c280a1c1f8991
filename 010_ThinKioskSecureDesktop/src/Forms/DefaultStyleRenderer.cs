/*
 * Holds the shared style settings for the secure desktop and builds cached panel and profile
 * bitmaps from them. Callers set the size, border, rounding, alpha and theme properties, then call
 * UpdatePanelImages. That method asks ImageHelper for each rounded panel and composes the circular
 * profile picture itself. Each new bitmap passes through SafeReplace, which disposes the bitmap it
 * overwrites, so an older reference held elsewhere is disposed after a refresh. The two color
 * helpers map a theme to a background or frame color.
 */
using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Imaging;
using ThinKiosk.SecureDesktop.AppFrame;
using ThinKiosk.SecureDesktop.Internal;
using PrileRex.Core.Products;

namespace ThinKiosk.SecureDesktop.Forms
{
    internal static class DefaultStyleRenderer
    {
        public enum StyleColor
        {
            Dark,
            Light,
        }

        public static StyleColor Theme { get; set; } = StyleColor.Dark;

        public static Size ProfileImageSize { get; set; } = new Size(200, 200);
        
        public static Size PanelSize { get; set; } = new Size(470, 550);

        public static float DesktopImageAlpha { get; set; } = 0.7f;

        public static int PanelBorderSize { get; set; } = 2;

        public static int PanelRoundingSize { get; set; } = 9;

        public static int PanelAlphaDepth { get; set; } = 120;

        /// <summary>
        /// Gives the opposite of Theme, so Dark yields Light and Light yields Dark.
        /// </summary>
        public static StyleColor ThemeInverted => (Theme == StyleColor.Dark) ? StyleColor.Light : StyleColor.Dark;

        public static Size ClockFrameAlignment { get; set; } = new Size(4, 8);

        public static int ClockBorderSize { get; set; } = 50;

        public static Size ClockPaddingSize { get; set; } = new Size(25, 25);

        public static int PowerButtonPadding { get; set; } = 16;
        
        public static int PowerMenuDistance { get; set; } = 12;

        public static int ProgressBorderSize { get; set; } = 1;

        public static int ProgressRoundingSize { get; set; } = 6;

        public static int ProgressAlphaDepth { get; set; } = 180;

        public static int MessageBoxBorderSize { get; set; } = 1;

        public static Size MessageBoxPaddingSize { get; set; } = new Size(20, 20);

        public static int MessageBoxRoundingSize { get; set; } = 0;

        public static int MessageBoxAlphaDepth { get; set; } = 255;

        public static int WebAuthBorderSize { get; set; } = 1;

        public static int WebAuthAlphaDepth { get; set; } = 255;

        /// <summary>
        /// These four bitmaps stay null until UpdatePanelImages first reaches their assignment, and
        /// later calls replace them.
        /// </summary>
        public static Bitmap DefaultPanelBackground { get; set; } = null;

        public static Bitmap WebPanelBackground { get; set; } = null;

        public static Bitmap ButtonsPanelBackground { get; set; } = null;

        public static Bitmap ProfileImageBackground { get; set; } = null;
        
        public static void UpdatePanelImages()
        {
            try
            {
                // Get the new images
                var NewImage = ImageHelper.CreatePanelImage(PanelSize, PanelBorderSize, PanelRoundingSize, PanelAlphaDepth, Theme);

                // Each assignment happens as soon as its image is built, so an exception further
                // down leaves the earlier panels already updated.
                DefaultPanelBackground = SafeReplace(DefaultPanelBackground, NewImage);
                // The web panel is always drawn in the Light theme, with its own border and alpha
                // but the shared panel size and rounding.
                NewImage = ImageHelper.CreatePanelImage(PanelSize, WebAuthBorderSize, PanelRoundingSize, WebAuthAlphaDepth, StyleColor.Light);
                WebPanelBackground = SafeReplace(WebPanelBackground, NewImage);

                // Power button panel.
                Bitmap PowerButtonImage = null;
                // The icon is taken from the opposite shade of the theme so it contrasts with the
                // panel behind it.
                if (Theme == StyleColor.Dark)
                    PowerButtonImage = Properties.Resources.power_off_48x48_light;
                else
                    PowerButtonImage = Properties.Resources.power_off_48x48_dark;
                
                // Padding is added on both sides: an icon of 48 by 48 pixels with padding 16 gives
                // an 80 by 80 panel.
                var temp = PowerButtonPadding + PowerButtonPadding;
                var Width = PowerButtonImage.Width + temp;
                var Height = PowerButtonImage.Height + temp;
                NewImage = ImageHelper.CreatePanelImage(new Size(Width, Height), PanelBorderSize, PanelRoundingSize, PanelAlphaDepth, Theme);
                ButtonsPanelBackground = SafeReplace(ButtonsPanelBackground, NewImage);

                // Profile images.
                if (ConfigurationHelper.ProductType == ProductType.SRW)
                    PowerButtonImage = Properties.Resources.Profile_SRW;
                else
                    PowerButtonImage = Properties.Resources.Profile_TK;

                // PowerButtonImage now holds the profile picture chosen by product type. The
                // canvas is 32-bit ARGB and cleared to transparent, so pixels outside the circle
                // stay see-through.
                NewImage = new Bitmap(ProfileImageSize.Width, ProfileImageSize.Height, PixelFormat.Format32bppArgb);
                
                using (var gfx = Graphics.FromImage(NewImage))
                {
                    gfx.Clear(Color.Transparent);

                    gfx.SmoothingMode = SmoothingMode.HighQuality;
                    gfx.CompositingQuality = CompositingQuality.HighQuality;

                    using (GraphicsPath path = new GraphicsPath())
                    {
                        // Clips all drawing to an ellipse that fills the whole canvas.
                        path.AddEllipse(0, 0, ProfileImageSize.Width, ProfileImageSize.Height);
                        path.CloseFigure();
                        gfx.SetClip(path, CombineMode.Replace);
                    }

                    var imageAttributes = new ImageAttributes();
                    // Keeps red, green and blue unchanged and scales alpha by 0.25, so a fully
                    // opaque pixel with alpha 255 is drawn at about 64.
                    var Matrix = new ColorMatrix(
                    new[]
                    {
                        new[] {1.0F, 0.0F, 0.0F, 0.0F, 0.0F},
                        new[] {0.0F, 1.0F, 0.0F, 0.0F, 0.0F},
                        new[] {0.0F, 0.0F, 1.0F, 0.0F, 0.0F},
                        new[] {0.0F, 0.0F, 0.0F, 0.25F, 0.0F},
                        new[] {0.0F, 0.0F, 0.0F, 0.0F, 1.0F}
                    });
                    imageAttributes.SetColorMatrix(Matrix, ColorMatrixFlag.Default, ColorAdjustType.Bitmap);

                    // This first pass paints the picture faded across the full ellipse.
                    gfx.DrawImage(PowerButtonImage, new Rectangle(Point.Empty, ProfileImageSize), 0, 0, NewImage.Size.Width, NewImage.Size.Height, GraphicsUnit.Pixel, imageAttributes);
                                    
                    using (GraphicsPath path = new GraphicsPath())
                    {
                        // The clip shrinks by one pixel on each side, so for a 200 by 200 image
                        // the inner ellipse spans 1 to 199. The full-opacity pass then leaves a
                        // one-pixel ring of the faded image as a soft edge.
                        path.AddEllipse(1, 1, (ProfileImageSize.Width - 2), (ProfileImageSize.Height - 2));
                        path.CloseFigure();
                        gfx.SetClip(path, CombineMode.Replace);
                    }

                    gfx.DrawImage(PowerButtonImage, new Rectangle(Point.Empty, ProfileImageSize));
                }

                ProfileImageBackground = SafeReplace(ProfileImageBackground, NewImage);
            }
            catch { } // Make sure not to crash the thread.
        }

        /// <summary>
        /// Disposes the old bitmap, ignoring any error from that, and returns the new one unchanged
        /// so the caller can assign it in one step.
        /// </summary>
        private static Bitmap SafeReplace(Bitmap existing, Bitmap replace)
        {
            try { existing?.Dispose(); }
            catch {  }
            return replace;
        }

        /// <summary>
        /// Dark maps to black, and every other theme maps to white.
        /// </summary>
        public static Color GetBackgroundColorForTheme(StyleColor theme)
        {
            switch (theme)
            {
                case StyleColor.Dark:
                    return Color.Black;
                default:
                    return Color.White;
            }
        }

        /// <summary>
        /// Dark gets a white frame, and any other theme gets dark gray.
        /// </summary>
        public static Color GetFrameColorForTheme(StyleColor theme)
        {
            switch (theme)
            {
                case StyleColor.Dark:
                    return Color.White;
                default:
                    return Color.DarkGray;
            }
        }
    }
}
