/*
 * Runs the service-execution-prevention checks against the machine service over the IPC pipe and
 * shows the resulting notifications. RequestStartupCheck sends the startup request and then waits
 * on startupCheckEvent; NotifyStartupCheckComplete, called from the pipe callback, stores the
 * reply's actions in startupNotifyActions and sets that event, so the two threads share that field
 * and event. While it waits, WaitForStartupCheckCompleted polls the service and puts progress text
 * on the splash screen. UpdateMonitorNotificationActions handles later updates pushed by the
 * service, and may log off or close the UI. The three outgoing requests are sent only when the
 * machine is enterprise-plus licensed and SEP is enabled in the profile.
 */
using System;
using System.Windows.Forms;
using System.Collections.Generic;
using Newtonsoft.Json;
using ThinKiosk.Common;
using ThinKiosk.Resources.Dialogs;
using ThinKiosk.Init.UI;
using ThinKiosk.Init.UI.Dialogs;
using PrileRex.Core.Logging;
using Shared.Comms;
using static ThinKiosk.Init.UI.Dialogs.frmSplashScreen;

namespace ThinKiosk.Init
{
    internal static class SEPUserHandler
    {
        /// <summary>
        /// Enabled by the static constructor only when licensed, SEP enabled and rule logging on;
        /// WriteLog writes every message through it.
        /// </summary>
        public static readonly LoggingCategory LoggingCategory;
        /// <summary>
        /// Overall limit on the startup wait: 120 seconds.
        /// </summary>
        private static readonly TimeSpan StartupCheckWaitTimeoutDuration;
        /// <summary>
        /// Progress polling starts only after 30 seconds of waiting.
        /// </summary>
        private static readonly TimeSpan StartupCheckInitialUpdateDuration;
        /// <summary>
        /// Length of each wait slice, so once polling starts the service is polled about every 2.5
        /// seconds.
        /// </summary>
        private static readonly TimeSpan StartupCheckRepeatUpdateDuration;
        /// <summary>
        /// Passed to the notifications dialog as 10 whole seconds when it closes by itself.
        /// </summary>
        private static readonly TimeSpan StartupCheckNotificationsCloseDuration;
        /// <summary>
        /// Manual-reset, so a completion that arrives before the wait begins stays set and is not
        /// lost.
        /// </summary>
        private static System.Threading.ManualResetEvent startupCheckEvent;
        /// <summary>
        /// Null until a completion notification carries non-blank data.
        /// </summary>
        private static Dictionary<string, string> startupNotifyActions;

        /// <summary>
        /// Reads Globals.TKProfile once, on first use of the class, so the category state does not
        /// follow later profile changes.
        /// </summary>
        static SEPUserHandler()
        {
            LoggingCategory = new LoggingCategory("SEP");
            StartupCheckWaitTimeoutDuration = TimeSpan.FromSeconds(120);
            StartupCheckInitialUpdateDuration = TimeSpan.FromSeconds(30);
            StartupCheckRepeatUpdateDuration = TimeSpan.FromSeconds(2.5);
            StartupCheckNotificationsCloseDuration = TimeSpan.FromSeconds(10);
            startupCheckEvent = new System.Threading.ManualResetEvent(false);
            startupNotifyActions = null;
            bool enableRuleLogging = Globals.TKProfile.EndPointSecurity.SEP.Enabled && Globals.TKProfile.EndPointSecurity.SEP.EnableRuleLogging;
            if (Globals.IsEnterprisePlusLicensed && enableRuleLogging)
            {
                LoggingCategory.EnableCategory();
            }
            else
            {
                LoggingCategory.DisableCategory();
            }
        }

