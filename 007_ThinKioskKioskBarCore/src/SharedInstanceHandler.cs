/*
 * Counts the kiosk bars and notification-area instances that register, and ties the shared window
 * and notification monitors to those counts. The Register methods only increment.
 * RegisterKioskbarStartComplete then starts each monitor at most once, when at least one instance
 * of its kind is registered and the matching setting (ShowKioskBar or ShowSystemTray) is on. The
 * Unregister methods decrement, and the call that brings a count to zero stops its monitor if it
 * was started, resetting the flag so a later start-complete can start it again. Flags change under
 * one lock, while the monitor start and stop calls run after the lock is released.
 */
using ThinKiosk.KioskBar.Core;
using ThinKiosk.KioskBar.Core.Shell.Windows;
using ThinKiosk.KioskBar.Core.Shell.SystemTray;
using ThinKiosk.KioskBar.Core.TrayModules;

namespace ThinKiosk.KioskBar.Core
{
    internal static class SharedInstanceHandler
    {
        // locks to each container
        private static object syncLockObject = new object();

        // counters
        private static int GlobalNotificationsInstanceCounter = 0;
        private static int GlobalKioskbarInstanceCounter = 0;
        /// <summary>
        /// These flags, not the counters, decide whether a start-complete call starts a monitor and
        /// whether the last unregister stops one.
        /// </summary>
        private static bool notificationsMonitorStarted = false;
        private static bool windowMonitorStarted = false;

        // query
        public static bool NotificationsActive { get { return notificationsMonitorStarted; } }
        public static bool TaskWindowwActive { get { return windowMonitorStarted; } }

        // register
        public static void RegisterKioskbarInstance()
        {
            GlobalKioskbarInstanceCounter++;
        }

        public static void RegisterNotificationsInstance()
        {
            GlobalNotificationsInstanceCounter++;
        }

        // trigger
        public static void RegisterKioskbarStartComplete()
        {
            bool startWindowMonitor = false;
            bool startNotificationsMonitor = false;

            // lock and update
            lock (syncLockObject)
            {
                // window monitor
                if (windowMonitorStarted == false && GlobalKioskbarInstanceCounter > 0 && ConfigurationHelper.ShowKioskBar)
                {
                    // Example: two bars register and each calls start-complete; the first call
                    // sets the flag and starts the monitor, while the second finds the flag set
                    // and starts nothing.
                    startWindowMonitor = true;
                    windowMonitorStarted = true;
                }

                // notifications monitor
                if (notificationsMonitorStarted == false && GlobalNotificationsInstanceCounter > 0 && ConfigurationHelper.ShowSystemTray)
                {
                    startNotificationsMonitor = true;
                    notificationsMonitorStarted = true;
                }
            }

            DebugHelper.WriteLog(string.Format("Broadcasting kioskbar complete with (kioskbar = {0}, notification = {1}, window monitor = {2}, notify monitor = {3}",
                GlobalKioskbarInstanceCounter, GlobalNotificationsInstanceCounter, startWindowMonitor, startNotificationsMonitor), "RegisterKioskbarStartComplete");

            // start the window monitor if required
            if (startWindowMonitor)
            {
                DebugHelper.WriteLog("Starting window monitor", "RegisterKioskbarStartComplete");
                ActiveWindowManager.StartMonitor();
            }

            // start the notifications monitor if required
            if (startNotificationsMonitor)
            {
                DebugHelper.WriteLog("Starting notifications monitor", "RegisterKioskbarStartComplete");
                NotificationsManager.StartMonitor();
            }
        }

        // unregister
        public static void UnregisterKioskbarInstance()
        {
            bool stopWindowMonitor = false;

            // lock and update
            lock (syncLockObject)
            {
                DebugHelper.WriteLog(string.Format("Unregistering kioskbar = {0}", GlobalKioskbarInstanceCounter), "UnregisterKioskbarInstance");

                // window monitor
                if (GlobalKioskbarInstanceCounter > 0)
                {
                    // The guard keeps the count from going below zero when unregister is called
                    // more often than register.
                    GlobalKioskbarInstanceCounter--;

                    // Only the unregister that reaches zero stops the monitor, and only if it was
                    // started; if ShowKioskBar was false at start-complete, the monitor never
                    // started, so nothing is stopped.
                    if (GlobalKioskbarInstanceCounter == 0 && windowMonitorStarted)
                    {
                        stopWindowMonitor = true;
                        windowMonitorStarted = false;
                    }
                }
            }

            if (stopWindowMonitor)
            {
                DebugHelper.WriteLog("Stopping window monitor", "UnregisterKioskbarInstance");
                ActiveWindowManager.StopMonitor();
            }
        }

        public static void UnregisterNotificationsInstance()
        {
            bool stopNotificationsMonitor = false;

            // lock and update
            lock (syncLockObject)
            {
                DebugHelper.WriteLog(string.Format("Unregistering notifications = {0}", GlobalNotificationsInstanceCounter), "UnregisterNotificationsInstance");

                // notifications monitor
                if (GlobalNotificationsInstanceCounter > 0)
                {
                    GlobalNotificationsInstanceCounter--;

                    if (GlobalNotificationsInstanceCounter == 0 && notificationsMonitorStarted)
                    {
                        stopNotificationsMonitor = true;
                        notificationsMonitorStarted = false;
                    }
                }
            }

            if (stopNotificationsMonitor)
            {
                // The internal tray module icons are taken down before the notifications monitor
                // is stopped.
                DebugHelper.WriteLog("Hiding internal module notification icons", "UnregisterNotificationsInstance");
                TrayModuleManager.HideIcons();

                DebugHelper.WriteLog("Stopping notifications monitor", "UnregisterNotificationsInstance");
                NotificationsManager.StopMonitor();
            }
        }
    }
}
