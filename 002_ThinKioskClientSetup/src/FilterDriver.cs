/*
 * Installs and uninstalls a .sys filter driver that runs as a Windows service, with its instance
 * settings written under the service's registry key. InstallFilter always calls RemoveFilter
 * first, so a reinstall stops and deletes any earlier service and file. It then copies a driver
 * binary chosen by OS version and bitness into System32\drivers, creates the service through the
 * Service Control Manager, writes the Instances values and, for system-start drivers, polls until
 * the service runs. RemoveFilter stops the service, deletes it, drops extra registry data for one
 * identity, then deletes or renames the driver file. Both methods return false on failure and
 * leave a message in _lastResultText.
 */
using System;
using System.Linq;
using System.Runtime.InteropServices;

namespace ThinKiosk.ClientSetup
{
    using Core = PrileRex.Core;

    internal class FilterDriver
    {
        /// <summary>
        /// Registry root under which each service has its own key; the Instances subkeys written at
        /// install are this path plus _serviceName.
        /// </summary>
        private const string _driverKey = @"SYSTEM\CurrentControlSet\Services";
        private string _serviceName;
        private string _displayName;
        private string _driverFileName;
        /// <summary>
        /// These two are written at install as the Flags integer and the Altitude string in the
        /// instance subkey named by _filterInstanceName.
        /// </summary>
        private int _filterFlags;
        private int _filterAltitude;
        private string _filterInstanceName;
        /// <summary>
        /// Only FilterIdentity.TST changes behaviour: RemoveFilter then also deletes an extra key
        /// under SOFTWARE.
        /// </summary>
        private FilterIdentity _filterIdentity;
        /// <summary>
        /// Read during install to pick which driver binary variant is copied.
        /// </summary>
        private Core.Utils.OSDetection _osInfo;
        /// <summary>
        /// Setup folder whose drivers subfolder holds the per-platform driver binaries.
        /// </summary>
        private string _currentDirectory;
        /// <summary>
        /// Written only on failure paths and never cleared, so after a successful call it may still
        /// hold text from an earlier failure.
        /// </summary>
        private string _lastResultText;

        /// <summary>
        /// gets the last result text
        /// </summary>
        public string LastResultTest
        {
            get { return _lastResultText; }
        }

        /// <summary>
        /// Constructor
        /// </summary>
        public FilterDriver(string serviceName, string displayName, string driverFileName, string instanceName,
                            Int32 altitude, Int32 flags, FilterIdentity identity, string currentDirectory)
        {
            // Stores the arguments unchanged; nothing on the system is read or changed until
            // InstallFilter or RemoveFilter is called.
            _serviceName = serviceName;
            _displayName = displayName;
            _driverFileName = driverFileName;
            _filterInstanceName = instanceName;
            _filterAltitude = altitude;
            _filterFlags = flags;
            _filterIdentity = identity;
            _osInfo = new Core.Utils.OSDetection();
            _currentDirectory = currentDirectory;
        }

