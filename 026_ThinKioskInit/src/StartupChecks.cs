/*
 * Runs the pre-launch endpoint checks and reduces their results to one ContinueAction.
 * DoStartupChecks runs either the access-policy scan plus SEP, or the legacy chain of Security
 * Centre, Windows Update, firewall, Wi-Fi, VM and SEP checks. Each check yields its own action,
 * and GetStartupCheckResult folds these so that Exit outranks Logout and Logout outranks Continue.
 * A check that finds a problem shows a warning through DisplayUserMessage and reports its findings
 * to the machine service over AppInit.ServiceComms. The Windows Update and firewall checks poll
 * that service and block the calling thread while it works.
 */
namespace ThinKiosk.Init
{
    using System;
    using System.Collections.Generic;
    using System.Drawing;
    using System.Threading;
    using System.Windows.Forms;
    using DevExpress.XtraSplashScreen;
    using Newtonsoft.Json;
    using Shared.Comms;
    using ThinKiosk.Common;
    using ThinKiosk.Common.Windows;
    using ThinKiosk.Common.WindowsUpdate.ClientResponse;
    using ThinKiosk.Configuration.Profile;
    using ThinKiosk.Init.UI.Dialogs;
    using ThinKiosk.Resources.Dialogs;
    using PrileRex.Core.Logging;
    using static PrileRex.Core.Logging.Logger;

    internal class StartupChecks
    {
        /// <summary>
        /// Bad Security Centre products returned by the previous SecurityCentreCheck call. Keeping
        /// them lets later calls return nothing while the set is unchanged, so the same warning is
        /// not repeated.
        /// </summary>
        private static List<string> _returnedBadSCProducts = new List<string>();

        /// <summary>
        /// When access policies are enabled, only the access-policy scan and the SEP check run, and
        /// ignoreFirewall has no effect. SEP is skipped once the scan returns Exit, because
        /// GetStartupCheckResult could never lower that result.
        /// </summary>
        public static ContinueAction DoStartupChecks(bool ignoreFirewall)
        {
            ContinueAction whatNext = ContinueAction.Continue;

            if (APUserHandler.IsAccessPoliciesEnabled(false))
            {
                whatNext = APUserHandler.PerformStartupScan();
                CLogger.Log(string.Format("Access policies result - {0}", whatNext), "DoStartupChecks");

                if (whatNext != ContinueAction.Exit)
                {
                    CLogger.Log("Checking SEP start-up state", "DoStartupChecks");
                    whatNext = GetStartupCheckResult(whatNext, SEPUserHandler.RequestStartupCheck());
                }
            }
            else
            {
                CLogger.Log("Access policies not enabled - using legacy start-up checks", "DoStartupChecks");
                whatNext = DoLegacyStartupChecks(ignoreFirewall);
            }

            return whatNext;
        }

        /// <summary>
        /// Every check below runs even after an earlier one has produced Exit, so the user may see
        /// several warnings in a row. Results are folded in order: Continue, then Logout from
        /// Windows Update, then Continue from Wi-Fi leaves Logout.
        /// </summary>
        private static ContinueAction DoLegacyStartupChecks(bool ignoreFirewall)
        {
            CLogger.Log("Performing Startup Checks...", "DoLegacyStartupChecks");
            ContinueAction whatNext = ContinueAction.Continue;

            List<string> returnedProducts = SecurityCentreCheck();
            CLogger.Log(string.Format("Security Centre check return : {0}", returnedProducts.Count), "DoLegacyStartupChecks");
            // A non-empty list only comes back when the set of bad products has changed since the
            // previous call and still holds at least one product. An unchanged set therefore shows
            // no warning.
            if (returnedProducts.Count > 0)  // Security Centre Check
            {
                foreach (string returnedProduct in returnedProducts)
                {
                    CLogger.Log("Security Centre product : " + returnedProduct + " ", "DoLegacyStartupChecks");
                }
                // %PRODUCTS% in the configured message expands to one "- name" line per product.
                // The dialog result is ignored, and the configured MessageAction alone decides
                // this check's action.
                DisplayUserMessage(Globals.TKProfile.EndPointProtection.SecurityCentre.Message.Default, "%PRODUCTS%", returnedProducts);
                whatNext = GetStartupCheckResult(whatNext, Globals.TKProfile.EndPointProtection.SecurityCentre.MessageAction);
            }

            whatNext = GetStartupCheckResult(whatNext, WindowsPatchingCheck());  // Windows Update Check
            CLogger.Log(string.Format("Startup Checking action post Windows Update : {0}", whatNext), "DoLegacyStartupChecks");

            // Only the firewall check can be skipped by the caller; the remaining checks always
            // run.
            if (!ignoreFirewall)
            {
                whatNext = GetStartupCheckResult(whatNext, WindowsFirewallCheck());  // Windows Firewall Check
                CLogger.Log(string.Format("Startup Checking action post Firewall : {0}", whatNext), "DoLegacyStartupChecks");
            }

            whatNext = GetStartupCheckResult(whatNext, WiFiAdapterCheck());  // Wi-Fi Adapter Check
            CLogger.Log(string.Format("Startup Checking action post Wi-Fi : {0}", whatNext), "DoLegacyStartupChecks");

            whatNext = GetStartupCheckResult(whatNext, VMDetectionCheck());  // Virtual Machine Detection
            CLogger.Log(string.Format("Startup Checking action post VM : {0}", whatNext), "DoLegacyStartupChecks");

            // SEP Check
            whatNext = GetStartupCheckResult(whatNext, SEPUserHandler.RequestStartupCheck());
            CLogger.Log(string.Format("Startup Checking action post SEP : {0}", whatNext), "DoLegacyStartupChecks");

            return whatNext;
        }

