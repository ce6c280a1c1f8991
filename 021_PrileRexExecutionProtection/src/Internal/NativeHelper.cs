/*
 * Wraps Win32 process and Service Control Manager calls: reading a process's image path and start
 * time, walking the driver or service list through callbacks, and reading or changing a service's
 * state and start type. The methods that touch native handles or buffers catch their own
 * exceptions and release what they acquired in finally blocks. On failure they return a default
 * value (empty string, Manual, false, SERVICE_STOPPED) instead of an error. Both enumerators
 * follow one pattern: size the buffer, allocate it, query again, then step through fixed-size
 * records. WaitForServiceState builds on GetServiceState by polling it.
 */
using System;
using System.Linq;
using System.Text;
using System.Threading;
using PrileRex.ExecutionProtection.SEP;

namespace PrileRex.ExecutionProtection.Internal
{
  internal static class NativeHelper
  {
    // ---------------------------------------------------------------------
    // process methods
    // ---------------------------------------------------------------------

    public static string GetProcessFileName(uint processId)
    {
      // Id 0 is skipped and goes straight to the empty result.
      if (processId != 0)
      {
        IntPtr hProcess = IntPtr.Zero;
        try
        {
          // attempt to open process
          hProcess = NativeMethods.OpenProcess(NativeMethods.ProcessAccessFlags.QueryLimitedInformation, false, processId);
          if (hProcess != IntPtr.Zero)
          {
            // 32768 characters covers the longest extended-length Win32 path; maxLength is passed
            // by ref, so on success it holds the length actually written, and the flags value 0
            // asks for a Win32-style path rather than a native device path.
            int maxLength = 32768;
            StringBuilder filenameBuilder = new StringBuilder(maxLength);

            // attempt to query process
            if (NativeMethods.QueryFullProcessImageName(hProcess, 0, filenameBuilder, ref maxLength))
              return filenameBuilder.ToString();
          }
        }
        catch 
        { 
        }
        finally
        {
          // attempt to close process
          if (hProcess != IntPtr.Zero)
            NativeMethods.CloseHandle(hProcess);
        }
      }

      // Reached when the id is 0, the process cannot be opened (access denied or already exited),
      // the query fails, or anything throws.
      return String.Empty;
    }

    public static DateTime GetProcessStartTime(uint processId)
    {
      // Zeroed so that id 0, or an exception before GetProcessTimes runs, converts an all-zero
      // FILETIME.
      NativeMethods.FILETIME startTime = new NativeMethods.FILETIME() { DateTimeLow = 0, DateTimeHigh = 0 };
      if (processId != 0)
      {
        IntPtr hProcess = IntPtr.Zero;
        try
        {
          // attempt to open process
          hProcess = NativeMethods.OpenProcess(NativeMethods.ProcessAccessFlags.QueryLimitedInformation, false, processId);

          // get times for process
          NativeMethods.FILETIME ftIgnore;
          // Only the creation time is kept; the exit, kernel and user times all land in one
          // throwaway variable.
          NativeMethods.GetProcessTimes(hProcess, out startTime, out ftIgnore, out ftIgnore, out ftIgnore);
        }
        catch
        {
        }
        finally
        {
          // attempt to close process
          if (hProcess != IntPtr.Zero)
            NativeMethods.CloseHandle(hProcess);
        }
      }

      return startTime.ToDateTime();
    }