        /// <summary>
        /// Installs The Filter (driver)
        /// </summary>
        public bool InstallFilter(NativeMethods.ServiceRights desiredAccess, int type, NativeMethods.ServiceBootFlag startType,
            NativeMethods.ServiceError errorControl, string loadOrderGrp)
        {
            try
            {
                Core.Logging.Logger.CLogger.Log("Installing " + _displayName, Core.Logging.LoggingSeverity.Debug, "InstallFilter");
                // Removal first makes install repeatable, because CreateService fails when a
                // service of the same name already exists. RemoveFilter returns true when nothing
                // is installed, so a first install passes this check.
                if (RemoveFilter() == false)
                {
                    _lastResultText = "Could not remove existing " + _displayName;
                    return false;
                }
                Core.Logging.Logger.CLogger.Log("Copying " + _driverFileName, Core.Logging.LoggingSeverity.Debug, "InstallFilter");
                string sysFilename = System.Environment.GetFolderPath(Environment.SpecialFolder.Windows) + @"\System32\drivers\" + _driverFileName;
                string sysFileNameOrig;
                // Drops the last four characters, taken as the extension: "flt.sys" gives "flt". A
                // name shorter than four characters makes Substring throw, which lands in the
                // outer catch.
                string filenameWithoutExt = _driverFileName.Substring(0, _driverFileName.Length - 4);
                // The copy runs inside the disposable scope returned by
                // FileSystemRedirection.Disable; the using block disposes it even when Copy
                // throws.
                using (PrileRex.Core.Utils.FileSystemRedirection.Disable())
                {
                    // Example with "flt.sys": Windows 10 on 64-bit copies drivers\flt10_x64.sys
                    // and on 32-bit drivers\flt10_x86.sys. Any other version copies flt_x64.sys or
                    // flt_x86.sys, chosen by bitness.
                    if (_osInfo.IsWindows10)
                    {
                        if (_osInfo.IsOperatingSystem64Bit)
                            sysFileNameOrig = _currentDirectory + @"\drivers\" + filenameWithoutExt + @"10_x64.sys";
                        else
                            sysFileNameOrig = _currentDirectory + @"\drivers\" + filenameWithoutExt + @"10_x86.sys";
                    }
                    else if (_osInfo.IsOperatingSystem64Bit)
                        sysFileNameOrig = _currentDirectory + @"\drivers\" + filenameWithoutExt + @"_x64.sys";
                    else
                        sysFileNameOrig = _currentDirectory + @"\drivers\" + filenameWithoutExt + @"_x86.sys";
                    // Overwrite is true, so an existing file at the target path is replaced
                    // instead of raising an exception. A missing source file throws into the outer
                    // catch.
                    System.IO.File.Copy(sysFileNameOrig, sysFilename, true);
                }
                Core.Logging.Logger.CLogger.Log("Successfully copied " + sysFileNameOrig + " to " + sysFilename, Core.Logging.LoggingSeverity.Debug, "InstallFilter");
                Core.Logging.Logger.CLogger.Log("Installing Service", Core.Logging.LoggingSeverity.Debug, "InstallFilter");
                // Only CreateService access is requested on the manager, which is what the next
                // call needs.
                IntPtr scmHandle = NativeMethods.OpenSCManager(null, null, NativeMethods.ServiceManagerRights.CreateService);
                if (scmHandle == IntPtr.Zero)
                {
                    Core.Logging.Logger.CLogger.Log("Failed to open the SCM", Core.Logging.LoggingSeverity.Error, "InstallFilter");
                    _lastResultText = "Failed to open SCM";
                    return false;
                }
                // The copied System32 path becomes the service binary. The trailing nulls leave
                // the remaining optional CreateService arguments unset.
                IntPtr handle = NativeMethods.CreateService(scmHandle, _serviceName, _displayName, desiredAccess, type, startType,
                    errorControl, sysFilename, loadOrderGrp, null, null, null, null);
                if (handle == IntPtr.Zero)
                {
                    // Each handle is closed on every exit after it has been opened; at this point
                    // only the manager handle exists.
                    NativeMethods.CloseServiceHandle(scmHandle);
                    Core.Logging.Logger.CLogger.Log(string.Format("Failed to create service {0}", Marshal.GetLastWin32Error()),
                        Core.Logging.LoggingSeverity.Error, "InstallFilter");
                    _lastResultText = "Failed to create service";
                    return false;
                }

                NativeMethods.CloseServiceHandle(handle);
                NativeMethods.CloseServiceHandle(scmHandle);
                Core.Logging.Logger.CLogger.Log("Adding " + _serviceName + " keys", Core.Logging.LoggingSeverity.Debug, "InstallFilter");
                // DefaultInstance names the instance subkey that is written next; a null instance
                // name is stored as an empty string.
                PrileRex.Core.Utils.RegistryHandler.SetValue.SetStringValue(true, _driverKey + "\\" + _serviceName + "\\Instances", "DefaultInstance",
                        _filterInstanceName == null ? "" : _filterInstanceName, true, true);
                // Altitude is stored as decimal text, for example 370030 becomes "370030", while
                // Flags below is stored as an integer value.
                Core.Utils.RegistryHandler.SetValue.SetStringValue(true, _driverKey + "\\" + _serviceName + "\\Instances\\" + _filterInstanceName,
                    "Altitude",
                    _filterAltitude.ToString(), true, true);
                Core.Utils.RegistryHandler.SetValue.SetIntValue(true, _driverKey + "\\" + _serviceName + "\\Instances\\" + _filterInstanceName, "Flags",
                    _filterFlags, true, true);
                // Only system-start drivers are started here; for any other start type the service
                // is created and left stopped by this method.
                if (startType == NativeMethods.ServiceBootFlag.SystemStart)
                {
                    try
                    {
                        Core.Logging.Logger.CLogger.Log("Starting " + _displayName, Core.Logging.LoggingSeverity.Debug, "InstallFilter");
                        // Counts attempts, not elapsed time. The one-second sleep happens only
                        // while the status is neither Stopped nor Running, so an iteration that
                        // calls Start does not wait.
                        int timeOutSeconds = 30; // just try for 30 seconds before giving up
                        int attempt = 0;
                        bool timedOut = true;
                        while (attempt < timeOutSeconds)
                        {
                            attempt++;
                            // A new controller on each attempt reads the current status, since a
                            // ServiceController caches its status until refreshed.
                            using (var service = new System.ServiceProcess.ServiceController(_serviceName))
                            {
                                if (service.Status == System.ServiceProcess.ServiceControllerStatus.Stopped)
                                {
                                    service.Start();
                                }
                                else
                                {
                                    if (service.Status == System.ServiceProcess.ServiceControllerStatus.Running)
                                    {
                                        Core.Logging.Logger.CLogger.Log(_serviceName + " running", Core.Logging.LoggingSeverity.Debug, "InstallFilter");
                                        timedOut = false;
                                        break; // success!
                                    }

                                    Core.Logging.Logger.CLogger.Log(_serviceName + " not stopped or started, assumed pending", 
                                        Core.Logging.LoggingSeverity.Debug, "InstallFilter");
                                    System.Threading.Thread.Sleep(1000);
                                }
                            }
                        }

                        // Not reaching Running within 30 attempts is only logged; install still
                        // reports success.
                        if (timedOut)
                        {
                            Core.Logging.Logger.CLogger.Log("a timeout occurred while waiting for the " + _serviceName + " to be started",
                                Core.Logging.LoggingSeverity.Warning, "InstallFilter");
                        }
                    }
                    catch (Exception e)
                    {
                        // Start errors are logged and swallowed, so the method still returns true
                        // with the service created and registry values written.
                        Core.Logging.Logger.CLogger.LogException(e, Core.Logging.LoggingSeverity.Error, "InstallFilter");
                    }
                }
                return true;
            }
            catch (Exception e)
            {
                // Any exception from the copy, path handling or registry writes ends here. The
                // message is recorded, then RemoveFilter rolls back, and any failure text that it
                // writes replaces the exception message.
                Core.Logging.Logger.CLogger.LogException(e, Core.Logging.LoggingSeverity.Error, "InstallFilter");
                _lastResultText = e.Message;
                RemoveFilter();
                return false;
            }
        }

