/*
 * Edits the session part of a ThinKiosk profile. LoadProfile copies
 * tkProfile.ComputerSettings.SessionSettings into the designer's check boxes and editors, and
 * SaveProfile writes them back, validating numeric fields and throwing an Exception with a
 * readable message when one is invalid. The CheckedChanged handlers keep each dependent editor
 * enabled only while its governing check box allows it. Setting Checked in LoadProfile raises
 * those handlers when the value changes, so the enabled state follows the loaded values. When the
 * product has the RestrictedSessionSettings capability, several controls are hidden and the
 * enhanced Magic Filter option is forced off on both load and save.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using ThinKiosk.Configuration.Controls;
using ThinKiosk.Configuration.Profile;
using PrileRex.Core.Products;

namespace ThinKiosk.Configuration.ProfileTabs
{
    internal partial class SessionSettings : ProfileTabControl
    {
        /// <summary>
        /// Kept so LoadProfile and SaveProfile can check the same RestrictedSessionSettings
        /// capability the constructor used.
        /// </summary>
        private ProductType productType;

        public SessionSettings(ProductType product)
        {
            productType = product;
            InitializeComponent();

            // Restricted products hide these options entirely. The enhanced Magic Filter box stays
            // visible but cannot be changed.
            bool restricted = ProductManager.IsEnabled(product, ProductCapabilities.RestrictedSessionSettings);
            ceDisableUserInit.Visible = !restricted;
            cePerformActiveSetup.Visible = !restricted;
            cePersistUserInit.Visible = !restricted;
            gcMouse.Visible = !restricted;
            ceEnableWindowsUpdates.Visible = !restricted;
            leEnableWindowsUpdates.Visible = !restricted;
            gcPrinters.Visible = !restricted;
            gcCleanupProfile.Visible = !restricted;
            cePreventWin7EOSMessages.Visible = !restricted;
            ceDisableEnhancedMF.Enabled = !restricted;
            // Called after the visibility changes, so gcGeneral is handled with those controls
            // already hidden.
            SetGroupControlExtents(gcGeneral);
        }

        public override void LoadProfile(TKProfile tkProfile)
        {
            var sessionSettings = tkProfile.ComputerSettings.SessionSettings;

            // A stored volume outside 0–100, for example 120, is replaced by 50 and a load warning
            // is added. A disabled setting also resets the slider to 50.
            if (sessionSettings.SetLocalVolume.Enabled)
            {
                ceSetVolume.Checked = true;
                int volume = sessionSettings.SetLocalVolume.Data;
                if (volume >= 0 && volume <= 100)
                {
                    tbcVolume.Value = volume;
                }
                else
                {
                    Helper.AddLoadWarning("The configured volume was invalid so we have set it to 50");
                    tbcVolume.Value = 50;
                }
            }
            else
            {
                ceSetVolume.Checked = false;
                tbcVolume.Value = 50;
            }

            ceSetVolumeMuted.Checked = sessionSettings.VolumeMuted;
            ceEnableVolumeHotkeys.Checked = sessionSettings.EnableVolumeHotKey;

            if (sessionSettings.SetBackgroundColour.Enabled)
            {
                CeSetBackGroundColour.Checked = true;
                cpeBackColour.Color = sessionSettings.SetBackgroundColour.Data;
            }
            else
            {
                CeSetBackGroundColour.Checked = false;
                cpeBackColour.Color = default(Color);
            }

            Helper.LoadCheckEditValuePair(ceControlScreenSaver, teScreensaverTimeout, sessionSettings.ControlScreenSaver, 0, 86400, 900, "The screen saver timeout value was invalid and has been set to 900 seconds");
            cePasswordScreenSaver.Checked = sessionSettings.PasswordProtectScreenSaver;
            Helper.LoadCheckEditValuePair(ceCleanupProfiles, teCleanupMaxAge, sessionSettings.DeleteLocalProfiles, 0, 365, 21, "The profile cleanup setting was invalid and has been set to 21 days");

            ceDisableAddPrinters.Checked = sessionSettings.PreventAddingPrinters;
            CeDisableRemovePrinters.Checked = sessionSettings.PreventRemovingPrinters;

            // Order matters here: each network box reads the Checked state set just before it. The
            // Wi-Fi lock beats the Windows network panel, and the panel beats hiding the
            // connections link. For example, DontAllowWiFiChanges and UseWindowsNetworkSettings
            // both true load as locked, panel unchecked and link unchecked.
            ceDontAllowWiFiChanges.Checked = sessionSettings.DontAllowWiFiChanges;
            ceOpenWinNetworkSettings.Checked = sessionSettings.UseWindowsNetworkSettings && !ceDontAllowWiFiChanges.Checked;
            ceHideOpenConnections.Checked = sessionSettings.HideOpenConnectionsLink && !ceOpenWinNetworkSettings.Checked && !ceDontAllowWiFiChanges.Checked;

            ceDisableUserInit.Checked = sessionSettings.DisableUserInit;
            cePersistUserInit.Checked = sessionSettings.PersistUserInit;
            cePerformActiveSetup.Checked = sessionSettings.PerformActiveSetup;
            ceEnableUWPApps.Checked = sessionSettings.EnableUWPSupport;
            ceProjectHotkey.Checked = sessionSettings.EnableProjectHotKey;
            ceEnableWindowsUpdates.Checked = sessionSettings.EnableWindowsUpdates;
            cePreventWin7EOSMessages.Checked = sessionSettings.PreventWin7EOSMessages;

            var magicFilter = sessionSettings.MagicFilter;
            cePassCADtoVDI.Checked = magicFilter.PassCADtoVDISessions;
            cePassWINLtoVDI.Checked = magicFilter.PassWINLtoVDISessions;
            ceMagicFilterLogging.Checked = magicFilter.EnableDebugLogging;

            // Restricted products always load this as unchecked, so the delay and rehook editors
            // keep their designer-disabled state.
            bool restricted = ProductManager.IsEnabled(productType, ProductCapabilities.RestrictedSessionSettings);
            ceDisableEnhancedMF.Checked = !restricted && magicFilter.DisableEnhanced;

            ceRDPDelay.Checked = magicFilter.RDPDelay.Enabled;
            // Delay values are shown even when their check box is off. Their text is parsed on
            // save only if the box is checked.
            terdpdelay.Text = magicFilter.RDPDelay.Data.ToString();
            ceICADelay.Checked = magicFilter.ICADelay.Enabled;
            teicaDelay.Text = magicFilter.ICADelay.Data.ToString();
            ceviewdelay.Checked = magicFilter.HorizonDelay.Enabled;
            teviewdelay.Text = magicFilter.HorizonDelay.Data.ToString();

            ceRehookCtxSessions.Checked = magicFilter.RehookWindows.Enabled;
            // Each window name is followed by ';', so ["a", "b"] shows as "a;b;". A null list
            // leaves the box empty.
            teRehookWindows.Text = "";
            if (magicFilter.RehookWindows.Data != null)
            {
                foreach (string window in magicFilter.RehookWindows.Data)
                {
                    teRehookWindows.Text = teRehookWindows.Text + window + ";";
                }
            }

            ceMousePrimaryButton.Checked = sessionSettings.MousePrimaryButton.Enabled;
            // The index follows the combo's item order, so 0 selects "Right" and 1 selects "Left".
            cbeMousePrimaryButton.SelectedIndex = sessionSettings.MousePrimaryButton.Data;
        }

        public override void SaveProfile(TKProfile tkProfile)
        {
            var sessionSettings = tkProfile.ComputerSettings.SessionSettings;

            // Volume and colour are stored with their check state even when unchecked, so the
            // slider and colour values are kept.
            sessionSettings.SetLocalVolume = new ValueBool<int>(ceSetVolume.Checked, tbcVolume.Value);
            sessionSettings.VolumeMuted = ceSetVolumeMuted.Checked;
            sessionSettings.EnableVolumeHotKey = ceEnableVolumeHotkeys.Checked;
            sessionSettings.SetBackgroundColour = new ValueBool<Color>(CeSetBackGroundColour.Checked, cpeBackColour.Color);

            // When unchecked, ControlScreenSaver is not assigned and keeps whatever value the
            // profile already had. DeleteLocalProfiles below behaves the same way.
            if (ceControlScreenSaver.Checked)
            {
                int timeout;
                // When this throws, the fields assigned above have already been written to the
                // profile.
                if (!int.TryParse(teScreensaverTimeout.Text, out timeout) || timeout < 0 || timeout > 86400)
                {
                    throw new Exception("You must specify a valid screen saver timeout value ( 0 - 86400 )");
                }
                sessionSettings.ControlScreenSaver = new ValueBool<int>(true, timeout);
            }

            sessionSettings.PasswordProtectScreenSaver = cePasswordScreenSaver.Checked;

            if (ceCleanupProfiles.Checked)
            {
                int maxAge;
                // Zero days is rejected. For example, "0" or "abc" throws, while "21" is stored.
                if (!int.TryParse(teCleanupMaxAge.Text, out maxAge) || maxAge < 1 || maxAge > 365)
                {
                    throw new Exception("You must specify a valid number of days for profile cleanup ( 1 - 365 )");
                }
                sessionSettings.DeleteLocalProfiles = new ValueBool<int>(true, maxAge);
            }

            sessionSettings.PreventAddingPrinters = ceDisableAddPrinters.Checked;
            sessionSettings.PreventRemovingPrinters = CeDisableRemovePrinters.Checked;
            sessionSettings.DontAllowWiFiChanges = ceDontAllowWiFiChanges.Checked;
            // This reapplies the same precedence as LoadProfile, so a box that is disabled but
            // still checked is never saved as true.
            sessionSettings.UseWindowsNetworkSettings = ceOpenWinNetworkSettings.Checked && !ceDontAllowWiFiChanges.Checked;
            sessionSettings.HideOpenConnectionsLink = ceHideOpenConnections.Checked && !ceOpenWinNetworkSettings.Checked && !ceDontAllowWiFiChanges.Checked;
            sessionSettings.DisableUserInit = ceDisableUserInit.Checked;
            sessionSettings.PersistUserInit = cePersistUserInit.Checked;
            sessionSettings.PerformActiveSetup = cePerformActiveSetup.Checked;
            sessionSettings.EnableUWPSupport = ceEnableUWPApps.Checked;
            sessionSettings.EnableProjectHotKey = ceProjectHotkey.Checked;
            sessionSettings.EnableWindowsUpdates = ceEnableWindowsUpdates.Checked;
            sessionSettings.PreventWin7EOSMessages = cePreventWin7EOSMessages.Checked;

            var magicFilter = sessionSettings.MagicFilter;
            magicFilter.PassCADtoVDISessions = cePassCADtoVDI.Checked;
            magicFilter.PassWINLtoVDISessions = cePassWINLtoVDI.Checked;
            magicFilter.EnableDebugLogging = ceMagicFilterLogging.Checked;

            bool restricted = ProductManager.IsEnabled(productType, ProductCapabilities.RestrictedSessionSettings);
            // Restricted products always save false here, whatever the box shows.
            magicFilter.DisableEnhanced = !restricted && ceDisableEnhancedMF.Checked;

            // A delay whose box is off is saved as 0 without its text being parsed.
            magicFilter.RDPDelay = new ValueBool<int>(ceRDPDelay.Checked, ReadDelay(ceRDPDelay.Checked, terdpdelay.Text, "The MagicFilter RDP delay value is out of range"));
            magicFilter.ICADelay = new ValueBool<int>(ceICADelay.Checked, ReadDelay(ceICADelay.Checked, teicaDelay.Text, "The MagicFilter ICA delay value is out of range"));
            magicFilter.HorizonDelay = new ValueBool<int>(ceviewdelay.Checked, ReadDelay(ceviewdelay.Checked, teviewdelay.Text, "The MagicFilter Horizon delay value is out of range"));

            // Empty entries are dropped, so "a;;b;" saves as ["a", "b"]. An empty box saves an
            // empty list, not null.
            magicFilter.RehookWindows = new ValueBool<List<string>>(ceRehookCtxSessions.Checked, teRehookWindows.Text.Split(new char[] { ';' }, StringSplitOptions.RemoveEmptyEntries).ToList());
            sessionSettings.MousePrimaryButton = new ValueBool<int>(ceMousePrimaryButton.Checked, cbeMousePrimaryButton.SelectedIndex);
        }

        /// <summary>
        /// Returns 0 when the delay is off. Otherwise it parses the text and throws errorMessage if
        /// the text is not an integer. Only a parse failure throws; a parsed value such as -5 or
        /// 10000 is returned unchanged.
        /// </summary>
        private static int ReadDelay(bool enabled, string text, string errorMessage)
        {
            if (!enabled)
            {
                return 0;
            }

            int delay;
            if (!int.TryParse(text, out delay))
            {
                throw new Exception(errorMessage);
            }
            return delay;
        }

        private void ceCleanupProfiles_CheckedChanged(object sender, EventArgs e)
        {
            teCleanupMaxAge.Enabled = ceCleanupProfiles.Checked;
        }

        private void ceControlScreenSaver_CheckedChanged(object sender, EventArgs e)
        {
            teScreensaverTimeout.Enabled = ceControlScreenSaver.Checked;
        }

        private void CeSetBackGroundColour_CheckedChanged(object sender, EventArgs e)
        {
            cpeBackColour.Enabled = CeSetBackGroundColour.Checked;
        }

        private void ceSetVolume_CheckedChanged(object sender, EventArgs e)
        {
            tbcVolume.Enabled = ceSetVolume.Checked;
            ceSetVolumeMuted.Enabled = ceSetVolume.Checked;
        }

        /// <summary>
        /// The delay and rehook editors are usable only while the enhanced Magic Filter is
        /// disabled.
        /// </summary>
        private void ceDisableEnhancedMF_CheckedChanged(object sender, EventArgs e)
        {
            bool enabled = ceDisableEnhancedMF.Checked;
            ceRDPDelay.Enabled = enabled;
            terdpdelay.Enabled = enabled;
            ceICADelay.Enabled = enabled;
            teicaDelay.Enabled = enabled;
            ceviewdelay.Enabled = enabled;
            teviewdelay.Enabled = enabled;
            ceRehookCtxSessions.Enabled = enabled;
            teRehookWindows.Enabled = enabled;
        }

        private void ceMousePrimaryButton_CheckedChanged(object sender, EventArgs e)
        {
            cbeMousePrimaryButton.Enabled = ceMousePrimaryButton.Checked;
        }

        /// <summary>
        /// Active Setup and Userinit persistence are editable only while Disable Userinit is
        /// unchecked.
        /// </summary>
        private void ceDisableUserInit_CheckedChanged(object sender, EventArgs e)
        {
            cePerformActiveSetup.Enabled = !ceDisableUserInit.Checked;
            cePersistUserInit.Enabled = !ceDisableUserInit.Checked;
        }

        /// <summary>
        /// Locking Wi-Fi changes disables the network panel option and, with it, the hide-link
        /// option. When unlocked, hide-link is enabled only if the panel option is unchecked.
        /// </summary>
        private void ceDontAllowWiFiChanges_CheckedChanged(object sender, EventArgs e)
        {
            ceOpenWinNetworkSettings.Enabled = !ceDontAllowWiFiChanges.Checked;
            ceHideOpenConnections.Enabled = ceOpenWinNetworkSettings.Enabled && !ceOpenWinNetworkSettings.Checked;
        }

        /// <summary>
        /// The hide-link option is enabled only while the Windows network panel option is
        /// unchecked.
        /// </summary>
        private void ceOpenWinNetworkSettings_CheckedChanged(object sender, EventArgs e)
        {
            ceHideOpenConnections.Enabled = !ceOpenWinNetworkSettings.Checked;
        }
    }
}
