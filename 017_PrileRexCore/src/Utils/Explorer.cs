using System;
using PrileRex.Core.Internal;

namespace PrileRex.Core.Utils
{
    /// <summary>The Windows shell (Explorer).</summary>
    public static class Explorer
    {
        /// <summary>
        /// Tells every top-level window (Explorer among them) that policy settings changed: a
        /// WM_SETTINGCHANGE broadcast with "Policy", as after a group policy refresh. Waits at most
        /// five seconds for each window and skips hung ones. Returns whether the broadcast was
        /// sent (user32 exists only on Windows).
        /// </summary>
        public static bool BroadcastPolicyChange()
        {
            IntPtr result = NativeMethods.SendMessageTimeout(NativeMethods.HWND_BROADCAST, NativeMethods.WindowMessages.WM_SETTINGCHANGE,
                UIntPtr.Zero, "Policy", NativeMethods.SendMessageTimeoutFlags.SMTO_ABORTIFHUNG, 5000, out UIntPtr _);
            return result != IntPtr.Zero;
        }
    }
}
