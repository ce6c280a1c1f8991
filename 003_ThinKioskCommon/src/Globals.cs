using System;
using System.IO;
using ThinKiosk.Configuration.Profile;

namespace ThinKiosk.Common
{
    /// <summary>How the kiosk reaches its management (the broker status icon follows it).</summary>
    public enum ConnectionType
    {
        None,
        NotAvailable,
        ThinKiosk,
    }

    /// <summary>State shared by the kiosk processes: the active profile and the licence flags.</summary>
    public static class Globals
    {
        /// <summary>HKLM key of the kiosk's machine settings.</summary>
        public const string BaseSettingsKey = @"SOFTWARE\ThinKiosk";

        /// <summary>Placeholder in profile paths for the Program Files folder of 32-bit programs.</summary>
        public const string ArchitectureVariable = "%ProgramFilesArch%";

        /// <summary>The profile file the machine service keeps beside the programs.</summary>
        public static string LocalProfileFilename { get; set; } = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "LocalProfile.json");

        public static TKProfile TKProfile { get; set; } = new TKProfile();

        public static ConnectionType ConnectionType { get; set; } = ConnectionType.None;

        /// <summary>The serialised key that protects the retained connector password; it is not part of the source.</summary>
        public static string TKIconData { get; set; }

        public static bool IsEnterpriseLicensed { get; set; }
        public static bool IsEnterprisePlusLicensed { get; set; }
        public static bool IsEnterpriseLicenseExpired { get; set; }
    }
}
