using System;
using System.Runtime.InteropServices;

namespace ThinKiosk.Init
{
    /// <summary>A Windows desktop of this session, by handle (user32 desktop functions).</summary>
    internal sealed class Desktop
    {
        private readonly IntPtr handle;

        private Desktop(IntPtr handle)
        {
            this.handle = handle;
        }

        /// <summary>The desktop of the calling thread.</summary>
        public static Desktop Current
        {
            get
            {
                try
                {
                    return new Desktop(GetThreadDesktop(GetCurrentThreadId()));
                }
                catch (Exception)
                {
                    return new Desktop(IntPtr.Zero);
                }
            }
        }

        /// <summary>Makes this desktop the one that takes the user's input.</summary>
        public bool Select() => handle != IntPtr.Zero && SwitchDesktop(handle);

        [DllImport("user32.dll", SetLastError = true)]
        private static extern IntPtr GetThreadDesktop(uint dwThreadId);

        [DllImport("user32.dll", SetLastError = true)]
        private static extern bool SwitchDesktop(IntPtr hDesktop);

        [DllImport("kernel32.dll")]
        private static extern uint GetCurrentThreadId();
    }
}
