/*
 * Replaces the Windows taskbars with kiosk-owned windows. Select creates a desktop background
 * window per display and a kiosk bar on the primary display or on every display, depending on
 * ConfigurationHelper. It hides the system taskbars once they exist and shrinks each display's
 * work area by its bar's height. Changes to the window lists and work areas go through
 * Dispatcher.Invoke on the Dispatcher captured when the class is first used. DisplayWatcher's
 * event later brings the windows in line with the current monitors. Dispose closes the windows,
 * restores taskbars and work areas through Restore, and closes the comms channel.
 */
using System;
using System.Drawing;
using System.Collections.Generic;
using System.Linq;
using System.Threading;
using System.Windows.Forms;
using ThinKiosk.KioskBar.Core.AppFrame;
using ThinKiosk.KioskBar.Core.Controls;
using ThinKiosk.KioskBar.Core.Internal;
using ThinKiosk.KioskBar.Core.TrayModules;
using Shared.Comms;

namespace ThinKiosk.KioskBar.Core
{
    public static class DesktopManager
    {
        /// <summary>
        /// Milliseconds between checks. With 180 checks, the delay load waits about 180 × 500 ms =
        /// 90 seconds before giving up.
        /// </summary>
        const int DefaultDelayLoadWaitInterval = 500;
        /// <summary>
        /// This is a number of checks, not seconds.
        /// </summary>
        const int DefaultDelayLoadWaitTimeout = 180;

        internal static Dispatcher Dispatcher { get; private set; } = null;

        static readonly List<DesktopWindow> desktopWindows = new List<DesktopWindow>();
        static readonly List<KioskBarWindow> kioskBarWindows = new List<KioskBarWindow>();

        /// <summary>
        /// Stops a second Select call from subscribing to DisplaysChanged twice.
        /// </summary>
        static bool eventsAttached = false;

        static DesktopManager()
        {
            Dispatcher = Dispatcher.CurrentDispatcher;
        }

        #region Internal Members

        /// <summary>
        /// Returns the live list rather than a copy, so readers see later additions and removals.
        /// </summary>
        internal static IReadOnlyList<KioskBarWindow> ActiveBars { get { return kioskBarWindows; } }

        #endregion

        #region Public Members

        public static void Select()
        {
            DebugHelper.WriteLog("Starting desktop manager views");

            void fnSelect()
            {
                DebugHelper.WriteLog("Loading desktop background views");
                //Initialize and attach host windows for each of the displays
                bool assertedWorkareaFlag = false;
                CheckAreTaskbarsLoaded(() =>
                {
                    foreach (var tbWnd in TaskbarHelper.GetTaskbarWindows(false))
                    {
                        DebugHelper.WriteLog($"Hiding taskbar {tbWnd.Handle.ToString("X")}");
                        tbWnd.Visible = false;
                    }

                    if (assertedWorkareaFlag)
                        Dispatcher.Invoke((Action)Select_DesktopWorkareaChanges);
                });

                foreach (var display in Display.AllDisplays)
                {
                    //Attach a desktop background window if needed
                    if (ConfigurationHelper.UseBackgroundAppearance)
                    {
                        InternalCreateDesktopWindow(display);
                    }

                    //Attach a kioskbar window if needed
                    if (ConfigurationHelper.ShowKioskBar)
                    {
                        //Attach a kioskbar window to the target display
                        if (ConfigurationHelper.UseAllDisplays || display.IsPrimary)
                        {
                            InternalCreateKioskbarWindow(display);
                        }
                    }
                }

                // Set before the explicit assert so that a delayed taskbar callback also reasserts
                // the work areas.
                assertedWorkareaFlag = true;
                // Must run after the kiosk bars exist, because each display's work area is reduced
                // by its bar's Height.
                Select_DesktopWorkareaChanges();

                DebugHelper.WriteLog("Registering start complete");
                SharedInstanceHandler.RegisterKioskbarStartComplete();

                DebugHelper.WriteLog("Requesting TS/UI resize");
                // The null-conditional skips the request when no comms instance is configured.
                ConfigurationHelper.CommsInstance?.ClientSend2(IPCCommand.WindowsResizeRequest);

                if (SharedInstanceHandler.NotificationsActive)
                {
                    // No tray icons are displayed by default
                    DebugHelper.WriteLog("Showing internal module icons");
                    TrayModuleManager.ShowIcons();
                }

                //Attach an eventhandler to handle resolution change events
                if (!eventsAttached)
                {
                    // Subscribed last, so display changes are only handled once the initial
                    // windows exist.
                    DisplayWatcher.DisplaysChanged += OnDisplayWatcherDisplaysChanged;
                    eventsAttached = true;
                }
            }

            // The whole body runs on the dispatcher, because it creates forms and changes the
            // shared window lists.
            Dispatcher.Invoke((Action)fnSelect);
        }