        /// <summary>
        /// Merges one check's result into the running action. Exit always wins, Logout only
        /// replaces Continue, and any other result keeps the current action. For example (Logout,
        /// Continue) stays Logout, (Continue, Logout) becomes Logout and (Logout, Exit) becomes
        /// Exit. The first argument must be the accumulated value, because the two arguments are
        /// not treated symmetrically.
        /// </summary>
        private static ContinueAction GetStartupCheckResult(ContinueAction currentAction, ContinueAction currentResult)
        {
            ContinueAction RVal = currentAction;

            if (currentResult == ContinueAction.Exit)
            {
                RVal = ContinueAction.Exit;
            }
            else if ((currentResult == ContinueAction.Logout) && (RVal == ContinueAction.Continue))
            {
                RVal = ContinueAction.Logout;
            }
            return RVal;
        }

        /// <summary>
        /// Shows a warning built by ConvertUserMessage, with the splash form's location passed to
        /// the form, or Point.Empty without a splash manager. Returns Yes only when the form
        /// reports CustomButtonClose; every other close returns OK. WindowsPatchingCheck relies on
        /// this to detect its "Check for updates" button.
        /// </summary>
        private static DialogResult DisplayUserMessage(UserMessageLang message, string replaceString, List<string> replaceList, string customButtonText = null)
        {
            string Message = ConvertUserMessage(message, replaceString, replaceList);
            DialogResult RVal = DialogResult.OK;
            Point splashFormLocation = Point.Empty;

            if (SplashScreenManager.Default != null)
            {
                splashFormLocation = SplashScreenManager.Default.SplashFormLocation;
            }

            using (frmWarningMessage frm = new frmWarningMessage(message.Title, Message, true, 0, true, true, splashFormLocation, null, customButtonText))
            {
                // With an active splash screen the form is shown modally over it. Without one,
                // Application.Run runs a message loop for the form until it closes, so the call
                // blocks either way.
                if (frmSplashScreen.ActiveSplashScreen != null)
                {
                    frm.ShowDialog(frmSplashScreen.ActiveSplashScreen);
                }
                else
                {
                    Application.Run(frm);
                }

                if (frm.CustomButtonClose)
                {
                    RVal = DialogResult.Yes;
                }
            }

            return RVal;
        }

        /// <summary>
        /// Joins the message lines with "\n". In a line containing replaceString, the token becomes
        /// "- " plus the first list item, and each further item is appended as its own "- item"
        /// line. For example, "Found: %PRODUCTS%" with [A, B] gives "Found: - A\n- B". When the
        /// list is empty, such a line adds no text. A null or empty replaceString copies every line
        /// unchanged, and replaceList is then never read, so it may be null.
        /// </summary>
        private static string ConvertUserMessage(UserMessageLang message, string replaceString, List<string> replaceList)
        {
            string RVal = "";

            if (message.Message.Count > 0)
            {
                foreach (string mesgLine in message.Message)
                {
                    if (RVal.Length > 0)
                    {
                        RVal += "\n";
                    }
                    if (!string.IsNullOrEmpty(replaceString) && mesgLine.Contains(replaceString))
                    {
                        if (replaceList.Count > 0)
                        {
                            RVal += mesgLine.Replace(replaceString, "- " + replaceList[0]);
                            for (int i = 1; i < replaceList.Count; i++)
                            {
                                RVal += "\n";
                                RVal += "- " + replaceList[i];
                            }
                        }
                    }
                    else
                    {
                        RVal += mesgLine;
                    }
                }
            }

            return RVal;
        }

