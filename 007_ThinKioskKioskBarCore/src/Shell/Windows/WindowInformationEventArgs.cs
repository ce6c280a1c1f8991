/*
 * Event data carrying a single WindowInformation, fixed at construction and exposed read-only
 * through Window.
 */
namespace ThinKiosk.KioskBar.Core.Shell.Windows
{
    using System;

    internal sealed class WindowInformationEventArgs : EventArgs
    {
        public WindowInformationEventArgs(WindowInformation window)
        {
            Window = window;
        }

        public WindowInformation Window
        {
            get;
        }
    }
}
