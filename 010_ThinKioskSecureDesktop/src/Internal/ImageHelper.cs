using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Imaging;

using ThinKiosk.SecureDesktop.Forms;

namespace ThinKiosk.SecureDesktop.Internal;

internal static class ImageHelper
{
    /// <summary>
    /// A translucent panel of the given size: a rounded rectangle filled in the theme's tone at
    /// alphaDepth, with a border of borderSize in the opposite tone; outside the corners it stays
    /// transparent.
    /// </summary>
    public static Bitmap CreatePanelImage(Size size, int borderSize, int roundingSize, int alphaDepth, DefaultStyleRenderer.StyleColor style)
    {
        var bitmap = new Bitmap(size.Width, size.Height, PixelFormat.Format32bppArgb);
        var fill = style == DefaultStyleRenderer.StyleColor.Dark ? Color.FromArgb(alphaDepth, 0, 0, 0) : Color.FromArgb(alphaDepth, 255, 255, 255);
        var line = style == DefaultStyleRenderer.StyleColor.Dark ? Color.FromArgb(alphaDepth, 255, 255, 255) : Color.FromArgb(alphaDepth, 0, 0, 0);

        using (var gfx = Graphics.FromImage(bitmap))
        using (var path = new GraphicsPath())
        {
            gfx.Clear(Color.Transparent);
            gfx.SmoothingMode = SmoothingMode.HighQuality;

            var half = borderSize / 2f;
            var rect = new RectangleF(half, half, size.Width - borderSize - 1, size.Height - borderSize - 1);
            var d = roundingSize * 2f;
            if (d > 0)
            {
                path.AddArc(rect.X, rect.Y, d, d, 180, 90);
                path.AddArc(rect.Right - d, rect.Y, d, d, 270, 90);
                path.AddArc(rect.Right - d, rect.Bottom - d, d, d, 0, 90);
                path.AddArc(rect.X, rect.Bottom - d, d, d, 90, 90);
                path.CloseFigure();
            }
            else
            {
                path.AddRectangle(rect);
            }

            using (var brush = new SolidBrush(fill))
            {
                gfx.FillPath(brush, path);
            }
            if (borderSize > 0)
            {
                using (var pen = new Pen(line, borderSize))
                {
                    gfx.DrawPath(pen, path);
                }
            }
        }

        return bitmap;
    }
}
