using System;
using PrileRex.Management.DataObjects;

namespace PrileRex.Management.Interface.Client
{
    public static class GetDeviceInventory
    {
        /// <summary>This device's inventory; previous (may be null) is the last one sent and is not needed to build it.</summary>
        public static DeviceInventory Retrieve(DeviceInventory previous) => new DeviceInventory
        {
            ComputerName = Environment.MachineName,
            Domain = Environment.UserDomainName,
            UserName = Environment.UserName,
            OperatingSystemVersion = Environment.OSVersion.VersionString,
            Is64BitOperatingSystem = Environment.Is64BitOperatingSystem,
            ProcessorCount = Environment.ProcessorCount,
            WindowsDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Windows),
            ClrVersion = Environment.Version.ToString(),
            LastBootTime = DateTime.Now - TimeSpan.FromMilliseconds(Environment.TickCount & int.MaxValue),
        };
    }
}
