using System.Drawing;
using System.Runtime.InteropServices;
using Microsoft.Win32;

namespace ThinKiosk.Common.Windows
{
    /// <summary>Sets the desktop background colour (HKCU Control Panel\Colors\Background and the live system colour).</summary>
    public static class WallpaperColorChanger
    {
        const int COLOR_DESKTOP = 1;

        [DllImport("user32.dll")]
        static extern bool SetSysColors(int count, int[] elements, int[] colors);

        public static void SetColor(Color color)
        {
            using (var key = Registry.CurrentUser.CreateSubKey(@"Control Panel\Colors"))
                key.SetValue("Background", $"{color.R} {color.G} {color.B}");
            SetSysColors(1, new[] { COLOR_DESKTOP }, new[] { ColorTranslator.ToWin32(color) });
        }
    }
}