        /// <summary>
        /// Returns Continue when skipped, when the send fails or when the service reports SEP
        /// disabled; Shutdown when the wait fails; otherwise the profile's MessageAction if the
        /// dialog was shown, else Continue.
        /// </summary>
        public static Configuration.Profile.ContinueAction RequestStartupCheck()
        {
            if (Globals.IsEnterprisePlusLicensed && Globals.TKProfile.EndPointSecurity.SEP.Enabled)
            {
                WriteLog("SEP - Requesting startup checks");
                // Cleared before sending so an earlier completion cannot end this wait, while a
                // reply arriving right after the send still keeps the event set.
                startupCheckEvent.Reset();
                IPCData requestData = new IPCData() { Command = IPCCommand.SEP_STARTUP_CHECK };
                // The reply overwrites requestData; a false return falls through to the final
                // Continue.
                if (AppInit.ServiceComms.ClientSend2WithResult(ref requestData, 0))
                {
                    if (requestData.b1) // Enabled?
                    {
                        Configuration.Profile.ContinueAction result = Configuration.Profile.ContinueAction.Continue;
                        WriteLog("SEP - Waiting for startup check completion");
                        AppInit.LogWithSplash("Verifying Windows Services");
                        if (WaitForStartupCheckCompleted())
                        {
                            WriteLog("SEP - Startup check completed");
                            AppInit.LogWithSplash("Windows Services Verification - Completed");
                            // DisplayNotificationsDialog returns false when there are no actions,
                            // so with an empty or null dictionary the result stays Continue.
                            if (Globals.TKProfile.EndPointSecurity.SEP.DisplayMessage && DisplayNotificationsDialog(startupNotifyActions, true))
                            {
                                result = (Configuration.Profile.ContinueAction)Globals.TKProfile.EndPointSecurity.SEP.MessageAction;
                            }
                            // Clears the splash text once the check has finished.
                            AppInit.LogWithSplash(string.Empty);
                        }
                        else
                        {
                            WriteLog("SEP - Startup check completion timed-out");
                            AppInit.LogWithSplash("Failed to complete Windows Services Verification", LoggingSeverity.Critical);
                            using (frmWarningMessage messageForm = new frmWarningMessage(
                                "%PRODUCT_NAME%",
                                "Service Execution Prevention start-up checks did not not reply within the required time." +
                                "\n\n%PRODUCT_NAME% will now be closed.", true, 5))
                            {
                                messageForm.ShowDialog(frmSplashScreen.ActiveSplashScreen);
                            }
                            result = Configuration.Profile.ContinueAction.Shutdown;
                        }
                        WriteLog($"SEP - Startup checks exiting with ContinueAction = {result}");
                        return result;
                    }
                    else
                    {
                        WriteLog("SEP - Machine service reply -> SEP is currently disabled");
                    }
                }
            }
            else
            {
                WriteLog("SEP - No enterprise plus license found or SEP disabled -> skipping startup checks");
            }
            WriteLog("SEP - exiting with ContinueAction = Continue");
            return Configuration.Profile.ContinueAction.Continue;
        }

        /// <summary>
        /// Tells the service whether to send monitor notifications; no reply is read.
        /// </summary>
        public static void SetServiceMonitorState(bool enabled)
        {
            if (Globals.IsEnterprisePlusLicensed && Globals.TKProfile.EndPointSecurity.SEP.Enabled)
            {
                IPCData requestData = new IPCData() { Command = IPCCommand.SET_SEP_NOTIFY_ENABLED, b1 = enabled };
                AppInit.ServiceComms.ClientSend2(requestData, 0);
            }
        }

        /// <summary>
        /// Runs on the pipe-callback thread; the dictionary is stored before Set so the waiting
        /// thread sees it once it wakes.
        /// </summary>
        public static void NotifyStartupCheckComplete(string data)
        {
            WriteLog("SEP - Receiving startup check completion notification");
            if (!string.IsNullOrWhiteSpace(data))
            {
                startupNotifyActions = JsonConvert.DeserializeObject<Dictionary<string, string>>(data);
            }
            startupCheckEvent.Set();
        }

