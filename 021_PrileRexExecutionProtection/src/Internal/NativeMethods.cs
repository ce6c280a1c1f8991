using System;
using System.Runtime.InteropServices;
using System.Text;

namespace PrileRex.ExecutionProtection.Internal
{
  /// <summary>
  /// Service Control Manager (advapi32) and process (kernel32) functions used by the SEP classes.
  /// </summary>
  internal static class NativeMethods
  {
    public const uint SERVICE_NO_CHANGE = 0xFFFFFFFF;
    public const uint WAIT_TIMEOUT = 0x00000102;
    public const uint WAIT_FAILED = 0xFFFFFFFF;
    public const int ERROR_INSUFFICIENT_BUFFER = 122;

    [Flags]
    public enum SCMDesiredAccess : uint
    {
      SC_MANAGER_CONNECT = 0x0001,
      SC_MANAGER_ENUMERATE_SERVICE = 0x0004,
      SC_MANAGER_QUERY_LOCK_STATUS = 0x0010,
      SC_MANAGER_ALL_ACCESS = 0xF003F
    }

    public enum ServiceStartupType : uint
    {
      Boot = 0,
      System = 1,
      Automatic = 2,
      Manual = 3,
      Disabled = 4
    }

    public enum ServiceStates : uint
    {
      SERVICE_STOPPED = 1,
      SERVICE_START_PENDING = 2,
      SERVICE_STOP_PENDING = 3,
      SERVICE_RUNNING = 4,
      SERVICE_CONTINUE_PENDING = 5,
      SERVICE_PAUSE_PENDING = 6,
      SERVICE_PAUSED = 7
    }

    [Flags]
    public enum ServiceTypes : uint
    {
      SERVICE_KERNEL_DRIVER = 0x01,
      SERVICE_FILE_SYSTEM_DRIVER = 0x02,
      SERVICE_DRIVER = 0x0B,
      SERVICE_WIN32_OWN_PROCESS = 0x10,
      SERVICE_WIN32_SHARE_PROCESS = 0x20,
      SERVICE_WIN32 = 0x30,
      SERVICE_USER_SHARE_PROCESS = 0x60
    }

    public enum ServiceControl : uint
    {
      SERVICE_CONTROL_STOP = 0x1
    }

    public enum ServiceInfoLevel : uint
    {
      SC_ENUM_PROCESS_INFO = 0
    }

    public enum ServiceEnumStates : uint
    {
      SERVICE_ACTIVE = 1,
      SERVICE_INACTIVE = 2,
      SERVICE_STATE_ALL = 3
    }

    [Flags]
    public enum ProcessAccessFlags : uint
    {
      Terminate = 0x0001,
      QueryLimitedInformation = 0x1000
    }

    [StructLayout(LayoutKind.Sequential)]
    public struct SERVICE_STATUS
    {
      public ServiceTypes dwServiceType;
      public ServiceStates dwCurrentState;
      public uint dwControlsAccepted;
      public uint dwWin32ExitCode;
      public uint dwServiceSpecificExitCode;
      public uint dwCheckPoint;
      public uint dwWaitHint;
    }

