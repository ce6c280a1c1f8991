using System;
using System.IO;
using System.Linq;
using System.Xml.Linq;

namespace ThinKiosk.Common.StoreApps
{
    /// <summary>
    /// The AppxManifest.xml of the package that holds a store app's executable (used by the kiosk
    /// bar for the app's logo).
    /// </summary>
    public class UWPManifestFile
    {
        private readonly string packageFolder;
        private readonly XDocument manifest;

        public UWPManifestFile(IntPtr hWnd, string filename)
        {
            packageFolder = Path.GetDirectoryName(filename);
            manifest = XDocument.Load(Path.Combine(packageFolder, "AppxManifest.xml"));
        }

        /// <summary>
        /// The full path of the package logo; where only scaled copies exist (name.scale-100.png),
        /// the first of them.
        /// </summary>
        public string GetLogo()
        {
            var logo = manifest.Descendants().FirstOrDefault(e => e.Name.LocalName == "Logo" && e.Parent?.Name.LocalName == "Properties")?.Value;
            if (string.IsNullOrWhiteSpace(logo))
            {
                return string.Empty;
            }
            var path = Path.Combine(packageFolder, logo);
            if (File.Exists(path) || !Directory.Exists(Path.GetDirectoryName(path)))
            {
                return path;
            }
            var scaled = Directory.GetFiles(Path.GetDirectoryName(path), Path.GetFileNameWithoutExtension(path) + ".*" + Path.GetExtension(path)).OrderBy(f => f).FirstOrDefault();
            return scaled ?? path;
        }
    }
}
