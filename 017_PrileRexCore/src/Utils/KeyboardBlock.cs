using System;
using System.Runtime.InteropServices;
using PrileRex.Core.Internal;

namespace PrileRex.Core.Utils
{
    /// <summary>
    /// Class to block Operating System keys, using for example the KeyboardBlock.EnableBlock() method, 
    /// will block keyboard combinations cntl-shift-esc, left/right windows keys etc. 
    /// To also block the Print Screen button, use the bool overload EnableBlock(true).
    /// </summary>
    public static class KeyboardBlock
    {
        /// <summary>
        /// A static class cannot declare a finalizer, so this object, held in a static field,
        /// removes the hook when it is finalized.
        /// </summary>
        private sealed class StaticDestructor
        {
            ~StaticDestructor()
            {
                StaticDestructorHandler();
            }
        }

        private static readonly StaticDestructor staticDestructor = null;

        /// <summary>
        /// The hook that handles the keystrokes
        /// </summary>
        private static NativeMethods.NativeHookProc fnHookProc = null;

        /// <summary>
        /// Windows hook handle
        /// </summary>
        private static IntPtr hHook = IntPtr.Zero;

        /// <summary>
        /// Flag to check if left control key pressed
        /// </summary>
        private static bool lControlPressedFlag = false;

        /// <summary>
        /// Flag to check if right control key pressed
        /// </summary>
        private static bool rControlPressedFlag = false;

        /// <summary>
        /// Flag to check if the alt key pressed
        /// </summary>
        private static bool altPressedFlag = false;

        /// <summary>
        /// Flag to block the print screen button
        /// </summary>
        private static bool printScreenFlag = false;

        /// <summary>
        /// Constructor
        /// </summary>
        static KeyboardBlock()
        {
            staticDestructor = new StaticDestructor();
            // The delegate stays in a static field so it remains reachable while native code holds
            // the pointer passed to SetWindowsHookEx.
            fnHookProc = new NativeMethods.NativeHookProc(KeyboardHookHandler);
        }

        private static void StaticDestructorHandler()
        {
            try
            {
                DisableBlock();
            }
            catch
            {
                // Something broke.
            }
        }

        /// <summary>
        /// Enable keyboard block, blocks OS keyboard combinations
        /// </summary>
        /// <returns>true=Block enabled</returns>
        public static bool EnableBlock()
        {
            return EnableBlock(false);
        }

        /// <summary>
        /// Enable keyboard block, blocks OS keyboard combinations and optionally
        /// the Print Screen button
        /// </summary>
        /// <param name="blockPrintScreen">True|False</param>
        /// <returns>True Block Enabled</returns>
        public static bool EnableBlock(bool blockPrintScreen)
        {
            // While a hook is active, another call changes nothing, including the Print Screen
            // setting. Call DisableBlock first to change it.
            if (hHook == IntPtr.Zero)
            {
                // This installs a system-wide low-level hook. The installing thread must pump
                // messages for the callback to run.
                hHook = NativeMethods.SetWindowsHookEx(NativeMethods.LowLevelHookTypes.WH_KEYBOARD_LL, fnHookProc, IntPtr.Zero,0);
                // Only block print screen keyflag and windows hook installed.
                printScreenFlag = blockPrintScreen && hHook != IntPtr.Zero;
            }

            return hHook != IntPtr.Zero;
        }

        /// <summary>
        /// Disable keyboard block, blocks OS keyboard combinations
        /// </summary>
        /// <returns>false = block active</returns>
        public static bool DisableBlock()
        {
            // If unhooking fails, hHook stays set and the method returns false.
            if (hHook != IntPtr.Zero && NativeMethods.UnhookWindowsHookEx(hHook))
            {
                hHook = IntPtr.Zero;
            }

            return hHook == IntPtr.Zero;
        }

        /// <summary>
        /// Key hook handling
        /// </summary>
        /// <param name="nCode">nCode</param>
        /// <param name="wParam">wParam</param>
        /// <param name="lParam">lParam</param>
        /// <returns>
        /// 1 = Do not pass message on
        /// otherwise the result of the next hook
        /// </returns>
        private static IntPtr KeyboardHookHandler(int nCode, UIntPtr wParam, IntPtr lParam)
        {
            bool suppress = false;

            // A negative nCode must be passed on unprocessed.
            if (nCode >= 0)
            {
                var msg = (NativeMethods.WindowMessages) wParam.ToUInt32();

                if (msg == NativeMethods.WindowMessages.WM_KEYDOWN ||
                    msg == NativeMethods.WindowMessages.WM_KEYUP ||
                    msg == NativeMethods.WindowMessages.WM_SYSKEYDOWN ||
                    msg == NativeMethods.WindowMessages.WM_SYSKEYUP)
                {
                    var data = (NativeMethods.KBDLLHOOKSTRUCT) Marshal.PtrToStructure(lParam,
                        typeof(NativeMethods.KBDLLHOOKSTRUCT));

                    // These two codes are swallowed on every down and up event, whatever modifiers
                    // are held.
                    if (data.vkCode == 0x5b || data.vkCode == 0x5c)
                    {
                        suppress = true;
                    }
                    else if (data.vkCode == 0xA2) // LCtrl
                    {
                        // Either key-down message marks the key as held, and either key-up
                        // message clears the flag.
                        lControlPressedFlag = msg != NativeMethods.WindowMessages.WM_KEYUP &&
                                              msg != NativeMethods.WindowMessages.WM_SYSKEYUP;
                    }
                    else if (data.vkCode == 0xA3) // RCtrl
                    {
                        rControlPressedFlag = msg != NativeMethods.WindowMessages.WM_KEYUP &&
                                              msg != NativeMethods.WindowMessages.WM_SYSKEYUP;
                    }
                    else if (data.vkCode == 0xA4) // LAlt
                    {
                        altPressedFlag = msg != NativeMethods.WindowMessages.WM_KEYUP;
                    }
                    else if (data.vkCode == 0x1b) // Esacpe
                    {
                        // Escape is swallowed while either Ctrl is held, which covers Ctrl+Esc and
                        // Ctrl+Shift+Esc.
                        if (lControlPressedFlag || rControlPressedFlag )
                        {
                            suppress = true;
                        }
                    }
                    else
                    {
                        // If flag is set suppress the Print Screen key
                        if (printScreenFlag)
                        {
                            // This check sits in the final branch, so it applies only to keys not
                            // matched above.
                            suppress = data.vkCode == 0x2c;
                        }
                    }

                    if (suppress)
                    {
                        // A non-zero return swallows the key, and later hooks are not called.
                        return (IntPtr) 1;
                    }
                }
            }

            return NativeMethods.CallNextHookEx(IntPtr.Zero, nCode, wParam, lParam);
        }
    }
}
