using System;
using ThinKiosk.KioskBar.Core.Internal;

namespace ThinKiosk.KioskBar.Core.Shell.Windows
{
    /// <summary>
    /// Represents an handle to a process.
    /// </summary>
    internal sealed class ProcessHandle : IDisposable
    {
        /// <summary>
        /// Gets the flag indicating whether the handle has been disposed.
        /// </summary>
        public bool IsDisposed { get; private set; }

        /// <summary>
        /// Gets the ID of the process.
        /// </summary>
        public uint ProcessId { get; private set; }

        /// <summary>
        /// Gets the flag indicating whether the handle is valid.
        /// </summary>
        public bool IsValid
        {
            get
            {
                // Reports only whether a handle is open now. It stays false until Handle is first
                // read, and again after Release.
                return hProcess != IntPtr.Zero;
            }
        }

        /// <summary>
        /// Gets the handle of the process.
        /// </summary>
        public IntPtr Handle
        {
            get
            {
                if (hProcess == IntPtr.Zero)
                {
                    // Opened on first read with query-limited rights only. A failed open leaves
                    // zero, so the next read tries again.
                    hProcess = NativeMethods.OpenProcess(Constants.PROCESS_QUERY_LIMITED_INFORMATION, false, ProcessId);
                }

                return hProcess;
            }
        }
        private IntPtr hProcess = IntPtr.Zero;

        /// <summary>
        /// Initialize a ProcessHandle instance.
        /// </summary>
        public ProcessHandle(uint pid)
        {
            this.ProcessId = pid;
        }

        /// <summary>
        /// Finalizes the current ProcessHandle instance.
        /// </summary>
        ~ProcessHandle()
        {
            // Closes the handle when the owner never called Dispose.
            this.Dispose();
        }

        /// <summary>
        /// Releases the handles and allocated resources.
        /// </summary>
        public void Dispose()
        {
            if (!IsDisposed)
            {
                IsDisposed = true;
                Release();
            }
            GC.SuppressFinalize(this);
        }

        /// <summary>
        /// Releases the handle of process.
        /// </summary>
        public void Release()
        {
            if (hProcess != IntPtr.Zero)
            {
                NativeMethods.CloseHandle(hProcess);
                // Zeroing makes a later Handle read reopen the process rather than return a closed
                // handle.
                hProcess = IntPtr.Zero;
            }
        }

        /// <summary>
        /// Creates a new ProcessHandle instance from the process ID.
        /// </summary>
        /// <param name="pid">The process ID.</param>
        public static implicit operator ProcessHandle(uint pid)
        {
            // Every conversion builds a new instance that owns its own handle, so each one needs
            // disposing.
            return new ProcessHandle(pid);
        }

        /// <summary>
        /// Creates a new ProcessHandle instance from the specified window.
        /// </summary>
        /// <param name="hWnd">The window handle.</param>
        public static ProcessHandle FromWindow(IntPtr hWnd)
        {
            uint pid;
            NativeMethods.GetWindowThreadProcessId(hWnd, out pid);
            return new ProcessHandle(pid);
        }
    }
}