        /// <summary>
        /// When the check is enabled and the set of bad-health products differs from the stored
        /// one, returns the stored field itself rather than a copy. An unchanged set, a disabled
        /// check, or an unlicensed machine with nothing stored all yield a new empty list.
        /// </summary>
        private static List<string> SecurityCentreCheck()
        {
            if (Globals.TKProfile.EndPointProtection.SecurityCentre.Enabled)
            {
                List<string> badProductList = new List<string>();
                if (Globals.IsEnterprisePlusLicensed)
                {
                    CLogger.Log("Checking Windows Security Centre...", "SecurityCentreCheck");
                    List<SecurityCentre.WSC_SECURITY_PROVIDER_HEALTH> scResults = SecurityCentre.GetSecurityCentreStatus();
                    // The first four provider health entries are sent to the service as strings
                    // before the bad-health product list is read.
                    AppInit.ServiceComms.ClientSend2(new IPCData() { Command = IPCCommand.SecurityCentreSettings, i1 = 21, s1 = SecurityCentre.SecurityProviderToString(scResults[0]), s2 = SecurityCentre.SecurityProviderToString(scResults[1]), s3 = SecurityCentre.SecurityProviderToString(scResults[2]), s4 = SecurityCentre.SecurityProviderToString(scResults[3]) }, 0);
                    badProductList = SecurityCentre.GetBadHealthProducts();
                }
                else
                {
                    CLogger.Log("Cannot check Windows Security Centre...Not Enterpise Plus Licensed", LoggingSeverity.Warn, "SecurityCentreCheck");
                }

                // Brings the stored set in line with the current list: new names are added, names
                // no longer reported are removed, and either change marks the set as changed.
                // Removals are collected first because the stored list cannot be modified while it
                // is being enumerated. Stored [A, B] with current [B, C] becomes [B, C] and is
                // returned; stored [B] with current [B] returns empty.
                bool badProductChanged = false;
                List<string> removeProducts = new List<string>();
                foreach (string badProduct in badProductList)
                {
                    if (!_returnedBadSCProducts.Contains(badProduct))
                    {
                        _returnedBadSCProducts.Add(badProduct);
                        badProductChanged = true;
                    }
                }
                foreach (string badProduct in _returnedBadSCProducts)
                {
                    if (!badProductList.Contains(badProduct))
                    {
                        removeProducts.Add(badProduct);
                    }
                }
                foreach (string badProduct in removeProducts)
                {
                    _returnedBadSCProducts.Remove(badProduct);
                    badProductChanged = true;
                }

                if (badProductChanged)
                {
                    return _returnedBadSCProducts;
                }
            }
            return new List<string>();
        }

        /// <summary>
        /// Warns when a Wi-Fi adapter is enabled; this requires DisplayMessage and an Enterprise
        /// licence. An exception before the action is assigned is logged, and the check then yields
        /// Continue.
        /// </summary>
        private static ContinueAction WiFiAdapterCheck()
        {
            ContinueAction RVal = ContinueAction.Continue;

            if (Globals.TKProfile.EndPointSecurity.WiFiAdapter.DisplayMessage)
            {
                if (Globals.IsEnterpriseLicensed)
                {
                    CLogger.Log("Checking Wi-Fi Adapters...", "WiFiAdapterCheck");

                    try
                    {
                        bool wifiEnabled = Networking.WiFi.Utils.IsWiFiAdapterEnabled();
                        // The enabled state is reported to the service before any warning, whether
                        // or not one follows.
                        AppInit.ServiceComms.ClientSend2(new IPCData() { Command = IPCCommand.SecurityCentreSettings, i1 = 24, b1 = wifiEnabled }, 0);
                        if (wifiEnabled)
                        {
                            // With IgnoreNotConnected set, only an enabled adapter that is also
                            // connected triggers the warning. The connection is queried only in
                            // that case.
                            if (!Globals.TKProfile.EndPointSecurity.WiFiAdapter.IgnoreNotConnected || Networking.WiFi.Utils.IsWiFiAdapterConnected())
                            {
                                DisplayUserMessage(Globals.TKProfile.EndPointSecurity.WiFiAdapter.Message.Default, null, null);
                                RVal = Globals.TKProfile.EndPointSecurity.WiFiAdapter.MessageAction;
                            }
                        }
                    }
                    catch (Exception ex)
                    {
                        CLogger.LogException("Failed to check Wi-Fi Adapters", ex, LoggingSeverity.Warn, "WiFiAdapterCheck");
                    }
                }
                else
                {
                    CLogger.Log("Cannot check Wi-Fi Adapters......Not Enterprise Licensed", LoggingSeverity.Warn, "WiFiAdapterCheck");
                }
            }

            CLogger.Log(string.Format("Wi-Fi check returning : {0}", RVal), "WiFiAdapterCheck");
            return RVal;
        }

