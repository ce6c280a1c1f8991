using System;

namespace PrileRex.Management.DataObjects
{
    /// <summary>What a device reports about itself to the management server.</summary>
    public class DeviceInventory
    {
        public string ComputerName { get; set; }
        public string Domain { get; set; }
        public string UserName { get; set; }
        public string OperatingSystemVersion { get; set; }
        public bool Is64BitOperatingSystem { get; set; }
        public int ProcessorCount { get; set; }
        public string WindowsDirectory { get; set; }
        public string ClrVersion { get; set; }
        public DateTime LastBootTime { get; set; }
    }
}