    // ---------------------------------------------------------------------
    // driver methods
    // ---------------------------------------------------------------------
    public static void EnumerateDrivers(Action<NativeMethods.ENUM_SERVICE_STATUS_PROCESS> handler,
                                        ref int totalDrivers)
    {
      // Unmanaged buffer for the entries; it is freed in finally after every handler call, so each
      // record is copied out with PtrToStructure before it is handed on.
      IntPtr hServices = IntPtr.Zero;
      uint bufferSize = 0;
      uint numberOfElements = 0;
      uint resumeHandle = 0;
      // Reset at once so the caller sees 0 when the manager cannot query or the enumeration fails
      // before counting.
      totalDrivers = 0;

      // open SCM
      using (ServicesManager manager = ServicesManager.Open(ServicesManager.SCMOpenMode.Query))
      {
        try
        {

          // Without query rights nothing is enumerated and the handler is never called.
          if (manager.CanQuery)
          {
            // get buffer size
            NativeMethods.EnumServicesStatusEx(manager.Handle,
              NativeMethods.ServiceInfoLevel.SC_ENUM_PROCESS_INFO,
              NativeMethods.ServiceTypes.SERVICE_DRIVER,
              NativeMethods.ServiceEnumStates.SERVICE_STATE_ALL,
              IntPtr.Zero,
              0,
              out bufferSize,
              out numberOfElements,
              ref resumeHandle,
              IntPtr.Zero);

            // With a zero size no buffer is allocated and no handler call is made.
            if (bufferSize > 0)
            {
              // The sizing call reports no entries; the count callers use for progress is taken
              // from the second call.
              totalDrivers = (int)numberOfElements;

              // allocate buffer and query again
              hServices = System.Runtime.InteropServices.Marshal.AllocHGlobal((int)bufferSize);
              // The second call fills the buffer sized by the first; if it fails, for example
              // because drivers were added between the calls and the buffer is now too small, the
              // handler is never invoked.
              if (NativeMethods.EnumServicesStatusEx(manager.Handle,
                  NativeMethods.ServiceInfoLevel.SC_ENUM_PROCESS_INFO,
                  NativeMethods.ServiceTypes.SERVICE_DRIVER,
                  NativeMethods.ServiceEnumStates.SERVICE_STATE_ALL,
                  hServices,
                  bufferSize,
                  out bufferSize,
                  out numberOfElements,
                  ref resumeHandle,
                  IntPtr.Zero))
              {
                // The loop below uses the count from this second call.
                totalDrivers = (int)numberOfElements;

                // define type of service
                Type elementType = typeof(NativeMethods.ENUM_SERVICE_STATUS_PROCESS);

                // calculate distance between individual services
                int distance = System.Runtime.InteropServices.Marshal.SizeOf(elementType);

                // source as service
                NativeMethods.ENUM_SERVICE_STATUS_PROCESS service;

                // set initial offset
                IntPtr walker = hServices;
                // Records sit back to back at the start of the buffer, so with 3 entries of size S
                // the reads fall at offsets 0, S and 2S; an exception thrown by the handler is
                // swallowed by the catch below and ends the walk early.
                for (int index = 0; index < numberOfElements; index++)
                {
                  // read a service structure from source
                  service = (NativeMethods.ENUM_SERVICE_STATUS_PROCESS)System.Runtime.InteropServices.Marshal.PtrToStructure(walker, elementType);

                  // move pointer to next service in service list
                  walker = IntPtr.Add(walker, distance);

                  // give service to caller
                  handler(service);
                }
              }
            }
          }
        }
        catch
        {
        }
        finally
        {
          // release buffer to OS
          if (hServices != IntPtr.Zero)
            System.Runtime.InteropServices.Marshal.FreeHGlobal(hServices);
        }
      }
    }


