using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Runtime.InteropServices;
using ThinKiosk.KioskBar.Core.Internal;

namespace ThinKiosk.KioskBar.Core
{
    /// <summary>
    /// Holds a snapshot of one monitor read from the Win32 monitor APIs. AllDisplays enumerates the
    /// monitors on every access and builds new Display objects, so the values never update after
    /// creation. FromHandle and FromPoint look up a single monitor with the same MONITORINFOEX
    /// read. Name holds the device name, which the other classes use as the identity for matching
    /// monitors.
    /// </summary>
    internal sealed class Display
    {
        #region Public Properties

        public bool IsPrimary { get; private set; }

        public string Name { get; private set; } = string.Empty;

        /// <summary>
        /// Bounds is the whole monitor rectangle. WorkingArea is the part left after reserved
        /// areas, as reported when the snapshot was taken.
        /// </summary>
        public Rectangle Bounds { get; private set; } = Rectangle.Empty;

        public Rectangle WorkingArea { get; private set; } = Rectangle.Empty;

        public static Display PrimaryDisplay
        {
            get
            {
                // First throws InvalidOperationException if no enumerated monitor is flagged
                // primary.
                return (from display in AllDisplays where display.IsPrimary select display).First();
            }
        }

        public static Display[] AllDisplays
        {
            get
            {
                var displays = new List<Display>();
                // Passing zero for the device context and clip rectangle enumerates every monitor
                // on the desktop. The callback runs once per monitor, before EnumDisplayMonitors
                // returns.
                NativeMethods.EnumDisplayMonitors(IntPtr.Zero, IntPtr.Zero, delegate (IntPtr monitor, IntPtr hdc, IntPtr lprcMonitor, IntPtr lParam)
                {
                    NativeMethods.MONITORINFOEX monitorInfo = new NativeMethods.MONITORINFOEX();
                    // GetMonitorInfo uses the Size field to know which structure it is filling, so
                    // it must be set before the call.
                    monitorInfo.Size = Marshal.SizeOf(typeof(NativeMethods.MONITORINFOEX));
                    NativeMethods.GetMonitorInfo(monitor, ref monitorInfo);
                    displays.Add(new Display()
                    {
                        Name = monitorInfo.DeviceName,
                        IsPrimary = monitorInfo.Flags == NativeMethods.MonitorInfoFlags.MONITORINFO_PRIMARY,
                        Bounds = monitorInfo.Monitor,
                        WorkingArea = monitorInfo.WorkArea
                    });

                    // Returning false would stop the enumeration after this monitor.
                    return true; //continue enum
                }, IntPtr.Zero);

                return displays.ToArray();
            }
        }
        #endregion

        #region Public Methods

        public static Display FromHandle(IntPtr hWnd)
        {
            // Uses the flag named MONITORINFO_NEAREST. A zero handle yields null, which Restore
            // handles separately.
            IntPtr hMon = NativeMethods.MonitorFromWindow(hWnd, NativeMethods.MonitorInfoFlags.MONITORINFO_NEAREST);
            if (hMon != IntPtr.Zero)
            {
                NativeMethods.MONITORINFOEX monitorInfo = new NativeMethods.MONITORINFOEX();
                monitorInfo.Size = Marshal.SizeOf(typeof(NativeMethods.MONITORINFOEX));
                NativeMethods.GetMonitorInfo(hMon, ref monitorInfo);
                return new Display()
                {
                    Name = monitorInfo.DeviceName,
                    IsPrimary = monitorInfo.Flags == NativeMethods.MonitorInfoFlags.MONITORINFO_PRIMARY,
                    Bounds = monitorInfo.Monitor,
                    WorkingArea = monitorInfo.WorkArea
                };
            }
            return null;
        }

        public static Display FromPoint(Point point)
        {
            // Same lookup as FromHandle, keyed by a screen point instead of a window.
            IntPtr hMon = NativeMethods.MonitorFromPoint(point, NativeMethods.MonitorInfoFlags.MONITORINFO_NEAREST);
            if (hMon != IntPtr.Zero)
            {
                NativeMethods.MONITORINFOEX monitorInfo = new NativeMethods.MONITORINFOEX();
                monitorInfo.Size = Marshal.SizeOf(typeof(NativeMethods.MONITORINFOEX));
                NativeMethods.GetMonitorInfo(hMon, ref monitorInfo);
                return new Display()
                {
                    Name = monitorInfo.DeviceName,
                    IsPrimary = monitorInfo.Flags == NativeMethods.MonitorInfoFlags.MONITORINFO_PRIMARY,
                    Bounds = monitorInfo.Monitor,
                    WorkingArea = monitorInfo.WorkArea
                };
            }

            return null;
        }
        #endregion
    }
}
