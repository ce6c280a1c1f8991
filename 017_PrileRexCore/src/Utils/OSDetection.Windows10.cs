namespace PrileRex.Core.Utils
{
    public partial class OSDetection
    {
        /// <summary>Windows 10 or later (Windows 11 reports major version 10 too).</summary>
        public bool IsWindows10 => OSMajorVersion >= 10;

        /// <summary>Whether the operating system is 64-bit.</summary>
        public bool IsOperatingSystem64Bit => Is64BitOperatingSystem;
    }
}
