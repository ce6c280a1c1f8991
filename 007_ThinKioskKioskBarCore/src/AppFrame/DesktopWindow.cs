using System.Drawing;
using System.Windows.Forms;

namespace ThinKiosk.KioskBar.Core.AppFrame
{
    /// <summary>The kiosk background of one display: a borderless window over its bounds showing the profile wallpaper.</summary>
    internal sealed class DesktopWindow : Form
    {
        public DesktopWindow(Display display)
        {
            Display = display;
            FormBorderStyle = FormBorderStyle.None;
            ShowInTaskbar = false;
            StartPosition = FormStartPosition.Manual;
            Bounds = display.Bounds;
            BackColor = Color.Black;
            BackgroundImage = ThemeHelper.GetWallPaperImage();
            BackgroundImageLayout = ImageLayout.Stretch;
        }

        public Display Display { get; set; }

        protected override void OnShown(System.EventArgs e)
        {
            base.OnShown(e);
            SendToBack();
        }
    }
}
