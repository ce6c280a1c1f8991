/*
 * Tracks the access-policy scan for the init process and talks to a service over IPC.
 * IsAccessPoliciesEnabled must run first: it asks the service whether policies apply and, on a
 * first (non-repeat) check, builds a user context from the returned rule names and the window
 * title. PerformStartupScan then starts the service scan and blocks until that context signals
 * disposal, returning whatever NotifyServiceScanComplete last stored. The Notify methods run on
 * service notifications to update rules, show the window and allow closing. A repeat scan builds
 * its own context, which is torn down when its window closes, leading to logoff or UI close if the
 * result was Exit.
 */
using Newtonsoft.Json;
using Shared.Comms;
using System.Collections.Generic;
using System.Windows.Forms;
using ThinKiosk.Common;
using ThinKiosk.Configuration;
using ThinKiosk.Configuration.AccessPolicies;
using Profile = ThinKiosk.Configuration.Profile;
using PrileRex.Core.Logging;

namespace ThinKiosk.Init
{
    internal static class APUserHandler
    {
        /// <summary>
        /// The current scan context, or null between scans; the Notify methods skip their work
        /// while it is null.
        /// </summary>
        private static APUserContext userContext = null;
        /// <summary>
        /// Starts as Continue and is only changed by NotifyServiceScanComplete, so a run with no
        /// completed scan reports Continue.
        /// </summary>
        private static Profile.ContinueAction scanResult = Profile.ContinueAction.Continue;
        /// <summary>
        /// Set only by IsAccessPoliciesEnabled and gates every other public method.
        /// </summary>
        private static bool apIsEnabled = false;
        public static bool IsAccessPoliciesEnabled(bool isRepeat)
        {
            // Reset first so a failed IPC call, a false reply or an empty rule list all leave
            // policies disabled.
            apIsEnabled = false;
            var ipcData = new IPCData() { Command = IPCCommand.TKInitAPIsEnabled, b1 = isRepeat, s1 = string.Empty };
            Logger.CLogger.Log("Checking access policies state", "IsAccessPoliciesEnabled");

            // The ref call overwrites b1 and s1 with the service's reply.
            if (AppInit.ServiceComms.ClientSend2WithResult(ref ipcData))
            {
                if (ipcData.b1)
                {
                    // s1 holds a JSON array of rule names; for example ["A","B"] gives a count of
                    // 2 and enables policies.
                    var rulesNames = JsonConvert.DeserializeObject<List<string>>(ipcData.s1);
                    if (rulesNames.Count > 0)
                    {
                        apIsEnabled = true;
                        // Repeat checks only set the flag; their context is created later in
                        // NotifyInitRepeatScan.
                        if (!isRepeat)
                            userContext = new APUserContext(rulesNames, true, Globals.TKProfile.Appearance.CustomTitle.Enabled ? Globals.TKProfile.Appearance.CustomTitle.Data : ThinKiosk.Configuration.Macros.ExpandMacros("%PRODUCT_NAME%"));
                        Logger.CLogger.Log($"Access policies {(isRepeat ? "repeat scans " : "")}enabled for {rulesNames.Count} rules", "IsAccessPoliciesEnabled");
                    }
                }
            }
            return apIsEnabled;
        }

        public static Profile.ContinueAction PerformStartupScan()
        {
            // With policies disabled or no startup context, nothing is sent and the stored result
            // is returned as is.
            if (apIsEnabled && userContext != null)
            {
                Logger.CLogger.Log($"Performing access policy startup scan", "PerformStartupScan");
                var ipcData = new IPCData() { Command = IPCCommand.TKInitAPIPerformStartup };
                AppInit.ServiceComms.ClientSend2(ipcData);
                userContext.Instance.Window.SetMessage("Running access policies start-up checks ...");
                // Blocks the calling thread until the context's DisposedEvent is signalled;
                // clearing the field afterwards makes later notifications skip this context.
                userContext.Instance.DisposedEvent.WaitOne();
                userContext?.Dispose();
                userContext = null;
            }
            return scanResult;
        }
        public static void SetRepeatScanState(bool enabled)
        {
            // Sends nothing unless the last enablement check turned policies on.
            if (apIsEnabled)
            {
                Logger.CLogger.Log($"Setting access policy repeat scan state: {enabled}", "SetRepeatScanState");
                var ipcData = new IPCData() { Command = IPCCommand.TKInitAPISetRepeatScanState, b1 = enabled };
                AppInit.ServiceComms.ClientSend2(ipcData);
            }
        }

