using System;
using Microsoft.Win32;

namespace PrileRex.Core.Utils
{
    /// <summary>
    /// What Windows the program runs on. The version is read from the registry
    /// (HKLM\SOFTWARE\Microsoft\Windows NT\CurrentVersion), because Environment.OSVersion reports
    /// 6.2 on Windows 8.1 and later for a program without a compatibility manifest. Where that
    /// key is absent (not Windows), the version is 0.0 and no Windows check passes.
    /// </summary>
    public partial class OSDetection
    {
        private const string CurrentVersionKey = @"SOFTWARE\Microsoft\Windows NT\CurrentVersion";
        private const string TerminalServerKey = @"SYSTEM\CurrentControlSet\Control\Terminal Server";

        public OSDetection()
        {
            ReadVersion(out int major, out int minor);
            OSMajorVersion = major;
            OSMinorVersion = minor;
        }

        /// <summary>Windows major version: 6 for Windows 7 to 8.1, 10 for Windows 10 and 11.</summary>
        public int OSMajorVersion { get; }

        /// <summary>Windows minor version: 1 for Windows 7, 2 for 8, 3 for 8.1.</summary>
        public int OSMinorVersion { get; }

        /// <summary>Windows 8 (6.2) exactly.</summary>
        public bool IsWindows8 => OSMajorVersion == 6 && OSMinorVersion == 2;

        /// <summary>Windows 8.1 (6.3) or any later version.</summary>
        public bool IsWindows81OrAbove => OSMajorVersion > 6 || (OSMajorVersion == 6 && OSMinorVersion >= 3);

        /// <summary>
        /// Whether Remote Desktop Session Host is installed: the Terminal Server key has
        /// TSAppCompat set to 1 (application-server mode).
        /// </summary>
        public bool IsRDSInstalled
        {
            get
            {
                try
                {
                    using (RegistryKey key = Registry.LocalMachine.OpenSubKey(TerminalServerKey, false))
                    {
                        object value = key?.GetValue("TSAppCompat");
                        return value != null && Convert.ToInt32(value) == 1;
                    }
                }
                catch
                {
                    return false;
                }
            }
        }

        /// <summary>Whether the operating system is 64-bit.</summary>
        public static bool Is64BitOperatingSystem => System.Environment.Is64BitOperatingSystem;

        /// <summary>Whether this process is 64-bit.</summary>
        public static bool Is64BitProcess => System.Environment.Is64BitProcess;

        private static void ReadVersion(out int major, out int minor)
        {
            major = 0;
            minor = 0;
            try
            {
                using (RegistryKey key = Registry.LocalMachine.OpenSubKey(CurrentVersionKey, false))
                {
                    if (key != null)
                    {
                        // Windows 10 and later keep the real numbers in these DWORDs and leave
                        // CurrentVersion at "6.3".
                        object majorValue = key.GetValue("CurrentMajorVersionNumber");
                        object minorValue = key.GetValue("CurrentMinorVersionNumber");
                        if (majorValue != null)
                        {
                            major = Convert.ToInt32(majorValue);
                            minor = minorValue == null ? 0 : Convert.ToInt32(minorValue);
                            return;
                        }

                        if (Version.TryParse(key.GetValue("CurrentVersion") as string ?? string.Empty, out Version version))
                        {
                            major = version.Major;
                            minor = version.Minor;
                            return;
                        }
                    }
                }
            }
            catch
            {
            }

            if (System.Environment.OSVersion.Platform == PlatformID.Win32NT)
            {
                major = System.Environment.OSVersion.Version.Major;
                minor = System.Environment.OSVersion.Version.Minor;
            }
        }
    }
}
