namespace PrileRex.Core.Utils
{
    public partial class OSDetection
    {
        public bool IsWindowsXP => OSMajorVersion == 5;

        public bool IsWindowsVista => OSMajorVersion == 6 && OSMinorVersion == 0;

        public bool IsWindows7 => OSMajorVersion == 6 && OSMinorVersion == 1;
    }
}