        public static void UpdateMonitorNotificationActions(string data)
        {
            WriteLog("SEP - Receiving service monitor update notifications");
            if (!string.IsNullOrWhiteSpace(data))
            {
                var updateNotifyActions = JsonConvert.DeserializeObject<Dictionary<string, string>>(data);
                // Deserializing the JSON literal null gives a null dictionary, so the count is
                // read with a null check.
                WriteLog($"SEP - {updateNotifyActions?.Count} notification action(s) required");
                if (Globals.TKProfile.EndPointSecurity.SEP.DisplayMessage && DisplayNotificationsDialog(updateNotifyActions, true))
                {
                    Configuration.Profile.ContinueAction result = (Configuration.Profile.ContinueAction)Globals.TKProfile.EndPointSecurity.SEP.MessageAction;
                    WriteLog($"SEP - Service monitor update completion action = {result}");

                    // Results other than Shutdown only get logged here.
                    if (result == Configuration.Profile.ContinueAction.Shutdown)
                    {
                        if (Globals.TKProfile.ThinKiosk.KioskMode == Configuration.Profile.KioskMode.SRW)
                        {
                            WriteLog("SEP - SRW enabled, so logging out");
                            PowerActions.Logoff(true);
                        }
                        else
                        {
                            if (AppInit.ThinKioskUIRunning)
                            {
                                // Copied to a local so the null check and the wait use the same
                                // handle.
                                System.Threading.WaitHandle ThinKioskUIProcessEnded = AppInit.ThinKioskUIProcessEnded;

                                if (ThinKioskUIProcessEnded is null)
                                {
                                    WriteLog("SEP - Sending close to TK UI without waiting");
                                }
                                else
                                {
                                    WriteLog("SEP - Sending close to TK UI and waiting for close");
                                }

                                AppInit.ServiceComms.ClientSend2(IPCCommand.DOCLOSETHINKIOSK, 0);

                                if (!(ThinKioskUIProcessEnded is null))
                                {
                                    // No timeout: this thread stays blocked until the event is set
                                    // elsewhere, which the pipe callback does on
                                    // THINKIOSKUI_LAUNCHING.
                                    ThinKioskUIProcessEnded.WaitOne();
                                }
                                WriteLog("SEP - TK UI closed");
                            }
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Asks the service to undo on close; no reply is read.
        /// </summary>
        public static void RequestUndoOnClose()
        {
            if (Globals.IsEnterprisePlusLicensed && Globals.TKProfile.EndPointSecurity.SEP.Enabled)
            {
                IPCData requestData = new IPCData() { Command = IPCCommand.REQUEST_SEP_UNDO_ONCLOSE };
                AppInit.ServiceComms.ClientSend2(requestData, 0);
            }
        }

        /// <summary>
        /// True once startupCheckEvent is set within 120 seconds; false on timeout or when the
        /// service reports negative progress. For the first 30 seconds it only waits in 2.5-second
        /// slices; after that each loop waits, polls, then checks again.
        /// </summary>
        private static bool WaitForStartupCheckCompleted()
        {
            DateTime waitTimeout = DateTime.Now + StartupCheckWaitTimeoutDuration;
            DateTime updateStart = DateTime.Now + StartupCheckInitialUpdateDuration;
            bool completed = false;
            // The timeout is checked only here, so the last slice and poll can run a little past
            // 120 seconds.
            while (!completed && DateTime.Now < waitTimeout)
            {
                completed = startupCheckEvent.WaitOne(StartupCheckRepeatUpdateDuration);
                if (!completed && DateTime.Now > updateStart)
                {
                    IPCData requestData = new IPCData() { Command = IPCCommand.SEP_POLL_PROGRESS };
                    if (AppInit.ServiceComms.ClientSend2WithResult(ref requestData, 0))
                    {
                        if (requestData.i1 < 0)
                        {
                            // A negative progress value ends the wait early with false, which the
                            // caller treats as a timeout.
                            break;
                        }
                        // Values above 100 are shown as 100%, so a reply of 150 displays as 100%.
                        AppInit.LogWithSplash($"Verifying Windows Services ... {Math.Min(requestData.i1, 100)}%");
                    }
                    // Zero-wait check catches a completion that came in during the poll
                    // round-trip, even if the deadline has just passed.
                    completed = startupCheckEvent.WaitOne(0);
                }
            }
            return completed;
        }

        /// <summary>
        /// Returns true only when the dialog was shown. An autoClose value of true passes 10
        /// seconds, false passes 0; both callers here pass true.
        /// </summary>
        private static bool DisplayNotificationsDialog(Dictionary<string, string> actions, bool autoClose)
        {
            if (Globals.TKProfile.EndPointSecurity.SEP.DisplayMessage && actions != null && actions.Count > 0)
            {
                WriteLog("SEP - Displaying notifications dialog");
                // Message lines from the profile are joined with newlines.
                string messageText = string.Join("\n", Globals.TKProfile.EndPointSecurity.SEP.MessageText.ToArray());
                if (autoClose)
                {
                    frmNotificationsList.Show(Globals.TKProfile.EndPointSecurity.SEP.MessageTitle, messageText, actions, (int)StartupCheckNotificationsCloseDuration.TotalSeconds);
                }
                else
                {
                    frmNotificationsList.Show(Globals.TKProfile.EndPointSecurity.SEP.MessageTitle, messageText, actions, 0);
                }
                return true;
            }
            return false;
        }

        /// <summary>
        /// Written at Interesting severity under the SEP category, so output depends on whether the
        /// static constructor enabled it.
        /// </summary>
        private static void WriteLog(string text)
        {
            Logger.CLogger.Log(text, LoggingSeverity.Interesting, LoggingCategory);
        }
    }
}