    // ---------------------------------------------------------------------
    // service methods
    // ---------------------------------------------------------------------
    public static void EnumerateServices(Func<NativeMethods.ENUM_SERVICE_STATUS_PROCESS, bool> handler,
                                         ref int totalServices)
    {
      // Mirrors EnumerateDrivers but lists Win32 service types, and the handler's return value
      // decides whether the walk goes on.
      IntPtr hServices = IntPtr.Zero;
      uint bufferSize = 0;
      uint numberOfElements = 0;
      uint resumeHandle = 0;
      totalServices = 0;

      // open SCM
      using (ServicesManager manager = ServicesManager.Open(ServicesManager.SCMOpenMode.Query))
      {
        try
        {

          if (manager.CanQuery)
          {
            // get buffer size
            NativeMethods.EnumServicesStatusEx(manager.Handle,
              NativeMethods.ServiceInfoLevel.SC_ENUM_PROCESS_INFO,
              NativeMethods.ServiceTypes.SERVICE_WIN32,
              NativeMethods.ServiceEnumStates.SERVICE_STATE_ALL,
              IntPtr.Zero,
              0,
              out bufferSize,
              out numberOfElements,
              ref resumeHandle,
              IntPtr.Zero);

            if (bufferSize > 0)
            {
              totalServices = (int)numberOfElements;

              // allocate buffer and query again
              hServices = System.Runtime.InteropServices.Marshal.AllocHGlobal((int)bufferSize);
              if (NativeMethods.EnumServicesStatusEx(manager.Handle,
                  NativeMethods.ServiceInfoLevel.SC_ENUM_PROCESS_INFO,
                  NativeMethods.ServiceTypes.SERVICE_WIN32,
                  NativeMethods.ServiceEnumStates.SERVICE_STATE_ALL,
                  hServices,
                  bufferSize,
                  out bufferSize,
                  out numberOfElements,
                  ref resumeHandle,
                  IntPtr.Zero))
              {
                // Set before any handler call, so a caller whose handler captures the same
                // variable it passed by ref already sees the final count during the callbacks;
                // ServiceSnapshot relies on this for its percentages.
                totalServices = (int)numberOfElements;

                // define type of service
                Type elementType = typeof(NativeMethods.ENUM_SERVICE_STATUS_PROCESS);

                // calculate distance between individual services
                int distance = System.Runtime.InteropServices.Marshal.SizeOf(elementType);

                // source as service
                NativeMethods.ENUM_SERVICE_STATUS_PROCESS service;

                // set initial offset
                IntPtr walker = hServices;
                // A false return from the handler stops the walk; later entries are never read,
                // and the buffer is still freed in finally.
                for (int index = 0; index < numberOfElements; index++)
                {
                  // read a service structure from source
                  service = (NativeMethods.ENUM_SERVICE_STATUS_PROCESS)System.Runtime.InteropServices.Marshal.PtrToStructure(walker, elementType);

                  // move pointer to next service in service list
                  walker = IntPtr.Add(walker, distance);

                  // give service to caller and abort if necessary
                  if (handler(service) == false)
                    break;
                }
              }
            }
          }
        }
        catch
        {
        }
        finally
        {
          // release buffer to OS
          if (hServices != IntPtr.Zero)
            System.Runtime.InteropServices.Marshal.FreeHGlobal(hServices);
        }
      }
    }

    public static bool WaitForServiceState(IntPtr serviceHandle, NativeMethods.ServiceStates state)
    {
      // check for state already met
      bool result = (GetServiceState(serviceHandle) == state);
      // If the service is already in the requested state, the method returns without sleeping.
      if (result == false)
      {
        // let service reach desired state
        DateTime timeout = (DateTime.Now + SEPGlobals.ServiceActionWaitTimeoutDuration);
        // The deadline is taken before this initial sleep, so the sleep counts toward the timeout;
        // the loop then checks once per repeat interval and can overrun the deadline by up to one
        // interval.
        Thread.Sleep(SEPGlobals.ServiceActionInitialWaitDuration);

        result = (GetServiceState(serviceHandle) == state);
        while (result == false && DateTime.Now < timeout)
        {
          Thread.Sleep(SEPGlobals.ServiceActionRepeatWaitDuration);
          result = (GetServiceState(serviceHandle) == state);
        }
      }

      // False means the timeout passed first; because GetServiceState reports SERVICE_STOPPED when
      // its query fails, waiting for SERVICE_STOPPED on a handle that cannot be queried returns
      // true.
      return result;
    }

