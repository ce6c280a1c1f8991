using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Linq;
using System.Text;
using System.Runtime.InteropServices;

namespace ThinKiosk.Common.Windows
{
    /// <summary>What identifies a window: its class and title.</summary>
    public class LaunchWindowData
    {
        public string ClassName { get; set; }
        public string Title { get; set; }
    }

    /// <summary>A top-level (main) or child window seen before or after a launch.</summary>
    public class LaunchWindow
    {
        public IntPtr Handle { get; set; }
        public bool IsMain { get; set; }
        public LaunchWindowData GetLaunchWindowData() => Handle.GetLaunchWindowData();
    }

    public static class LaunchDetection
    {
        [DllImport("user32.dll", CharSet = CharSet.Unicode)]
        static extern int GetClassName(IntPtr hWnd, StringBuilder name, int count);

        /// <summary>The main windows of the processes whose name is (or, not exactMatch, contains) processName.</summary>
        public static List<LaunchWindow> GetWindows(string processName, bool exactMatch) =>
            Process.GetProcesses()
                .Where(p => exactMatch ? string.Equals(p.ProcessName, processName, StringComparison.OrdinalIgnoreCase) : p.ProcessName.IndexOf(processName ?? "", StringComparison.OrdinalIgnoreCase) >= 0)
                .Where(p => p.MainWindowHandle != IntPtr.Zero)
                .Select(p => new LaunchWindow { Handle = p.MainWindowHandle, IsMain = true })
                .ToList();

        public static LaunchWindowData GetLaunchWindowData(this IntPtr handle)
        {
            var name = new StringBuilder(256);
            return GetClassName(handle, name, name.Capacity) > 0 ? new LaunchWindowData { ClassName = name.ToString() } : null;
        }

        /// <summary>Window classes that show a remote session has opened.</summary>
        public static class DetectionObjects
        {
            public static readonly List<string> ClassNames = new List<string> { "TscShellContainerClass", "Transparent Windows Client", "VMware.Horizon.Client.Desktop", "RAIL_WINDOW" };

            public static bool WindowLaunchDetected(LaunchWindowData data) =>
                data != null && ClassNames.Exists(c => string.Equals(c, data.ClassName, StringComparison.OrdinalIgnoreCase));
        }
    }
}
