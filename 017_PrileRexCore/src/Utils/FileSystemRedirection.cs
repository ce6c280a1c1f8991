/*
 * Wraps the native WOW64 file system redirection switch in a disposable object. The static Disable
 * factory builds an instance and turns redirection off, saving the native handle in Handle, and
 * Dispose turns it back on with that same handle. When OSDetection does not report a 64-bit
 * operating system, both directions only update IsDisabled and Handle and make no native call.
 */
namespace PrileRex.Core.Utils
{
    using System;
    using Internal;

    public sealed class FileSystemRedirection : IDisposable
    {
        private bool isDisposed;

        private FileSystemRedirection()
        {
            IsDisabled = false;
            Handle = IntPtr.Zero;
        }

        ~FileSystemRedirection()
        {
            Dispose(true);
        }

        public void Dispose()
        {
            Dispose(true);
        }

        /// <summary>
        /// isDisposed makes the body run once, so a second Dispose call does nothing.
        /// </summary>
        public void Dispose(bool disposing)
        {
            if (!isDisposed)
            {
                if (disposing)
                {
                    Enable();
                }
                isDisposed = true;
            }
        }

        public bool IsDisabled { get; private set; }

        public IntPtr Handle { get; private set; }

        /// <summary>
        /// Reverts only when this instance disabled redirection itself. If the native revert
        /// returns false, IsDisabled and Handle keep their values, so a later call can try again.
        /// </summary>
        public void Enable()
        {
            if (OSDetection.Is64BitOperatingSystem)
            {
                if (IsDisabled && NativeMethods.Wow64RevertWow64FsRedirection(Handle))
                {
                    IsDisabled = false;
                    Handle = IntPtr.Zero;
                }
            }
            else
            {
                IsDisabled = false;
                Handle = IntPtr.Zero;
            }
        }

        /// <summary>
        /// A second call is skipped because IsDisabled is already true. If the native disable
        /// fails, the instance stays enabled, so callers should check IsDisabled rather than assume
        /// the call worked.
        /// </summary>
        public void DisableRedirection()
        {
            if (OSDetection.Is64BitOperatingSystem)
            {
                if (!IsDisabled)
                {
                    var handle = IntPtr.Zero;
                    if (NativeMethods.Wow64DisableWow64FsRedirection(ref handle))
                    {
                        IsDisabled = true;
                        Handle = handle;
                    }
                }
            }
            else
            {
                IsDisabled = true;
                Handle = IntPtr.Zero;
            }
        }

        public static FileSystemRedirection Disable()
        {
            var fsredir = new FileSystemRedirection();
            fsredir.DisableRedirection();
            return fsredir;
        }
    }
}