        public static void Dispose()
        {
            void fnDispose()
            {
                //Detach an eventhandler to handle resolution change events
                if (eventsAttached)
                {
                    DebugHelper.WriteLog("Detaching display events");
                    DisplayWatcher.DisplaysChanged -= OnDisplayWatcherDisplaysChanged;
                    eventsAttached = false;
                }

                //Dispose all kiosk bars
                if (kioskBarWindows.Count > 0)
                {
                    DebugHelper.WriteLog("Closing kioskbar windows");
                    // The dispose helpers swallow exceptions, so one failing window does not stop
                    // the rest from closing before Clear.
                    kioskBarWindows.ForEach((window) => InternalDisposeKioskbarWindow(window));
                    kioskBarWindows.Clear();
                }

                if (desktopWindows.Count > 0)
                {
                    DebugHelper.WriteLog("Closing desktop background windows");
                    desktopWindows.ForEach((window) => InternalDisposeDesktopWindow(window));
                    desktopWindows.Clear();
                }

                //Restore work areas
                Restore();

                DebugHelper.WriteLog("Closing comms");
                // Runs after Restore, so the comms channel closes only once the desktop is back in
                // its normal state.
                ConfigurationHelper.CommsInstance?.Close();
            }

            Dispatcher.Invoke((Action)fnDispose);
        }

        /// <summary>
        /// Shows every taskbar again and resets the work areas. allDisplays starts with every
        /// monitor. A taskbar's display is removed from the list when its name matches, or appended
        /// when it does not. Every display left in the list afterwards gets its full bounds as the
        /// work area.
        /// </summary>
        public static void Restore()
        {
            DebugHelper.WriteLog("Resetting all desktop work areas");

            //
            // check for all the displays, so that the taskbar state can be restored on multiple displays
            //
            var allDisplays = Display.AllDisplays.ToList();

            //Step 2. Re-enable the original taskbars
            foreach (var tbWnd in TaskbarHelper.GetTaskbarWindows(true))
            {
                //Re-enable the original taskbars
                tbWnd.Visible = true;

                // FromHandle returns null only when no monitor handle is found. The taskbar's own
                // work area is applied either way.
                var display = Display.FromHandle(tbWnd.Handle);
                if (display != null)
                {
                    var match = allDisplays.FindIndex((item) => item.Name.Equals(display.Name));
                    if (match >= 0)
                    {
                        allDisplays.RemoveAt(match);
                    }
                    else
                    {
                        allDisplays.Add(display);
                    }

                    //Set taskbar workarea
                    if (tbWnd.AutoHide)
                    {
                        DebugHelper.WriteLog($"Resetting work area to {display.Bounds.X}, {display.Bounds.Y} -> {display.Bounds.Width}x{display.Bounds.Height}");
                        TaskbarHelper.SetDesktopWorkArea(display.Bounds);
                    }
                    else
                    {
                        DebugHelper.WriteLog("Resetting work area to exclude taskbar");
                        TaskbarHelper.SetTaskbarWorkArea(tbWnd);
                    }
                }
                else
                {
                    DebugHelper.WriteLog("Resetting work area to exclude taskbar");
                    TaskbarHelper.SetTaskbarWorkArea(tbWnd);
                }
            }

            // reset the work area for any displays that don't have taskbars
            DebugHelper.WriteLog("Resetting non-taskbar displays to FS");
            foreach (var display in allDisplays)
            {
                TaskbarHelper.SetDesktopWorkArea(display.Bounds);
            }
        }

        public static void SafeInvoke(Action action)
        {
            // Blocks until the action has run on the DesktopManager dispatcher.
            Dispatcher.Invoke(action);
        }
        #endregion