    public static NativeMethods.ServiceStartupType GetServiceStartType(IntPtr serviceHandle)
    {
      // Manual is what the caller gets whenever the configuration cannot be read.
      NativeMethods.ServiceStartupType startType = NativeMethods.ServiceStartupType.Manual;
      IntPtr hServiceConfig = IntPtr.Zero;
      try
      {
        // allocate buffer big enough for normal configuration
        hServiceConfig = System.Runtime.InteropServices.Marshal.AllocHGlobal(4096);

        // attempt to query service configuration
        uint bytesNeeded;
        // If the configuration plus its strings needs more than 4096 bytes, the call fails and the
        // Manual default stands; bytesNeeded is filled in but not used for a retry.
        if (NativeMethods.QueryServiceConfig(serviceHandle,
          hServiceConfig,
          4096,
          out bytesNeeded))
        {
          // retrieve service configuration
          NativeMethods.QUERY_SERVICE_CONFIG serviceConfig =
            System.Runtime.InteropServices.Marshal.PtrToStructure<NativeMethods.QUERY_SERVICE_CONFIG>(hServiceConfig);
          // dwStartType is cast straight to the enum, so the enum's numbers must match the service
          // manager's start type codes.
          startType = (NativeMethods.ServiceStartupType)serviceConfig.dwStartType;
        }
      }
      catch
      {
      }
      finally
      {
        // release buffer
        if (hServiceConfig != IntPtr.Zero)
          System.Runtime.InteropServices.Marshal.FreeHGlobal(hServiceConfig);
      }

      return startType;
    }

    public static bool SetServiceStartType(IntPtr serviceHandle, NativeMethods.ServiceStartupType startType)
    {
      // set service parameters
      try
      {
        // SERVICE_NO_CHANGE keeps the service type and error control, and each null string or zero
        // pointer leaves that setting unchanged, so only the start type changes; the call's own
        // success flag is returned.
        return NativeMethods.ChangeServiceConfig(serviceHandle,
          NativeMethods.SERVICE_NO_CHANGE,
          startType,
          NativeMethods.SERVICE_NO_CHANGE,
          null,
          null,
          IntPtr.Zero,
          null,
          null,
          null,
          null);
      }
      catch
      {
      }

      return false;
    }

    public static NativeMethods.ServiceStates GetServiceState(IntPtr serviceHandle)
    {
      IntPtr hBuffer = IntPtr.Zero;
      try
      {
        // query services status (may require more than one try)
        uint bufferSize;
        // The first call passes no buffer so it fails and reports the needed size in bufferSize;
        // only ERROR_INSUFFICIENT_BUFFER leads to an allocation, since any other error gives no
        // usable size.
        NativeMethods.QueryServiceStatusEx(serviceHandle, NativeMethods.ServiceInfoLevel.SC_ENUM_PROCESS_INFO, IntPtr.Zero, 0, out bufferSize);
        if (System.Runtime.InteropServices.Marshal.GetLastWin32Error() == NativeMethods.ERROR_INSUFFICIENT_BUFFER)
        {
          // allocate buffer and query status again
          hBuffer = System.Runtime.InteropServices.Marshal.AllocHGlobal((int)bufferSize);
          if (NativeMethods.QueryServiceStatusEx(serviceHandle, NativeMethods.ServiceInfoLevel.SC_ENUM_PROCESS_INFO, hBuffer, bufferSize, out bufferSize))
          {
            // retrieve service state
            NativeMethods.SERVICE_STATUS_PROCESS status =
                (NativeMethods.SERVICE_STATUS_PROCESS)System.Runtime.InteropServices.Marshal.PtrToStructure(hBuffer, typeof(NativeMethods.SERVICE_STATUS_PROCESS));

            // update application on state of services
            return status.dwCurrentState;
          }
        }
      }
      catch
      {
      }
      finally
      {
        // release buffer to OS
        if (hBuffer != IntPtr.Zero)
          System.Runtime.InteropServices.Marshal.FreeHGlobal(hBuffer);
      }

      // Every failure path, including an unexpected last error, ends here, so callers cannot tell
      // a stopped service from one whose state could not be read.
      return NativeMethods.ServiceStates.SERVICE_STOPPED;
    }
  }
}
