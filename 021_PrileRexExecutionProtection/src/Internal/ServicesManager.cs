using System;

namespace PrileRex.ExecutionProtection.Internal
{
    using Core.Logging;

    /// <summary>
    /// Wraps one Service Control Manager handle. Control operations need AllAccess mode and return
    /// false rather than throwing; exceptions are logged at debug level.
    /// </summary>
    internal sealed class ServicesManager : IDisposable
    {
        private bool isDisposed = false;

        public enum SCMOpenMode
        {
            None = 0,
            Query = 1,
            AllAccess = 2
        }

        public static ServicesManager Open() => Open(SCMOpenMode.AllAccess);
        public static ServicesManager Open(SCMOpenMode mode)
        {
            return new ServicesManager(mode);
        }

        private object syncLockRef = new object();

        public SCMOpenMode Mode { get; private set; } = SCMOpenMode.Query;
        public IntPtr Handle { get; private set; } = IntPtr.Zero;
        public bool DefaultWait { get; set; } = true;

        private ServicesManager(SCMOpenMode mode)
        {
            // None falls through to connect-only access, which still opens a handle, but CanQuery
            // and CanControl stay false because they check Mode.
            NativeMethods.SCMDesiredAccess access = NativeMethods.SCMDesiredAccess.SC_MANAGER_CONNECT;
            if (mode == SCMOpenMode.Query)
                access = NativeMethods.SCMDesiredAccess.SC_MANAGER_CONNECT |
                                                NativeMethods.SCMDesiredAccess.SC_MANAGER_ENUMERATE_SERVICE |
                                                NativeMethods.SCMDesiredAccess.SC_MANAGER_QUERY_LOCK_STATUS;
            else if (mode == SCMOpenMode.AllAccess)
                access = NativeMethods.SCMDesiredAccess.SC_MANAGER_ALL_ACCESS;

            // If OpenSCManager fails without throwing, Handle is zero while Mode keeps the
            // requested value; IsOpen and the Can* checks still report false because they test the
            // handle.
            try
            {
                Mode = mode;
                Handle = NativeMethods.OpenSCManager(null, null, access);
            }
            catch
            {
                Mode = SCMOpenMode.None;
                Handle = IntPtr.Zero;
            }
        }

        public bool IsOpen => (Handle != IntPtr.Zero);
        public bool CanQuery => (Handle != IntPtr.Zero) && Mode != SCMOpenMode.None;
        public bool CanControl => (Handle != IntPtr.Zero) && (Mode == SCMOpenMode.AllAccess);

        public void Dispose() => Dispose(true);
        /// <summary>
        /// Only the first call closes the manager handle; later calls do nothing. Clearing Handle
        /// makes CanControl false, so every later start or stop returns false.
        /// </summary>
        public void Dispose(bool disposing)
        {
            if (!isDisposed)
            {
                if (disposing)
                {
                    if (Handle != IntPtr.Zero) NativeMethods.CloseServiceHandle(Handle);
                    Mode = SCMOpenMode.None;
                    Handle = IntPtr.Zero;
                }
                isDisposed = true;
            }
        }

        public bool StartService(string serviceName) => StartService(serviceName, DefaultWait);
        public bool StartService(string serviceName, bool wait)
        {
            bool result = false;

            if (CanControl)
            {
                IntPtr serviceHandle = IntPtr.Zero;
                // One lock per manager serialises operations, so two threads cannot start or stop
                // through this instance at the same time, including during the wait.
                lock (syncLockRef)
                {
                    try
                    {
                        serviceHandle = NativeMethods.OpenService(Handle, serviceName, NativeMethods.SCMDesiredAccess.SC_MANAGER_ALL_ACCESS);
                        if (serviceHandle != IntPtr.Zero)
                        {
                            try
                            {
                                // A disabled service cannot be started, so its start type is
                                // switched to Manual first; any failure here is swallowed and the
                                // start attempt still runs, which then reports its own failure.
                                if (NativeHelper.GetServiceStartType(serviceHandle) == NativeMethods.ServiceStartupType.Disabled)
                                    NativeHelper.SetServiceStartType(serviceHandle, NativeMethods.ServiceStartupType.Manual);
                            }
                            catch { }

                            var startResult = NativeMethods.StartService(serviceHandle, 0, null);
                            // A false StartService result, for example when the service is already
                            // running, leaves the result false and skips waiting.
                            if (startResult)
                            {
                                // With waiting, true only if the service reaches running; without
                                // it, true only means the start request was accepted.
                                if (wait)
                                {
                                    result = NativeHelper.WaitForServiceState(serviceHandle, NativeMethods.ServiceStates.SERVICE_RUNNING);
                                }
                                else
                                {
                                    result = startResult;
                                }
                            }
                        }
                    }
                    catch (Exception ex)
                    {
                        Logger.CLogger.LogException(ex, LoggingSeverity.Debug);
                        result = false;
                    }
                    finally
                    {
                        // The service handle is closed on every path, including after a logged
                        // exception, while the manager handle stays open for reuse.
                        if (serviceHandle != IntPtr.Zero)
                        {
                            NativeMethods.CloseServiceHandle(serviceHandle);
                        }
                    }
                }
            }

            return result;
        }