        #region Private Members

        private static void InternalCreateDesktopWindow(Display display)
        {
            // Wrap the desktop background view in a host class that is the window
            var desktopWindow = new DesktopWindow(display);
            // Tracked before Show so that Dispose and UpdateWindowDisplayStates can find it.
            desktopWindows.Add(desktopWindow);

            // Attach a desktop background window if needed
            desktopWindow.Show();
            // Attached after Show. From then on the window cancels any FormClosing whose reason is
            // UserClosing.
            desktopWindow.FormClosing += OnWindowFormClosing;
        }

        private static void InternalDisposeDesktopWindow(DesktopWindow window)
        {
            try
            {
                // Detach the desktop background window and close it
                window.FormClosing -= OnWindowFormClosing;
                window.Close();
                window.Dispose();
            }
            catch { }
        }

        private static void InternalCreateKioskbarWindow(Display display)
        {
            //Attach a kioskbar window to the target display
            var kioskBarWindow = new KioskBarWindow(display);
            kioskBarWindows.Add(kioskBarWindow);

            kioskBarWindow.Show();
            kioskBarWindow.FormClosing += OnWindowFormClosing;
        }

        private static void InternalDisposeKioskbarWindow(KioskBarWindow window)
        {
            try
            {
                window.FormClosing -= OnWindowFormClosing;
                window.Close();
                window.Dispose();
            }
            catch { }
        }

        /// <summary>
        /// Matches windows to monitors by device Name. It closes windows whose monitor is gone,
        /// updates the Display of those still present, creates windows for new monitors, and hides
        /// the taskbars again.
        /// </summary>
        private static void UpdateWindowDisplayStates()
        {
            DebugHelper.WriteLog("Updating desktop manager views");

            Dispatcher.Invoke((Action)(() =>
            {
                // Deferred query over one snapshot array. Each Contains walks that array without
                // enumerating the monitors again.
                var activeDisplayNames = Display.AllDisplays.Select((display) => display.Name);

                //Dispose any invalid background desktop host windows
                if (ConfigurationHelper.UseBackgroundAppearance)
                {
                    // Selects the windows whose display name is no longer present. ToArray takes a
                    // snapshot so the list can be changed inside the loop.
                    var validWindows = desktopWindows.Where(window => !activeDisplayNames.Contains(window.Display.Name)).ToArray();
                    foreach (var window in validWindows)
                    {
                        // Disposes only if the window was still in the list, so a window cannot be
                        // disposed twice.
                        if (desktopWindows.Remove(window))
                            InternalDisposeDesktopWindow(window);
                    }

                    //Update or create background desktop host windows for current displays
                    foreach (var display in Display.AllDisplays)
                    {
                        var match = desktopWindows.FirstOrDefault((desktopWindow) => display.Name.Equals(desktopWindow.Display.Name));
                        if (match != null)
                        {
                            // Passes the new Display so the existing window picks up changed
                            // bounds.
                            match.Display = display;
                        }
                        else
                        {
                            InternalCreateDesktopWindow(display);
                        }
                    }
                }

                if (ConfigurationHelper.ShowKioskBar)
                {
                    //Dispose any invalid kioskbar host windows
                    var validKioskBarWindows = kioskBarWindows.Where((kioskBarWindow) => !activeDisplayNames.Contains(kioskBarWindow.Display.Name)).ToArray();
                    foreach (var window in validKioskBarWindows)
                    {
                        if (kioskBarWindows.Remove(window))
                            InternalDisposeKioskbarWindow(window);
                    }

                    //Update or create kioskbar windows
                    foreach (var display in Display.AllDisplays)
                    {
                        var match = kioskBarWindows.FirstOrDefault((kioskBarWindow) => display.Name.Equals(kioskBarWindow.Display.Name));
                        if (match != null)
                        {
                            // When UseAllDisplays is off, a bar on a display that is no longer
                            // primary is closed, and a bar is created for the new primary display.
                            if (ConfigurationHelper.UseAllDisplays || display.IsPrimary)
                                match.Display = display;
                            else if (kioskBarWindows.Remove(match))
                                InternalDisposeKioskbarWindow(match);
                        }
                        else if (ConfigurationHelper.UseAllDisplays || display.IsPrimary)
                        {
                            InternalCreateKioskbarWindow(display);
                        }
                    }
                }

                DebugHelper.WriteLog("Checking taskbars are hidden");
                //Keep taskbars hidden
                foreach (var taskbarWindow in TaskbarHelper.GetTaskbarWindows(false))
                {
                    // Runs after every display change, so any visible taskbar is hidden again.
                    taskbarWindow.Visible = false;
                }
            }));
        }

