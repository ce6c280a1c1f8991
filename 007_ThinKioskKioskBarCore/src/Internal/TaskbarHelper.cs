/*
 * Finds taskbar windows by their class names. Shell_TrayWnd marks the primary taskbar and
 * Shell_SecondaryTrayWnd the taskbars on other monitors. The class tests use a reusable
 * 256-character buffer filled by GetClassName. GetTaskbarWindows gathers the taskbars into a list
 * with the primary first, and can read each one's auto-hide state through SHAppBarMessage.
 * SetTaskbarWorkArea takes one taskbar's screen bounds, removes the space the taskbar occupies
 * unless it auto-hides, and passes the result to SetDesktopWorkArea.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Runtime.InteropServices;
using System.Text;
using ThinKiosk.Common;
using ThinKiosk.KioskBar.Core.Shell;
using ThinKiosk.KioskBar.Core.Shell.SystemTray;

namespace ThinKiosk.KioskBar.Core.Internal
{
    internal static class TaskbarHelper
    {
        public static bool HasTaskbarsLoaded()
        {
            const int nChars = 256;
            StringBuilder className = new StringBuilder(nChars);
            bool taskbarWindowFound = false;
            // Returning false from the callback stops EnumWindows at the first taskbar found.
            NativeMethods.EnumWindows((IntPtr hWnd, IntPtr param) =>
            {
                if (NativeMethods.GetClassName(hWnd, className, className.Capacity) != 0)
                {
                    if (string.Equals(className.ToString(), "Shell_TrayWnd", StringComparison.CurrentCultureIgnoreCase))
                    {
                        taskbarWindowFound = true;
                    }
                    else if (string.Equals(className.ToString(), "Shell_SecondaryTrayWnd", StringComparison.CurrentCultureIgnoreCase))
                    {
                        taskbarWindowFound = true;
                    }
                }
                return !taskbarWindowFound;
            }, IntPtr.Zero);
            return taskbarWindowFound;
        }

        public static bool IsTaskbarWindow(IntPtr hWnd)
        {
            const int nChars = 256;
            StringBuilder className = new StringBuilder(nChars);
            if (NativeMethods.GetClassName(hWnd, className, className.Capacity) != 0)
            {
                if (string.Equals(className.ToString(), "Shell_TrayWnd", StringComparison.CurrentCultureIgnoreCase))
                {
                    return true;
                }
                else if (string.Equals(className.ToString(), "Shell_SecondaryTrayWnd", StringComparison.CurrentCultureIgnoreCase))
                {
                    return true;
                }
            }
            return false;
        }

        /// <summary>
        /// Enumerates taskbar information for available monitors.
        /// </summary>
        /// <param name="includeAutoHide">True to include auto hide state</param>
        /// <returns>The list of taskbar information</returns>
        public static List<TaskbarWindow> GetTaskbarWindows(bool includeAutoHide)
        {
            const int nChars = 256;
            StringBuilder className = new StringBuilder(nChars);
            List<TaskbarWindow> taskbarsList = new List<TaskbarWindow>();
            NativeMethods.EnumWindows((IntPtr hWnd, IntPtr param) =>
            {
                // The window whose handle is NotificationsManager.MonitorHandle is skipped, even
                // when its class matches.
                if (hWnd != NotificationsManager.MonitorHandle)
                {
                    if (NativeMethods.GetClassName(hWnd, className, className.Capacity) != 0)
                    {
                        bool classFlag = false;
                        bool primaryFlag = false;
                        if (string.Equals(className.ToString(), "Shell_TrayWnd", StringComparison.OrdinalIgnoreCase))
                        {
                            classFlag = true;
                            primaryFlag = true;
                        }
                        else if (string.Equals(className.ToString(), "Shell_SecondaryTrayWnd", StringComparison.OrdinalIgnoreCase))
                        {
                            classFlag = true;
                            primaryFlag = false;
                        }

                        if (classFlag)
                        {
                            TaskbarWindow taskbar = new TaskbarWindow()
                            {
                                IsPrimary = primaryFlag,
                                AutoHide = includeAutoHide && GetAutoHideState(hWnd),
                                Handle = hWnd
                            };
                            taskbarsList.Add(taskbar);
                        }
                    }
                }
                // Returning true makes EnumWindows visit every top-level window, so all monitors'
                // taskbars are collected.
                return true;
            }, IntPtr.Zero);

            // Puts the primary taskbar first. Secondary taskbars compare equal, and List.Sort is
            // not stable, so their relative order is not fixed.
            taskbarsList.Sort((TaskbarWindow x, TaskbarWindow y) => { return x.IsPrimary ? -1 : y.IsPrimary ? 1 : 0; });
            return taskbarsList;
        }

        /// <summary>
        /// Determine if the taskbar is auto hide.
        /// </summary>
        /// <param name="hWnd">The window handle</param>
        /// <returns>True is auto hide</returns>
        public static bool GetAutoHideState(IntPtr hWnd)
        {
            // create tray information
            NativeMethods.APPBARDATA taskbar = new NativeMethods.APPBARDATA
            {
                cbSize = Marshal.SizeOf<NativeMethods.APPBARDATA>(),
                hWnd = hWnd
            };
            // auto hide feature is turned on.
            return (NativeMethods.SHAppBarMessage((uint)NativeMethods.AppBarMessages.GetState, ref taskbar) & (uint)NativeMethods.AppBarFlags.AutoHide) != 0;
        }

        /// <summary>
        /// Sets the tasbar work area
        /// </summary>
        /// <param name="taskbar">The taskbar</param>
        public static void SetTaskbarWorkArea(TaskbarWindow taskbar)
        {
            var screen = System.Windows.Forms.Screen.FromHandle(taskbar.Handle);
            Rectangle taskbarBounds = taskbar.GetBounds();
            Rectangle rectangle = screen.Bounds;

            // An auto-hide taskbar leaves the full screen bounds as the work area.
            if (!taskbar.AutoHide)
            {
                // A bar at least as wide as it is tall counts as horizontal. On a 1920×1080 screen
                // at (0,0), a 40 px bar at the bottom (Top 1040) leaves Y at 0 and Height at 1040.
                // The same bar at the top moves Y to 40.
                if (taskbarBounds.Width >= taskbarBounds.Height)
                {
                    // Horizontal
                    if (taskbarBounds.Top <= rectangle.Y) rectangle.Y += taskbarBounds.Height;
                    rectangle.Height -= taskbarBounds.Height;
                }
                else
                {
                    // Vertical
                    if (taskbarBounds.Left <= rectangle.X) rectangle.X += taskbarBounds.Width;
                    // Vertical case: a 60 px bar on the left gives X 60 and Width 1860. On the
                    // right, only Width shrinks.
                    rectangle.Width -= taskbarBounds.Width;
                }
            }

            SetDesktopWorkArea(rectangle);
        }

        /// <summary>
        /// Sets the desktop work area.
        /// </summary>
        /// <param name="rectangle">The rectangle</param>
        public static void SetDesktopWorkArea(Rectangle rectangle)
        {
            // Converts the Rectangle to the native RECT with an explicit cast before it is passed
            // by reference to SystemParametersInfo.
            NativeMethods.RECT workingArea = (NativeMethods.RECT)rectangle;
            NativeMethods.SystemParametersInfo(NativeMethods.SystemParametersActions.SPI_SETWORKAREA, 0x3, ref workingArea, NativeMethods.SystemParametersUpdateFlags.SPIF_NONE);
        }
    }
}
