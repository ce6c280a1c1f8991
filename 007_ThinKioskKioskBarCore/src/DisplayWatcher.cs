/*
 * Raises DisplaysChanged only when the set of monitors really differs, and filters out
 * SystemEvents display-setting and desktop-preference notifications that change nothing. Each
 * monitor becomes an uppercase "NAME:WIDTH:HEIGHT[:PRIMARY]" string, and the sorted list is
 * compared with the last one stored. Initialize must run first to record the baseline and
 * subscribe. Dispose unsubscribes and clears the baseline.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using Microsoft.Win32;

namespace ThinKiosk.KioskBar.Core
{
    internal sealed class DisplayWatcherEventArgs : EventArgs
    {
        public Display[] Displays { get; private set; } = Array.Empty<Display>();

        public DisplayWatcherEventArgs(Display[] displays)
        {
            // The passed array replaces the empty default as it is, even if it is null.
            Displays = displays;
        }
    }

    internal static class DisplayWatcher
    {
        public static event Action<DisplayWatcherEventArgs> DisplaysChanged = null;

        /// <summary>
        /// Kept sorted, so the comparison does not depend on the order in which monitors are
        /// enumerated.
        /// </summary>
        static List<string> currentDisplayConfig = new List<string>();

        public static void Initialize()
        {
            currentDisplayConfig = ToDisplayConfigString(Display.AllDisplays);
            currentDisplayConfig.Sort();

            SystemEvents.DisplaySettingsChanged += OnSystemEventsDisplaySettingsChanged;
            SystemEvents.UserPreferenceChanged += OnSystemEventsUserPreferenceChanged;
        }

        public static void Dispose()
        {
            SystemEvents.DisplaySettingsChanged -= OnSystemEventsDisplaySettingsChanged;
            SystemEvents.UserPreferenceChanged -= OnSystemEventsUserPreferenceChanged;
            currentDisplayConfig.Clear();
        }

        private static void TryRaiseDisplaysChangedEvent()
        {
            var currentDisplays = Display.AllDisplays;
            var newDisplays = ToDisplayConfigString(currentDisplays);
            newDisplays.Sort();

            var currentCount = currentDisplayConfig.Count;
            // A different count means a change straight away. Otherwise the entries are compared
            // pairwise in sorted order.
            bool hasChanged = currentCount != newDisplays.Count;
            if (!hasChanged)
            {
                for (int cntr = 0; cntr < currentCount; cntr++)
                {
                    if (!currentDisplayConfig[cntr].Equals(newDisplays[cntr]))
                    {
                        hasChanged = true;
                        break;
                    }
                }
            }

            if (hasChanged)
            {
                // The baseline is updated before raising, so the same configuration is not
                // reported twice.
                currentDisplayConfig = newDisplays;
                // Raised on the thread that delivers the SystemEvents notification.
                // DesktopManager's handler switches to its dispatcher before touching windows.
                DisplaysChanged?.Invoke(new DisplayWatcherEventArgs(currentDisplays));
            }
        }

        static void OnSystemEventsDisplaySettingsChanged(object sender, EventArgs eventArgs)
        {
            TryRaiseDisplaysChangedEvent();
        }

        static void OnSystemEventsUserPreferenceChanged(object sender, UserPreferenceChangedEventArgs eventArgs)
        {
            // Only the Desktop category triggers a check. Other preference changes are ignored.
            if (eventArgs.Category == UserPreferenceCategory.Desktop)
                TryRaiseDisplaysChangedEvent();
        }

        private static List<string> ToDisplayConfigString(Display[] displays)
        {
            return displays.Select((display) => ToDisplayConfigString(display)).ToList();
        }

        private static string ToDisplayConfigString(Display display)
        {
            // For example, a primary 1920×1080 monitor gives its name followed by
            // ":1920:1080:PRIMARY", all upper case. Position is not included, so moving a monitor
            // without resizing it raises no event.
            return $"{display.Name}:{display.Bounds.Width}:{display.Bounds.Height}{(display.IsPrimary ? ":PRIMARY" : "")}".ToUpper();
        }
    }
}
