using System;
using PrileRex.Core.Internal;

namespace PrileRex.Core.Utils
{
    /// <summary>Turns the WOW64 file-system redirection of a 32-bit process off and back on.</summary>
    public static class FileFolderHandler
    {
        /// <summary>Item1: redirection was turned off; Item2: the value RevertX64Redirection takes to turn it back on.</summary>
        public static Tuple<bool, IntPtr> DisableX64Redirection()
        {
            IntPtr old = IntPtr.Zero;
            bool disabled = NativeMethods.Wow64DisableWow64FsRedirection(ref old);
            return Tuple.Create(disabled, old);
        }

        public static bool RevertX64Redirection(IntPtr old) => NativeMethods.Wow64RevertWow64FsRedirection(old);
    }
}
