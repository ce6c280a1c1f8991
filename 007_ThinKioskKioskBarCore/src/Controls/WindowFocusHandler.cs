/*
 * Holds in static state the handle of the window that has focus, and raises ItemFocus only when
 * that handle changes. A null window stands for no focus, stored as IntPtr.Zero. ClearWindow
 * resets the focus only when the given window is the one that currently has it.
 */
using System;
using ThinKiosk.KioskBar.Core.Shell.Windows;

namespace ThinKiosk.KioskBar.Core.Controls
{
    /// <summary>
    /// WindowFocusHandler
    /// Tracks the window that currently has the focus
    /// </summary>
    internal static class WindowFocusHandler
    {
        #region Public events

        /// <summary>
        /// Occurs when task is focused
        /// </summary>
        public static event Action<WindowInformation> ItemFocus;

        #endregion

        public static IntPtr ActiveWindow { get; private set; } = IntPtr.Zero;

        public static void SetActiveWindow(WindowInformation window)
        {
            IntPtr handle = window != null ? window.Handle : IntPtr.Zero;
            // Setting the same window again raises nothing, and neither does passing null while
            // nothing has focus.
            if (ActiveWindow != handle)
            {
                ActiveWindow = handle;
                ItemFocus?.Invoke(window);
            }
        }

        public static void ClearWindow(WindowInformation window)
        {
            var currentWindow = ActiveWindow;

            // Clearing a window that is not the active one is ignored, so a window that closes
            // late cannot wipe another window's focus.
            if (window != null && currentWindow == window.Handle)
            {
                ActiveWindow = IntPtr.Zero;
                ItemFocus?.Invoke(null);
            }
        }
    }
}
