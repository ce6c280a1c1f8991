using System.Drawing;
using System.IO;

namespace ThinKiosk.Common
{
    public static class IconHelper
    {
        /// <summary>The icon the shell shows for a file (an .ico or image file is loaded as it is); null when there is none.</summary>
        public static Bitmap GetIconForFilename(string fileName)
        {
            if (string.IsNullOrEmpty(fileName) || !File.Exists(fileName)) return null;
            try
            {
                if (Path.GetExtension(fileName).ToLowerInvariant() == ".ico") return new Icon(fileName).ToBitmap();
                using (var icon = Icon.ExtractAssociatedIcon(fileName)) return icon?.ToBitmap();
            }
            catch
            {
                try { return new Bitmap(fileName); } catch { return null; }
            }
        }
    }
}