        #region Event Notifications
        //Service notification
        public static void NotifyInitRepeatScan(string data)
        {
            // Only creates a context when none exists, so a startup context or a repeat scan
            // already in progress is not replaced.
            if (apIsEnabled && userContext == null)
            {
                var rulesNames = JsonConvert.DeserializeObject<List<string>>(data);
                if (rulesNames.Count > 0)
                {
                    Logger.CLogger.Log("Access policy repeat scan has started", "NotifyInitRepeatScan");
                    userContext = new APUserContext(rulesNames, false, Globals.TKProfile.Appearance.CustomTitle.Enabled ? Globals.TKProfile.Appearance.CustomTitle.Data : ThinKiosk.Configuration.Macros.ExpandMacros("%PRODUCT_NAME%"));
                    // Repeat contexts have no waiting thread, so cleanup happens here; scanResult
                    // is read at close time, after NotifyServiceScanComplete has set it.
                    userContext.Instance.Window.FormClosed += (sender, eventArgs) =>
                    {
                        userContext?.Dispose();
                        userContext = null;
                        if (scanResult == Profile.ContinueAction.Exit)
                        {
                            PerformApplicationExit();
                        }
                    };
                }
            }
        }

        //Service notification
        public static void NotifyServiceScanStarting()
        {
            // Only startup scans show the window as soon as scanning starts; repeat scans stay
            // hidden unless an update calls for the window.
            if(apIsEnabled && userContext != null && userContext.IsStartupScan) //show AP UI
            {
                Logger.CLogger.Log($"Showing Form as it's a startup scan", "NotifyServiceScanStarting");
                userContext.Instance.Invoke(() =>
                {
                    ShowWindowAndBringToFront(userContext.Instance.Window);
                });
            }
        }

        //Service notification
        public static void NotifyServiceScanUpdate(string ruleName, APState state, string message)
        {
            if (apIsEnabled && userContext != null)
            {
                userContext.UpdateItem(ruleName, state, message);
                // A rule reported in any state other than Evaluating or Evaluated brings a hidden
                // window to the front.
                if(state != APState.Evaluating && state != APState.Evaluated && !userContext.Instance.Window.Visible) //show AP UI
                {
                    userContext.Instance.Invoke(() =>
                    {
                        ShowWindowAndBringToFront(userContext.Instance.Window);
                    });
                }
            }
        }

        //Service notification
        public static void NotifyServiceScanComplete(Profile.ContinueAction result)
        {
            // Stored even when no context exists, so PerformStartupScan and the close handler see
            // the latest result.
            scanResult = result;
            if (apIsEnabled && userContext != null)
            {
                Logger.CLogger.Log("Access policies scan has completed", "NotifyServiceScanComplete");

                // Invoke runs the window calls on the instance's own thread.
                userContext.Instance.Invoke(() =>
                {
                    userContext.Instance.Window.SetCloseState(true);
                });

                // A hidden repeat-scan window closes itself, which fires the FormClosed handler.
                // Startup windows and visible windows stay open for the user to close.
                if (!userContext.IsStartupScan && !userContext.Instance.Window.Visible)
                {
                    userContext.Instance.Invoke(() =>
                    {
                        userContext.Instance.Window.Close();
                    });
                }
            }
        }

        private static void ShowWindowAndBringToFront(Form form)
        {
            form.Show();
            form.BringToFront();
        }

        private static void PerformApplicationExit()
        {
            // In SessionReinitializer mode an Exit result logs the session off instead of closing
            // the UI.
            if (Globals.TKProfile.ThinKiosk.KioskMode== Profile.KioskMode.SessionReinitializer)
            {
                Logger.CLogger.Log($"Access policies - SRW enabled, so logging out", "PerformApplicationExit");
                PowerActions.Logoff(true);
            }
            else
            {
                if (AppInit.ThinKioskUIRunning)
                {
                    // The handle is read once. If it is null, Close is still sent, but WaitOne is
                    // skipped and the method returns at once.
                    var tkUIWaitHandle = AppInit.ThinKioskUIProcessEnded;
                    if (tkUIWaitHandle != null)
                    {
                        Logger.CLogger.Log($"Access policies - Sending close to TK UI and waiting for close", "PerformApplicationExit");
                    }
                    else
                    {
                        Logger.CLogger.Log($"Access policies - Sending close to TK UI without waiting", "PerformApplicationExit");

                    }
                    AppInit.ServiceComms.ClientSend2(IPCCommand.Close);
                    tkUIWaitHandle?.WaitOne();
                    Logger.CLogger.Log($"Access policies - TK UI closed", "PerformApplicationExit");
                }
            }
        }
        #endregion

    }
}
