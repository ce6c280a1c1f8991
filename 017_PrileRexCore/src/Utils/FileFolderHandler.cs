using System;

namespace PrileRex.Core.Utils
{
    /// <summary>
    /// WOW64 file-system redirection around a launch, in the form the callers use: Disable gives
    /// (disabled, handle) and Revert takes the handle back, on the same thread. The work is
    /// FileSystemRedirection's.
    /// </summary>
    public static class FileFolderHandler
    {
        [ThreadStatic]
        private static FileSystemRedirection _redirection;

        public static Tuple<bool, IntPtr> DisableX64Redirection()
        {
            FileSystemRedirection redirection = FileSystemRedirection.Disable();
            // Reverted by RevertX64Redirection on this thread, not by the finalizer on another.
            GC.SuppressFinalize(redirection);
            _redirection = redirection;
            return Tuple.Create(redirection.IsDisabled, redirection.Handle);
        }

        public static bool RevertX64Redirection(IntPtr handle)
        {
            FileSystemRedirection redirection = _redirection;
            if (redirection == null || redirection.Handle != handle)
            {
                return false;
            }

            redirection.Enable();
            _redirection = null;
            return !redirection.IsDisabled;
        }
    }
}