        public bool StopService(string serviceName) => StopService(serviceName, DefaultWait);
        public bool StopService(string serviceName, bool wait)
        {
            bool result = false;

            if (CanControl)
            {
                IntPtr serviceHandle = IntPtr.Zero;
                lock (syncLockRef)
                {
                    try
                    {
                        serviceHandle = NativeMethods.OpenService(Handle, serviceName, NativeMethods.SCMDesiredAccess.SC_MANAGER_ALL_ACCESS);
                        if (serviceHandle != IntPtr.Zero)
                        {
                            NativeMethods.SERVICE_STATUS serviceStatus = new NativeMethods.SERVICE_STATUS();
                            var ctrlResult = NativeMethods.ControlService(serviceHandle, NativeMethods.ServiceControl.SERVICE_CONTROL_STOP, ref serviceStatus);
                            // ControlService fails for a service that is already stopped or cannot
                            // accept a stop, so that case returns false.
                            if (ctrlResult)
                            {
                                if (wait)
                                {
                                    result = NativeHelper.WaitForServiceState(serviceHandle, NativeMethods.ServiceStates.SERVICE_STOPPED);
                                }
                                else
                                {
                                    result = ctrlResult;
                                }
                            }
                        }
                    }
                    catch (Exception ex)
                    {
                        Logger.CLogger.LogException(ex, LoggingSeverity.Debug);
                        result = false;
                    }
                    finally
                    {
                        if (serviceHandle != IntPtr.Zero)
                        {
                            NativeMethods.CloseServiceHandle(serviceHandle);
                        }
                    }
                }
            }

            return result;
        }

        public bool StopServiceProcess(uint processId) => StopServiceProcess(processId, DefaultWait);
        public bool StopServiceProcess(uint processId, bool wait)
        {
            bool result = false;

            if (CanControl)
            {
                IntPtr processHandle = IntPtr.Zero;
                lock (syncLockRef)
                {
                    try
                    {
                        processHandle = NativeMethods.OpenProcess(NativeMethods.ProcessAccessFlags.Terminate, false, processId);
                        // OpenProcess may return a zero handle when the id is unknown or access is
                        // denied; TerminateProcess then fails and the method returns false without
                        // waiting.
                        if (NativeMethods.TerminateProcess(processHandle, 0))
                        {
                            if (wait)
                            {
                                // Waiting on a process handle returns once the process has exited;
                                // a timeout or wait failure counts as not stopped, even though
                                // termination was already requested.
                                var waitResult = NativeMethods.WaitForSingleObject(processHandle, (uint)ExecutionProtection.SEP.SEPGlobals.ServiceActionWaitTimeoutDuration.TotalMilliseconds);
                                result = (waitResult != NativeMethods.WAIT_TIMEOUT && waitResult != NativeMethods.WAIT_FAILED);
                            }
                            else
                            {
                                result = true;
                            }
                        }
                    }
                    catch (Exception ex)
                    {
                        Logger.CLogger.LogException(ex, LoggingSeverity.Debug);
                        result = false;
                    }
                    finally
                    {
                        if (processHandle != IntPtr.Zero)
                        {
                            NativeMethods.CloseHandle(processHandle);
                        }
                    }
                }
            }

            return result;
        }
    }
}
