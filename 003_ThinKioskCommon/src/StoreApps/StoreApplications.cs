using System;
using System.IO;
using System.Linq;

namespace ThinKiosk.Common.StoreApps
{
    /// <summary>Logos of installed Microsoft Store apps, from their package folders under WindowsApps.</summary>
    public static class StoreApplications
    {
        static readonly string AppsFolder = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles), "WindowsApps");

        /// <summary>The logo of the app whose id is "PackageFamilyName!App"; null when the package is not installed.</summary>
        public static string GetStoreAppIconByAppNameAndId(string appId) => FindLogo(appId?.Split('!')[0].Split('_')[0]);

        /// <summary>The logo of the app that handles a protocol such as "ms-settings"; null when none is found.</summary>
        public static string GetStoreAppIconByUrl(string protocol) => FindLogo(protocol);

        static string FindLogo(string name)
        {
            if (string.IsNullOrEmpty(name) || !Directory.Exists(AppsFolder)) return null;
            var package = Directory.GetDirectories(AppsFolder).FirstOrDefault(d => Path.GetFileName(d).StartsWith(name, StringComparison.OrdinalIgnoreCase));
            return package == null ? null : Directory.GetFiles(package, "*Logo*.png", SearchOption.AllDirectories).FirstOrDefault();
        }
    }
}
