using System;
using System.Runtime.InteropServices;
using System.Threading;

using PrileRex.Core.Utils;

namespace ThinKiosk.Init
{
    /// <summary>
    /// The keyboard filter of the session: the OS key combinations are blocked while the kiosk
    /// runs, and the service can have key sequences typed into the shell.
    /// </summary>
    internal static class MFKeys
    {
        private const uint KEYEVENTF_KEYUP = 0x0002;

        public static bool EnableMagicFilter() => KeyboardBlock.EnableBlock();

        public static bool CloseMagicFilter() => KeyboardBlock.DisableBlock();

        /// <summary>Turns the filter off (process) or on; returns 1 when the filter is active afterwards, else 0.</summary>
        public static int ProcessKeys(bool process)
        {
            var active = process ? !KeyboardBlock.DisableBlock() : KeyboardBlock.EnableBlock();
            return active ? 1 : 0;
        }

        /// <summary>
        /// Types a key chord: keys holds up to four virtual-key codes, one a byte from the lowest,
        /// pressed in that order and released in reverse, repeated count times.
        /// </summary>
        public static void SendShellKeySequence(uint keys, int count, out bool rc)
        {
            rc = false;
            try
            {
                var codes = new byte[4];
                int n = 0;
                for (int i = 0; i < 4; i++)
                {
                    var code = (byte)((keys >> (8 * i)) & 0xFF);
                    if (code != 0)
                    {
                        codes[n++] = code;
                    }
                }
                for (int r = 0; r < Math.Max(1, count); r++)
                {
                    for (int i = 0; i < n; i++)
                    {
                        keybd_event(codes[i], 0, 0, UIntPtr.Zero);
                    }
                    for (int i = n - 1; i >= 0; i--)
                    {
                        keybd_event(codes[i], 0, KEYEVENTF_KEYUP, UIntPtr.Zero);
                    }
                    Thread.Sleep(20);
                }
                rc = n > 0;
            }
            catch (Exception)
            {
                rc = false;
            }
        }

        [DllImport("user32.dll")]
        private static extern void keybd_event(byte bVk, byte bScan, uint dwFlags, UIntPtr dwExtraInfo);
    }
}
