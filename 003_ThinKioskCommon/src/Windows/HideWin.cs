using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Runtime.InteropServices;

namespace ThinKiosk.Common.Windows
{
    /// <summary>Hides the main windows of every process but the listed ones, and shows them again.</summary>
    public class HideWin
    {
        readonly List<IntPtr> _hidden = new List<IntPtr>();

        [DllImport("user32.dll")]
        static extern bool ShowWindow(IntPtr hWnd, int nCmdShow);

        /// <summary>Hides each visible main window whose process name is not in keep.</summary>
        public void Hide(List<string> keep)
        {
            int self = Process.GetCurrentProcess().Id;
            foreach (var p in Process.GetProcesses())
            {
                try
                {
                    if (p.Id == self || p.MainWindowHandle == IntPtr.Zero || keep.Exists(k => string.Equals(k, p.ProcessName, StringComparison.OrdinalIgnoreCase))) continue;
                    if (ShowWindow(p.MainWindowHandle, 0)) _hidden.Add(p.MainWindowHandle);
                }
                catch (InvalidOperationException) { }
            }
        }

        /// <summary>Shows the hidden windows again.</summary>
        public void Show()
        {
            foreach (var h in _hidden) ShowWindow(h, 5);
            _hidden.Clear();
        }

        /// <summary>Forgets the hidden windows without showing them.</summary>
        public void Reset() => _hidden.Clear();
    }
}