        /// <summary>
        /// Runs the callback on the dispatcher right away if taskbars are already loaded. Otherwise
        /// it starts DelayLoadTaskbarElements asynchronously through the delegate's BeginInvoke, so
        /// Select does not block while it waits.
        /// </summary>
        static void CheckAreTaskbarsLoaded(Action callback)
        {
            //Determine whether taskbars have already been loaded
            DebugHelper.WriteLog("Checking for taskbar load");
            if (TaskbarHelper.HasTaskbarsLoaded())
            {
                Dispatcher.Invoke(callback);
            }
            else
            {
                DebugHelper.WriteLog("Taskbar NOT loaded - starting delay load");
                new Action<Action>(DelayLoadTaskbarElements).BeginInvoke(callback, null, null);
            }
        }

        /// <summary>
        /// Runs off the dispatcher thread and polls until HasTaskbarsLoaded is true. The callback
        /// is marshalled back to the dispatcher, and it is never invoked if the wait times out.
        /// </summary>
        static void DelayLoadTaskbarElements(Action callback)
        {
            int waitCounter = 0;

            // Force delay load until elements are completed or a timeout period has expired
            Thread.Sleep(DefaultDelayLoadWaitInterval);

            DebugHelper.WriteLog("Checking for taskbar load (delayed)");
            while (!TaskbarHelper.HasTaskbarsLoaded())
            {
                waitCounter++;
                // Example: the checks log 1 to 179 of 180 and sleep each time. On the 180th failed
                // check the method returns without calling the callback.
                if (waitCounter < DefaultDelayLoadWaitTimeout)
                {
                    DebugHelper.WriteLog($"Taskbar not loaded yet - waiting ({waitCounter} of {DefaultDelayLoadWaitTimeout})");
                    Thread.Sleep(DefaultDelayLoadWaitInterval);
                }
                else
                {
                    DebugHelper.WriteLog("Taskbar not loaded or no taskbar windows found - finishing check");
                    return;
                }
            }

            DebugHelper.WriteLog("Signaling taskbars loaded");
            Dispatcher.Invoke(callback);
        }

        /// <summary>
        /// Reserves a strip at the bottom of each display that has a kiosk bar. For example, a
        /// 1920×1080 display at 0,0 with a 40-pixel bar gets the work area 0,0,1920,1040. A display
        /// without a bar gets its full bounds.
        /// </summary>
        internal static void Select_DesktopWorkareaChanges()
        {
            // Logged under Select's name, because this method is part of the Select sequence.
            DebugHelper.WriteLog("Asserting desktop workareas", nameof(Select));
            foreach (var display in Display.AllDisplays)
            {
                var kioskBarWindow = (from item in kioskBarWindows where display.Name.Equals(item.Display.Name) select item).FirstOrDefault();
                if (kioskBarWindow != null)
                {
                    TaskbarHelper.SetDesktopWorkArea(new System.Drawing.Rectangle(display.Bounds.X, display.Bounds.Y, display.Bounds.Width, display.Bounds.Height - kioskBarWindow.Height));
                }
                else
                {
                    TaskbarHelper.SetDesktopWorkArea(display.Bounds);
                }
            }
        }

        #endregion

        #region System Event Handlers

        static void OnWindowFormClosing(object sender, FormClosingEventArgs eventArgs)
        {
            // Keeps kiosk windows open when the user tries to close them. Other close reasons are
            // allowed.
            if (eventArgs.CloseReason == CloseReason.UserClosing)
                eventArgs.Cancel = true;
        }

        static void OnDisplayWatcherDisplaysChanged(DisplayWatcherEventArgs eventArgs)
        {
            DebugHelper.WriteLog("System display settings changed - updating desktops");
            UpdateWindowDisplayStates();
        }
        #endregion
    }
}