    [StructLayout(LayoutKind.Sequential)]
    public struct SERVICE_STATUS_PROCESS
    {
      public ServiceTypes dwServiceType;
      public ServiceStates dwCurrentState;
      public uint dwControlsAccepted;
      public uint dwWin32ExitCode;
      public uint dwServiceSpecificExitCode;
      public uint dwCheckPoint;
      public uint dwWaitHint;
      public uint dwProcessId;
      public uint dwServiceFlags;
    }

    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Unicode)]
    public struct ENUM_SERVICE_STATUS_PROCESS
    {
      public string pServiceName;
      public string pDisplayName;
      public SERVICE_STATUS_PROCESS ServiceStatus;
    }

    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Unicode)]
    public struct QUERY_SERVICE_CONFIG
    {
      public uint dwServiceType;
      public uint dwStartType;
      public uint dwErrorControl;
      public string lpBinaryPathName;
      public string lpLoadOrderGroup;
      public uint dwTagId;
      public string lpDependencies;
      public string lpServiceStartName;
      public string lpDisplayName;
    }

    [StructLayout(LayoutKind.Sequential)]
    public struct FILETIME
    {
      public uint DateTimeLow;
      public uint DateTimeHigh;

      public DateTime ToDateTime() => DateTime.FromFileTime(((long)DateTimeHigh << 32) | DateTimeLow);
    }

    [DllImport("advapi32.dll", CharSet = CharSet.Unicode, SetLastError = true)]
    public static extern IntPtr OpenSCManager(string machineName, string databaseName, SCMDesiredAccess desiredAccess);

    [DllImport("advapi32.dll", CharSet = CharSet.Unicode, SetLastError = true)]
    public static extern IntPtr OpenService(IntPtr hSCManager, string serviceName, SCMDesiredAccess desiredAccess);

    [DllImport("advapi32.dll", SetLastError = true)]
    public static extern bool CloseServiceHandle(IntPtr hSCObject);

    [DllImport("advapi32.dll", CharSet = CharSet.Unicode, SetLastError = true)]
    public static extern bool StartService(IntPtr hService, int numServiceArgs, string[] serviceArgVectors);

    [DllImport("advapi32.dll", SetLastError = true)]
    public static extern bool ControlService(IntPtr hService, ServiceControl control, ref SERVICE_STATUS serviceStatus);

    [DllImport("advapi32.dll", CharSet = CharSet.Unicode, SetLastError = true)]
    public static extern bool EnumServicesStatusEx(IntPtr hSCManager, ServiceInfoLevel infoLevel, ServiceTypes serviceType, ServiceEnumStates serviceState,
      IntPtr services, uint bufSize, out uint bytesNeeded, out uint servicesReturned, ref uint resumeHandle, IntPtr groupName);

    [DllImport("advapi32.dll", SetLastError = true)]
    public static extern bool QueryServiceStatusEx(IntPtr hService, ServiceInfoLevel infoLevel, IntPtr buffer, uint bufSize, out uint bytesNeeded);

    [DllImport("advapi32.dll", CharSet = CharSet.Unicode, SetLastError = true)]
    public static extern bool QueryServiceConfig(IntPtr hService, IntPtr serviceConfig, uint bufSize, out uint bytesNeeded);

    [DllImport("advapi32.dll", CharSet = CharSet.Unicode, SetLastError = true)]
    public static extern bool ChangeServiceConfig(IntPtr hService, uint serviceType, ServiceStartupType startType, uint errorControl, string binaryPathName,
      string loadOrderGroup, IntPtr tagId, string dependencies, string serviceStartName, string password, string displayName);

    [DllImport("kernel32.dll", SetLastError = true)]
    public static extern IntPtr OpenProcess(ProcessAccessFlags desiredAccess, bool inheritHandle, uint processId);

    [DllImport("kernel32.dll", SetLastError = true)]
    public static extern bool TerminateProcess(IntPtr hProcess, uint exitCode);

    [DllImport("kernel32.dll", SetLastError = true)]
    public static extern uint WaitForSingleObject(IntPtr handle, uint milliseconds);

    [DllImport("kernel32.dll", SetLastError = true)]
    public static extern bool CloseHandle(IntPtr handle);

    [DllImport("kernel32.dll", CharSet = CharSet.Unicode, SetLastError = true)]
    public static extern bool QueryFullProcessImageName(IntPtr hProcess, int flags, StringBuilder exeName, ref int size);

    [DllImport("kernel32.dll", SetLastError = true)]
    public static extern bool GetProcessTimes(IntPtr hProcess, out FILETIME creationTime, out FILETIME exitTime, out FILETIME kernelTime, out FILETIME userTime);
  }
}