        /// <summary>
        /// The VM and Hyper-V parent flags are only reported to the service. Whether a warning
        /// appears rests on IsVMAllowed alone, and an exception leaves Continue.
        /// </summary>
        private static ContinueAction VMDetectionCheck()
        {
            ContinueAction RVal = ContinueAction.Continue;

            if (Globals.TKProfile.EndPointSecurity.VMDetection.DisplayMessage)
            {
                if (Globals.IsEnterpriseLicensed)
                {
                    CLogger.Log("Checking Virtual Machine status...", "VMDetectionCheck");

                    try
                    {
                        bool isVM = VMDetection.IsVMRunning();
                        bool isHyperVParent = VMDetection.IsHyperVParentRunning();
                        bool isVMAllowed = VMDetection.IsVMAllowed();
                        AppInit.ServiceComms.ClientSend2(new IPCData() { Command = IPCCommand.SecurityCentreSettings, i1 = 25, b1 = isVM, b2 = isHyperVParent }, 0);
                        if (!isVMAllowed)
                        {
                            DisplayUserMessage(Globals.TKProfile.EndPointSecurity.VMDetection.Message.Default, null, null);
                            RVal = Globals.TKProfile.EndPointSecurity.VMDetection.MessageAction;
                        }
                    }
                    catch (Exception ex)
                    {
                        CLogger.LogException("Failed to check Virtual Machine status", ex, LoggingSeverity.Warn, "VMDetectionCheck");
                    }
                }
                else
                {
                    CLogger.Log("Cannot check Virtual Machine status......Not Enterprise Licensed", LoggingSeverity.Warn, "VMDetectionCheck");
                }
            }

            CLogger.Log(string.Format("VM check returning : {0}", RVal), "VMDetectionCheck");
            return RVal;
        }

        /// <summary>
        /// A failed send or an exception yields false, which WindowsFirewallCheck treats as not
        /// applied.
        /// </summary>
        private static bool IsFirewallSettingsSuccessfullyApplied()
        {
            try
            {
                IPCData ipcData = new IPCData() { Command = IPCCommand.GetFirewallSettingsSuccessfullyApplied };
                if (AppInit.ServiceComms.ClientSend2WithResult(ref ipcData, 0))
                {
                    return ipcData.b1;
                }
                else
                {
                    CLogger.Log("IsFirewallSettingsSuccessfullyApplied failed from machine service", LoggingSeverity.Info, "IsFirewallSettingsSuccessfullyApplied");
                }
            }
            catch (Exception ex)
            {
                CLogger.LogException("Failed to retieve FirewallSettingsSuccessfullyApplied boolean from machine service", ex, LoggingSeverity.Info, "IsFirewallSettingsSuccessfullyApplied");
            }

            return false;
        }

        /// <summary>
        /// A failed send or an exception yields false, which ends WindowsFirewallCheck's wait loop
        /// at once.
        /// </summary>
        private static bool IsFirewallSettingsApplying()
        {
            try
            {
                IPCData ipcData = new IPCData() { Command = IPCCommand.GetFirewallSettingsApplying };
                if (AppInit.ServiceComms.ClientSend2WithResult(ref ipcData, 0))
                {
                    return ipcData.b1;
                }
                else
                {
                    CLogger.Log("IsFirewallSettingsApplying failed from machine service", LoggingSeverity.Info, "IsFirewallSettingsApplying");
                }
            }
            catch (Exception ex)
            {
                CLogger.LogException("Failed to retieve FirewallSettingsApplying boolean from machine service", ex, LoggingSeverity.Info, "IsFirewallSettingsApplying");
            }

            return false;
        }

