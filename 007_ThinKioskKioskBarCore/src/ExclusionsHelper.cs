using System;
using ThinKiosk.KioskBar.Core.Shell.Windows;
using PrileRex.Core.DataModel;

namespace ThinKiosk.KioskBar.Core
{
    internal static class ExclusionsHelper
    {
        /// <summary>
        /// Window control needs AllowWindowControl; a title matching any exclusion then denies it.
        /// </summary>
        public static bool CanUserControlWindow(WindowInformation window)
        {
            // check main setting
            if (ConfigurationHelper.AllowWindowControl)
            {
                // check exceptions
                if (ConfigurationHelper.WindowControlExclusions != null && ConfigurationHelper.WindowControlExclusions.Length > 0)
                {
                    // only process if set
                    foreach (var item in ConfigurationHelper.WindowControlExclusions)
                    {
                        // compare and exit on complete match
                        if (PrileRex.Core.DataModel.StringComparer.Compare(window.Text, item))
                        {
                            return false;
                        }
                    }
                }

                // if here the user can control
                return true;
            }
            else
            {
                return false;
            }
        }

        /// <summary>
        /// Hides a window's task button when its title matches an exclusion pattern; the match
        /// ignores case.
        /// </summary>
        public static bool ShowTaskButtonForWindow(WindowInformation window)
        {
            // check exceptions
            if (ConfigurationHelper.TaskButtonExclusions != null && ConfigurationHelper.TaskButtonExclusions.Length > 0)
            {
                // only process if set
                foreach (var item in ConfigurationHelper.TaskButtonExclusions)
                {
                    // compare and exit on complete match
                    if (PrileRex.Core.DataModel.StringComparer.Compare(window.Text, item, StringComparison.OrdinalIgnoreCase))
                    {
                        return false;
                    }
                }
            }

            // if here the user can control
            return true;
        }
    }
}
