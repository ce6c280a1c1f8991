using System;
using System.Runtime.InteropServices;

namespace ThinKiosk.ClientSetup
{
    /// <summary>
    /// Service control manager calls (advapi32) for installing and removing driver services.
    /// </summary>
    internal static class NativeMethods
    {
        [Flags]
        public enum ServiceManagerRights : uint
        {
            Connect = 0x0001,
            CreateService = 0x0002,
            StandardRightsRequired = 0xF0000,
            AllAccess = 0xF003F
        }

        [Flags]
        public enum ServiceRights : uint
        {
            QueryStatus = 0x0004,
            Start = 0x0010,
            Stop = 0x0020,
            Delete = 0x10000,
            AllAccess = 0xF01FF
        }

        public enum ServiceBootFlag
        {
            BootStart = 0,
            SystemStart = 1,
            AutoStart = 2,
            DemandStart = 3,
            Disabled = 4
        }

        public enum ServiceError
        {
            Ignore = 0,
            Normal = 1,
            Severe = 2,
            Critical = 3
        }

        [DllImport("advapi32.dll", EntryPoint = "OpenSCManagerW", CharSet = CharSet.Unicode, SetLastError = true)]
        public static extern IntPtr OpenSCManager(string machineName, string databaseName, ServiceManagerRights desiredAccess);

        [DllImport("advapi32.dll", EntryPoint = "CreateServiceW", CharSet = CharSet.Unicode, SetLastError = true)]
        public static extern IntPtr CreateService(IntPtr scManager, string serviceName, string displayName,
            ServiceRights desiredAccess, int serviceType, ServiceBootFlag startType, ServiceError errorControl,
            string binaryPathName, string loadOrderGroup, int[] tagId, string dependencies, string serviceStartName,
            string password);

        [DllImport("advapi32.dll", EntryPoint = "OpenServiceW", CharSet = CharSet.Unicode, SetLastError = true)]
        public static extern IntPtr OpenService(IntPtr scManager, string serviceName, ServiceRights desiredAccess);

        [DllImport("advapi32.dll", SetLastError = true)]
        [return: MarshalAs(UnmanagedType.Bool)]
        public static extern bool DeleteService(IntPtr service);

        [DllImport("advapi32.dll", SetLastError = true)]
        [return: MarshalAs(UnmanagedType.Bool)]
        public static extern bool CloseServiceHandle(IntPtr handle);
    }
}