        /// <summary>
        /// If the service says the firewall settings are not applied, this waits in 500 ms steps
        /// while the service reports them as applying, then asks once more. Only a second "not
        /// applied" shows the notification and returns ContinueAfterNotificationMessage. The wait
        /// has no time limit and blocks the calling thread.
        /// </summary>
        private static ContinueAction WindowsFirewallCheck()
        {
            ContinueAction RVal = ContinueAction.Continue;

            if (Globals.TKProfile.EndPointProtection.FirewallSettings.Enabled)
            {
                if (Globals.IsEnterprisePlusLicensed)
                {
                    CLogger.Log("Checking Firewall Settings...", "WindowsFirewallCheck");

                    // check that the firewall policy is applying/applied
                    bool showUserNotificationMessage = false;
                    if (!IsFirewallSettingsSuccessfullyApplied())
                    {
                        while (IsFirewallSettingsApplying())
                        {
                            CLogger.Log("Applying Security Policy...", "WindowsFirewallCheck");
                            Thread.Sleep(500);
                        }

                        if (!IsFirewallSettingsSuccessfullyApplied())
                            showUserNotificationMessage = true;
                    }

                    // send settings to pipe
                    AppInit.ServiceComms.ClientSend2(new IPCData() { Command = IPCCommand.SecurityCentreSettings, i1 = 23, b1 = true, b2 = showUserNotificationMessage }, 0);
                    // The service is told the outcome whether or not a message is shown, and this
                    // report happens before the dialog.
                    if (showUserNotificationMessage)
                    {
                        DisplayUserMessage(Globals.TKProfile.EndPointProtection.FirewallSettings.UserNotificationMessage.Default, null, null);
                        RVal = Globals.TKProfile.EndPointProtection.FirewallSettings.ContinueAfterNotificationMessage;
                    }
                }
                else
                {
                    CLogger.Log("Cannot check Firewall Settings......Not Enterprise Licensed", LoggingSeverity.Warn, "WindowsFirewallCheck");
                }
            }

            CLogger.Log(string.Format("Windows Firewall check returning : {0}", RVal), "WindowsFirewallCheck");
            return RVal;
        }

        /// <summary>
        /// Fetches the service's Windows Update state as JSON in s1. Returns null when the send
        /// fails, s1 is empty, or an exception occurs, including a deserialization error.
        /// </summary>
        private static PatchingDataThinKiosk GetPatchingData()
        {
            try
            {
                IPCData ipcData = new IPCData() { Command = IPCCommand.GetPatchingData };
                if (AppInit.ServiceComms.ClientSend2WithResult(ref ipcData, 0))
                {
                    if (!string.IsNullOrEmpty(ipcData.s1))
                    {
                        return JsonConvert.DeserializeObject<PatchingDataThinKiosk>(ipcData.s1);
                    }
                }
            }
            catch (Exception ex)
            {
                CLogger.LogException("Failed to retieve patchData from machine service", ex, LoggingSeverity.Info, "GetPatchingData");
            }

            return null;
        }

