/*
 * Event data for the WindowMonitor events, carrying the WindowHandle they concern; only code in
 * this assembly can construct it.
 */
namespace ThinKiosk.KioskBar.Core.Shell.Windows
{
    using System;

    internal sealed class WindowMonitorEventArgs : EventArgs
    {
        internal WindowMonitorEventArgs(WindowHandle handle)
        {
            Handle = handle;
        }

        public WindowHandle Handle
        {
            get;
        }
    }
}