        /// <summary>
        /// Remove the filter driver
        /// </summary>
        public bool RemoveFilter()
        {
            Core.Logging.Logger.CLogger.Log("Removing " + _displayName, Core.Logging.LoggingSeverity.Debug, "RemoveFilter");
            // stop the service first
            try
            {
                Core.Logging.Logger.CLogger.Log("Stopping " + _displayName, Core.Logging.LoggingSeverity.Debug, "RemoveFilter");
                // GetDevices lists driver services only, and the name match ignores case. With no
                // match the method returns true at once, without touching the SCM, the registry or
                // the driver file.
                var service = System.ServiceProcess.ServiceController.GetDevices().FirstOrDefault(s => string.Equals(s.ServiceName, _serviceName, System.StringComparison.OrdinalIgnoreCase));
                if (service == null)
                {
                    Core.Logging.Logger.CLogger.Log(_displayName + " not installed", Core.Logging.LoggingSeverity.Debug, "RemoveFilter");
                    return true;
                }
                int timeOutSeconds = 30; // just try for 30 seconds before giving up
                int attempt = 0;
                // Set to true only when Stopped is seen; if all 30 attempts pass without that, the
                // warning below is logged.
                bool timedOut = false;
                while (attempt < timeOutSeconds)
                {
                    attempt++;
                    using (var svc = new System.ServiceProcess.ServiceController(_serviceName))
                    {
                        if (svc.Status == System.ServiceProcess.ServiceControllerStatus.Stopped)
                        {
                            Core.Logging.Logger.CLogger.Log(_displayName + " is stopped", Core.Logging.LoggingSeverity.Debug, "RemoveFilter");
                            timedOut = true;
                            break; // success!
                        }

                        if (svc.Status == System.ServiceProcess.ServiceControllerStatus.Running)
                        {
                            Core.Logging.Logger.CLogger.Log(_displayName + " running, attempting to stop", Core.Logging.LoggingSeverity.Debug,
                                "RemoveFilter");
                            // Stop only sends the request and this path has no sleep; a later
                            // attempt that sees a pending state is the one that waits.
                            svc.Stop();
                        }
                        else
                        {
                            Core.Logging.Logger.CLogger.Log(_displayName + " not stopped or started, assumed pending", Core.Logging.LoggingSeverity.Debug,
                                "RemoveFilter");
                            System.Threading.Thread.Sleep(1000);
                        }
                    }
                }

                if (timedOut == false)
                {
                    Core.Logging.Logger.CLogger.Log("a timeout occurred while waiting for the " + _displayName + " to be stopped",
                        Core.Logging.LoggingSeverity.Warning, "RemoveFilter");
                }
            }
            catch (System.Exception ex)
            {
                // Errors while stopping are logged only; deleting the service still goes ahead.
                Core.Logging.Logger.CLogger.LogException(ex, Core.Logging.LoggingSeverity.Error, "RemoveFilter");
            }
            IntPtr scmHandle = NativeMethods.OpenSCManager(null, null,
                NativeMethods.ServiceManagerRights.StandardRightsRequired);
            if (scmHandle == IntPtr.Zero)
            {
                Core.Logging.Logger.CLogger.Log("Failed to open the SCM", Core.Logging.LoggingSeverity.Error, "RemoveFilter");
                _lastResultText = "Failed to open SCM";
                return false;
            }
            IntPtr handle = NativeMethods.OpenService(scmHandle, _serviceName, NativeMethods.ServiceRights.Delete);
            // Failing to open the service is logged but not fatal: removal continues with the
            // registry and file steps and can still return true.
            if (handle == IntPtr.Zero)
            {
                NativeMethods.CloseServiceHandle(scmHandle);
                Core.Logging.Logger.CLogger.Log(string.Format("Failed to open service {0}", Marshal.GetLastWin32Error()), 
                    Core.Logging.LoggingSeverity.Error, "RemoveFilter");
            }
            else
            {
                // Apart from failing to open the manager, a failed DeleteService is the only
                // service-side error that makes this method return false.
                if (!NativeMethods.DeleteService(handle))
                {
                    NativeMethods.CloseServiceHandle(handle);
                    NativeMethods.CloseServiceHandle(scmHandle);
                    Core.Logging.Logger.CLogger.Log(string.Format("Failed to delete service {0}", Marshal.GetLastWin32Error()), 
                        Core.Logging.LoggingSeverity.Error, "RemoveFilter");
                    _lastResultText = "Failed to delete service";
                    return false;
                }
                NativeMethods.CloseServiceHandle(handle);
            }

            NativeMethods.CloseServiceHandle(scmHandle);
            // For the TST identity only, an extra key under SOFTWARE is deleted. A false result is
            // turned into an exception so that one catch logs both kinds of failure, and neither
            // kind changes the return value.
            if (_filterIdentity == FilterIdentity.TST)
            {
                try
                {
                    Core.Logging.Logger.CLogger.Log("Removing PrileRex Filter VREG keys", Core.Logging.LoggingSeverity.Debug, "RemoveFilter");
                    bool ok = Core.Utils.RegistryHandler.Delete.DeleteKey(true, "SOFTWARE", "TKVREG", false, true, true);
                    if (ok == false)
                        throw new System.Exception("Failed to remove filter VREG key");
                    Core.Logging.Logger.CLogger.Log("Sucessfully removed filter VREG keys", Core.Logging.LoggingSeverity.Debug, "RemoveFilter");
                }
                catch (System.Exception x)
                {
                    Core.Logging.Logger.CLogger.LogException(_lastResultText, x, Core.Logging.LoggingSeverity.Error, "RemoveFilter");
                }
            }
            string sysFilename = null;
            try
            {
                using (PrileRex.Core.Utils.FileSystemRedirection.Disable())
                {
                    sysFilename =
                        System.Environment.GetFolderPath(System.Environment.SpecialFolder.Windows) +
                        @"\System32\drivers\" + _driverFileName;
                    // A missing file is not an error: it is logged and the method returns true.
                    if (System.IO.File.Exists(sysFilename))
                    {
                        // delete it
                        Core.Logging.Logger.CLogger.Log(sysFilename + " exists...deleting it", Core.Logging.LoggingSeverity.Debug,
                            "RemoveFilter");
                        try
                        {
                            System.IO.File.Delete(sysFilename);
                        }
                        catch (Exception e)
                        {
                            // try to rename to something else
                            Core.Logging.Logger.CLogger.LogException("Failed to delete " + sysFilename, e, Core.Logging.LoggingSeverity.Error, "RemoveFilter");
                            Core.Logging.Logger.CLogger.Log("trying to rename", Core.Logging.LoggingSeverity.Debug, "RemoveFilter");
                            // When deletion throws, the file is renamed with a suffix made from
                            // the current UTC time's binary form, which frees the original path
                            // for the next copy. If the rename also throws, the outer catch
                            // returns false.
                            System.IO.File.Move(sysFilename,
                                sysFilename + "." + System.DateTime.UtcNow.ToBinary().ToString());
                        }
                    }
                    else
                        Core.Logging.Logger.CLogger.Log(sysFilename + " does not exist", Core.Logging.LoggingSeverity.Debug,
                            "RemoveFilter");
                }
            }
            catch (Exception e)
            {
                // sysFilename is still null if the exception came before it was assigned, which
                // gives a message without a path.
                _lastResultText = "Could not remove " + sysFilename;
                Core.Logging.Logger.CLogger.LogException(_lastResultText, e, Core.Logging.LoggingSeverity.Error, "RemoveFilter");
                return false;
            }
            return true;
        }
    }
}