        /// <summary>
        /// Loops over the patch state until a break. Each pass fetches, logs and reports the state,
        /// then applies the status rules in order, and a later rule overwrites an earlier one's
        /// RVal. NeverPerformedCheck sets the service's ContinueAction, a running check or install
        /// resets it to Continue, and a failed check sets ContinueAction again. The notification or
        /// the restart/install dialog may follow; only the "Check for updates" choice starts
        /// another pass.
        /// </summary>
        private static ContinueAction WindowsPatchingCheck()
        {
            ContinueAction RVal = ContinueAction.Continue;

            if (Globals.TKProfile.EndPointProtection.WindowsUpdate.Enabled)
            {
                if (Globals.IsEnterprisePlusLicensed)
                {
                    PatchingDataThinKiosk patchData;
                    while (true)
                    {
                        CLogger.Log("Checking Windows Update...", "WindowsPatchingCheck");

                        patchData = GetPatchingData();
                        // No data ends the loop. RVal keeps whatever an earlier pass set, which is
                        // Continue on the first pass.
                        if (patchData == null)
                        {
                            break;
                        }

                        // show debug info
                        try
                        {
                            CLogger.Log(string.Format("WUCheck Data : CheckingForUpdates         : {0}", patchData.CheckingForUpdates), "WindowsPatchingCheck");
                            CLogger.Log(string.Format("WUCheck Data : InstallingUpdates          : {0}", patchData.InstallingUpdates), "WindowsPatchingCheck");
                            CLogger.Log(string.Format("WUCheck Data : LastUpdateCheck            : {0}", patchData.LastUpdateCheck), "WindowsPatchingCheck");
                            CLogger.Log(string.Format("WUCheck Data : LastUpdateCheckStarted     : {0}", patchData.LastUpdateCheckStarted), "WindowsPatchingCheck");
                            CLogger.Log(string.Format("WUCheck Data : DisplayRestartRequired     : {0}", patchData.DisplayRestartRequired), "WindowsPatchingCheck");
                            CLogger.Log(string.Format("WUCheck Data : DisplayNotification        : {0}", patchData.DisplayNotification), "WindowsPatchingCheck");
                            CLogger.Log(string.Format("WUCheck Data : DisplayNeverPerformedCheck : {0}", patchData.DisplayNeverPerformedCheck), "WindowsPatchingCheck");
                            CLogger.Log(string.Format("WUCheck Data : DisplayInstallRequired     : {0}", patchData.DisplayInstallRequired), "WindowsPatchingCheck");
                            CLogger.Log(string.Format("WUCheck Data : DisplayFailedCheck         : {0}", patchData.DisplayFailedCheck), "WindowsPatchingCheck");
                            CLogger.Log(string.Format("WUCheck Data : ContinueAction             : {0}", patchData.ContinueAction), "WindowsPatchingCheck");
                            CLogger.Log(string.Format("WUCheck Data : CanDeferRestart            : {0}", patchData.CanDeferRestart), "WindowsPatchingCheck");
                            CLogger.Log(string.Format("WUCheck Data : CanDeferInstall            : {0}", patchData.CanDeferInstall), "WindowsPatchingCheck");
                            if (patchData.PatchesAvailable != null)
                            {
                                CLogger.Log(string.Format("WUCheck Data : AvailablePatches           : {0}", patchData.PatchesAvailable.Count), "WindowsPatchingCheck");
                                foreach (WindowsPatch wp in patchData.PatchesAvailable)
                                {
                                    CLogger.Log("WUCheck Data : " + wp.Name, "WindowsPatchingCheck");
                                }
                            }

                            if (patchData.PatchesMissing != null)
                            {
                                CLogger.Log(string.Format("WUCheck Data : MissingPatches             : {0}", patchData.PatchesMissing.Count), "WindowsPatchingCheck");
                            }
                            AppInit.ServiceComms.ClientSend2(new IPCData() { Command = IPCCommand.SecurityCentreSettings, i1 = 22, s1 = JsonConvert.SerializeObject(patchData) }, 0);
                        }
                        catch (Exception ex)
                        {
                            CLogger.LogException("Windows Update Exception", ex, LoggingSeverity.Info, "WindowsPatchingCheck");
                        }

                        // deal with update status
                        if (patchData.DisplayNeverPerformedCheck)
                        {
                            DisplayUserMessage(Globals.TKProfile.EndPointProtection.WindowsUpdate.NeverPerformedCheckMessage.Default, null, null);
                            RVal = patchData.ContinueAction;
                        }

                        // A check or install in progress overrides a NeverPerformedCheck result
                        // set just above, but a failed check that follows can set the service's
                        // action again.
                        if (patchData.CheckingForUpdates || patchData.InstallingUpdates)
                        {
                            CLogger.Log(string.Format("Checking ({0}) or Installing ({1}) updates, continuing", patchData.CheckingForUpdates, patchData.InstallingUpdates), "WindowsPatchingCheck");
                            RVal = ContinueAction.Continue;
                        }

                        if (patchData.DisplayFailedCheck)
                        {
                            DisplayUserMessage(Globals.TKProfile.EndPointProtection.WindowsUpdate.FailedUpdateCheckMessage.Default, null, null);
                            RVal = patchData.ContinueAction;
                        }

                        // deal with download/install actions
                        if (patchData.DisplayNotification)
                        {
                            // The notification lists available patch names first, then the missing
                            // patches.
                            List<string> patches = new List<string>();
                            foreach (WindowsPatch wp in patchData.PatchesAvailable)
                            {
                                patches.Add(wp.Name);
                            }
                            patches.AddRange(patchData.PatchesMissing);
                            // Choosing the custom button asks the service to recheck. It then
                            // polls every 3 s until the check has finished and
                            // LastUpdateCheckStarted differs from the value noted here, or until
                            // no data comes back. The outer loop then starts over with fresh data.
                            // Any other close takes the service's ContinueAction and skips the
                            // restart/install step.
                            if (DisplayUserMessage(Globals.TKProfile.EndPointProtection.WindowsUpdate.UserNotificationMessage.Default, "%PATCHES%", patches, "Check for updates") == DialogResult.Yes)
                            {
                                // if the user chooses to recheck, force an update and repeat process
                                DateTime lastChecked = patchData.LastUpdateCheckStarted;
                                CLogger.Log("Rechecking Windows Update...", "WindowsPatchingCheck");
                                AppInit.ServiceComms.ClientSend2(IPCCommand.WindowsUpdateRecheck, 0);
                                // A do-while ensures at least one 3-second wait happens before the
                                // first poll, giving the recheck time to begin.
                                do
                                {
                                    Thread.Sleep(3000);
                                    patchData = GetPatchingData();
                                }
                                while (patchData != null && (patchData.CheckingForUpdates || patchData.LastUpdateCheckStarted == lastChecked));
                                continue;
                            }
                            else
                            {
                                RVal = patchData.ContinueAction;
                                break;
                            }
                        }

                        // Restart takes precedence over install. When both flags are set, the
                        // restart variant is shown, and CanDeferRestart alone decides whether it
                        // can be deferred.
                        if (patchData.DisplayRestartRequired || patchData.DisplayInstallRequired)
                        {
                            bool displayMeassge = false;
                            bool displayRestart = false;
                            bool canDefer = false;

                            if (patchData.DisplayRestartRequired)
                            {
                                displayMeassge = true;
                                displayRestart = true;
                                if (patchData.CanDeferRestart)
                                {
                                    canDefer = true;
                                }
                            }
                            else if (patchData.DisplayInstallRequired)
                            {
                                displayMeassge = true;
                                displayRestart = false;
                                if (patchData.CanDeferInstall)
                                {
                                    canDefer = true;
                                }
                            }

                            if (displayMeassge)
                            {
                                Point splashFormLocation = Point.Empty;
                                if (SplashScreenManager.Default != null)
                                {
                                    splashFormLocation = SplashScreenManager.Default.SplashFormLocation;
                                }
                                // The form's four events are wired to the handlers below, each of
                                // which forwards one choice to the service. Application.Run blocks
                                // until the form closes.
                                frmWindowsUpdate frm = new frmWindowsUpdate(true, displayRestart, canDefer, false, splashFormLocation);
                                frm.DWUR += DWUR;
                                frm.RWU += RWU;
                                frm.DWUI += DWUI;
                                frm.IWU += IWU;
                                Application.Run(frm);

                                // A restart is forced unless DontForce is set. The result becomes
                                // Exit so the merged startup action also ends.
                                if (frm.RestartNeeded)
                                {
                                    PowerActions.Restart(!Globals.TKProfile.ComputerSettings.PowerOptions.DontForce);
                                    RVal = ContinueAction.Exit;
                                }
                            }
                        }
                        // Every pass that does not take the recheck path ends the loop here.
                        break;
                    }
                }
                else
                {
                    CLogger.Log("Cannot check Windows Update......Not Enterprise Licensed", LoggingSeverity.Warn, "WindowsPatchingCheck");
                }
            }

            CLogger.Log(string.Format("Windows Update check returning : {0}", RVal), "WindowsPatchingCheck");
            return RVal;
        }

        /// <summary>
        /// Each of these four handlers sends one command with no payload: WindowsUpdateDefer,
        /// WindowsUpdateRestart, WindowsUpdateInstallDefer and WindowsUpdateInstall respectively.
        /// </summary>
        private static void DWUR()
        {
            AppInit.ServiceComms.ClientSend2(IPCCommand.WindowsUpdateDefer, 0);
        }

        private static void RWU()
        {
            AppInit.ServiceComms.ClientSend2(IPCCommand.WindowsUpdateRestart, 0);
        }

        private static void DWUI()
        {
            AppInit.ServiceComms.ClientSend2(IPCCommand.WindowsUpdateInstallDefer, 0);
        }

        private static void IWU()
        {
            AppInit.ServiceComms.ClientSend2(IPCCommand.WindowsUpdateInstall, 0);
        }
    }
}
