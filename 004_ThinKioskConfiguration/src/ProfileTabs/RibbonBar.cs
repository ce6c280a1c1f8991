/*
 * Binds the ribbon and status bar settings in a profile's Appearance.RibbonStatusBar to the tab's
 * check boxes and its three-item clock radio group. LoadProfile copies profile values into the
 * controls and SaveProfile copies them back. The clock's radio index maps to a Clock value in both
 * directions. Setting a box's Checked property, whether the user clicks it or code sets it, fires
 * the change handlers, which enable or disable dependent options. Clock changes are broadcast
 * through NotifyUpdate, and UpdateProfile reacts to one setting changed elsewhere.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using ThinKiosk.Configuration.Controls;
using ThinKiosk.Configuration.Profile;
using PrileRex.Core.Products;

namespace ThinKiosk.Configuration.ProfileTabs
{
    internal partial class RibbonBar : ProfileTabControl
    {
        ProductType currentProduct;
        public RibbonBar(ProductType product)
        {
            currentProduct = product;
            InitializeComponent();
        }

        /// <summary>
        /// Each Checked assignment fires its change handler, so enabled states end up following the
        /// loaded values. For example, a profile with HideVolume true leaves both audio selection
        /// boxes disabled.
        /// </summary>
        public override void LoadProfile(TKProfile tkProfile)
        {
            ceHideRibbon.Checked = tkProfile.Appearance.RibbonStatusBar.HideRibbon;
            ceUseMinimumRibbon.Checked = tkProfile.Appearance.RibbonStatusBar.SmallRibbon;
            ceMinimiseRibbon.Checked = tkProfile.Appearance.RibbonStatusBar.MinimiseRibbon;
            ceHideDisplay.Checked = tkProfile.Appearance.RibbonStatusBar.HideDisplay;
            ceHidePrinters.Checked = tkProfile.Appearance.RibbonStatusBar.HidePrinter;
            ceHideLogoff.Checked = tkProfile.Appearance.RibbonStatusBar.HideLogoff;
            ceHideKeyboard.Checked = tkProfile.Appearance.RibbonStatusBar.HideKeyboard;
            ceHideVolume.Checked = tkProfile.Appearance.RibbonStatusBar.HideVolume;
            ceShowAudioSelection.Checked = tkProfile.Appearance.RibbonStatusBar.ShowAudioSelection;
            ceShowAudioGroupName.Checked = tkProfile.Appearance.RibbonStatusBar.ShowAudioGroupName;
            ceHideShutdown.Checked = tkProfile.Appearance.RibbonStatusBar.HideShutdown;
            ceHideMouse.Checked = tkProfile.Appearance.RibbonStatusBar.HideMouse;
            ceHideRestart.Checked = tkProfile.Appearance.RibbonStatusBar.HideRestart;
            ceHideLockScreen.Checked = tkProfile.Appearance.RibbonStatusBar.HideLockScreen;
            ceHideScreenShot.Checked = tkProfile.Appearance.RibbonStatusBar.HideScreenShot;
            ceHideConnectionStatus.Checked = tkProfile.Appearance.RibbonStatusBar.HideConnectionIcon;
            ceHideBattery.Checked = tkProfile.Appearance.RibbonStatusBar.HideBattery;
            ceHideAbout.Checked = tkProfile.Appearance.RibbonStatusBar.HideAbout;
            ceHideLanguage.Checked = tkProfile.Appearance.RibbonStatusBar.HideLanguage;
            ceHideAdminUnlock.Checked = tkProfile.Appearance.RibbonStatusBar.HideUnlock;
            ceHideWiFiLanButton.Checked = tkProfile.Appearance.RibbonStatusBar.HideWiFiLan;
            ceHideBluetooth.Checked = tkProfile.Appearance.RibbonStatusBar.HideBluetooth;
            ceHideDateTime.Checked = tkProfile.Appearance.RibbonStatusBar.HideDateTime;
            ceShowTouchKeyboardButton.Checked = tkProfile.Appearance.RibbonStatusBar.ShowTouchKeyboard;
            ceHideAudioButton.Checked = tkProfile.Appearance.RibbonStatusBar.HideAudio;
            ceShowTabsInRibbon.Checked = tkProfile.Appearance.RibbonStatusBar.ShowTabsInRibbon;
            ceShowOppositeTab.Checked = tkProfile.Appearance.RibbonStatusBar.ShowOppositeTab;
            ceUseThinKioskDisplayResSettings.Checked = tkProfile.Appearance.RibbonStatusBar.UseThinKioskDisplaySettings;
            // The radio index must match the item order in the designer: 0 is 12 hour, 1 is 24
            // hour, 2 is hidden. Setting SelectedIndex here also raises
            // rgClock_SelectedIndexChanged when the index changes, which notifies other tabs.
            switch (tkProfile.Appearance.RibbonStatusBar.Clock)
            {
                case Clock.standard: rgClock.SelectedIndex = 0; break;
                case Clock.twentyfour: rgClock.SelectedIndex = 1; break;
                case Clock.none: rgClock.SelectedIndex = 2; break;
                // Any Clock value outside the three handled cases records a load warning and falls
                // back to index 0, so the radio group always has a selection after loading.
                default:
                    Helper.AddLoadWarning("The selected clock setting is invalid and has been defaulted to 12 hour");
                    rgClock.SelectedIndex = 0;
                    break;
            }
        }

        /// <summary>
        /// Writes every field that LoadProfile reads, using the same control-to-field pairs, so a
        /// load followed by a save leaves these fields unchanged, apart from an invalid clock
        /// value, which becomes standard.
        /// </summary>
        public override void SaveProfile(TKProfile tkProfile)
        {
            tkProfile.Appearance.RibbonStatusBar.HideRibbon = ceHideRibbon.Checked;
            tkProfile.Appearance.RibbonStatusBar.SmallRibbon = ceUseMinimumRibbon.Checked;
            tkProfile.Appearance.RibbonStatusBar.MinimiseRibbon = ceMinimiseRibbon.Checked;
            tkProfile.Appearance.RibbonStatusBar.HideDisplay = ceHideDisplay.Checked;
            tkProfile.Appearance.RibbonStatusBar.HidePrinter = ceHidePrinters.Checked;
            tkProfile.Appearance.RibbonStatusBar.HideLogoff = ceHideLogoff.Checked;
            tkProfile.Appearance.RibbonStatusBar.HideKeyboard = ceHideKeyboard.Checked;
            tkProfile.Appearance.RibbonStatusBar.HideVolume = ceHideVolume.Checked;
            tkProfile.Appearance.RibbonStatusBar.ShowAudioSelection = ceShowAudioSelection.Checked;
            tkProfile.Appearance.RibbonStatusBar.ShowAudioGroupName = ceShowAudioGroupName.Checked;
            tkProfile.Appearance.RibbonStatusBar.HideShutdown = ceHideShutdown.Checked;
            tkProfile.Appearance.RibbonStatusBar.HideMouse = ceHideMouse.Checked;
            tkProfile.Appearance.RibbonStatusBar.HideRestart = ceHideRestart.Checked;
            tkProfile.Appearance.RibbonStatusBar.HideLockScreen = ceHideLockScreen.Checked;
            tkProfile.Appearance.RibbonStatusBar.HideScreenShot = ceHideScreenShot.Checked;
            tkProfile.Appearance.RibbonStatusBar.HideConnectionIcon = ceHideConnectionStatus.Checked;
            tkProfile.Appearance.RibbonStatusBar.HideBattery = ceHideBattery.Checked;
            tkProfile.Appearance.RibbonStatusBar.HideAbout = ceHideAbout.Checked;
            tkProfile.Appearance.RibbonStatusBar.HideLanguage = ceHideLanguage.Checked;
            tkProfile.Appearance.RibbonStatusBar.HideUnlock = ceHideAdminUnlock.Checked;
            tkProfile.Appearance.RibbonStatusBar.HideWiFiLan = ceHideWiFiLanButton.Checked;
            tkProfile.Appearance.RibbonStatusBar.HideBluetooth = ceHideBluetooth.Checked;
            tkProfile.Appearance.RibbonStatusBar.HideDateTime = ceHideDateTime.Checked;
            tkProfile.Appearance.RibbonStatusBar.ShowTouchKeyboard = ceShowTouchKeyboardButton.Checked;
            tkProfile.Appearance.RibbonStatusBar.HideAudio = ceHideAudioButton.Checked;
            tkProfile.Appearance.RibbonStatusBar.ShowTabsInRibbon = ceShowTabsInRibbon.Checked;
            tkProfile.Appearance.RibbonStatusBar.ShowOppositeTab = ceShowOppositeTab.Checked;
            tkProfile.Appearance.RibbonStatusBar.UseThinKioskDisplaySettings = ceUseThinKioskDisplayResSettings.Checked;
            // An index of -1 (no item selected) or any other value outside 0 to 2 throws, and the
            // clock field is then left as it was. Every other field above has already been written
            // by that point.
            switch (rgClock.SelectedIndex)
            {
                case 0: tkProfile.Appearance.RibbonStatusBar.Clock = Clock.standard;
                    break;
                case 1: tkProfile.Appearance.RibbonStatusBar.Clock = Clock.twentyfour;
                    break;
                case 2: tkProfile.Appearance.RibbonStatusBar.Clock = Clock.none;
                    break;
                default: throw new Exception("You must select a valid Clock setting");
            }
        }

        public override IEnumerable<ProfileValidationAction> GetProfileValidators()
        {
            // Offers one optional action in the Clock group for the validation step.
            return new[]
            {
                new ProfileValidationAction
                {
                    // Validator is true only when both the status bar clock and the kiosk bar time
                    // format are something other than none. For example, twentyfour together with
                    // standard makes the action available, while none on either side does not.
                    Group = ValidationActionGroup.Clock,
                    Type = ValidationActionType.Optional,
                    Text = "Disable %PRODUCT_NAME% status bar clock",
                    Validator = profile => profile.Appearance.RibbonStatusBar.Clock != Clock.none && profile.ThinKiosk.KioskBar.TimeFormat != Clock.none,
                    Action = profile =>
                    {
                        // Updates both the profile and the radio group, so a later SaveProfile
                        // writes none again instead of restoring the old choice. Changing the
                        // index also fires NotifyUpdate.
                        profile.Appearance.RibbonStatusBar.Clock = Clock.none;
                        rgClock.SelectedIndex = 2;
                    }
                }
            };
        }
        /// <summary>
        /// Runs the base handling first, then watches one setting path. When session passwords are
        /// enabled, the lock screen box is unchecked, so the lock screen stays visible; when they
        /// are disabled, the box is checked. For that name, value must be a boxed bool, or the cast
        /// throws.
        /// </summary>
        public override void UpdateProfile(string name, object value)
        {
            base.UpdateProfile(name, value);
            if (name.Equals("ThinKiosk.SecureRemoteWorker.EnableSessionPassword"))
                ceHideLockScreen.Checked = !(bool)value;
        }

        /// <summary>
        /// Sets the listed check boxes to one value and leaves the clock radio group alone. The
        /// handlers fire as each box changes, in this order. With true, ceHideRibbon is checked
        /// first and disables ceShowTabsInRibbon, which is then checked and disables ceHideRibbon.
        /// The display pair behaves the same way. With false, every dependency handler re-enables
        /// its targets.
        /// </summary>
        void SetButtons(bool value)
        {
            ceHideRibbon.Checked = value;
            ceHideDisplay.Checked = value;
            ceHideKeyboard.Checked = value;
            ceHideMouse.Checked = value;
            ceHideScreenShot.Checked = value;
            ceHideAbout.Checked = value;
            ceHideDateTime.Checked = value;
            ceShowTabsInRibbon.Checked = value;
            ceUseThinKioskDisplayResSettings.Checked = value;
            ceUseMinimumRibbon.Checked = value;
            ceHidePrinters.Checked = value;
            ceHideVolume.Checked = value;
            ceShowAudioSelection.Checked = value;
            ceShowAudioGroupName.Checked = value;
            ceHideConnectionStatus.Checked = value;
            ceHideLanguage.Checked = value;
            ceShowTouchKeyboardButton.Checked = value;
            ceShowOppositeTab.Checked = value;
            ceMinimiseRibbon.Checked = value;
            ceHideLogoff.Checked = value;
            ceHideShutdown.Checked = value;
            ceHideRestart.Checked = value;
            ceHideLockScreen.Checked = value;
            ceHideBattery.Checked = value;
            ceHideAdminUnlock.Checked = value;
            ceHideWiFiLanButton.Checked = value;
            ceHideBluetooth.Checked = value;
            ceHideAudioButton.Checked = value;
        }

        private void sbRevertRibbon_Click(object sender, EventArgs e)
        {
            SetButtons(false);
        }

        private void sbSelectAll_Click(object sender, EventArgs e)
        {
            SetButtons(true);
        }

        /// <summary>
        /// Keeps the two display options from both being active through the UI. Checking the
        /// resolution setting locks the Hide Display box, and ceHideDisplay_CheckedChanged does the
        /// reverse.
        /// </summary>
        private void ceUseThinKioskDisplayResSettings_CheckStateChanged(object sender, EventArgs e)
        {
            ceHideDisplay.Enabled = !ceUseThinKioskDisplayResSettings.Checked;
        }

        /// <summary>
        /// A hidden ribbon makes the ribbon layout options meaningless, so they are disabled. Their
        /// checked values are kept and are still saved.
        /// </summary>
        private void ceHideRibbon_CheckedChanged(object sender, EventArgs e)
        {
            ceShowTabsInRibbon.Enabled = !ceHideRibbon.Checked;
            ceUseMinimumRibbon.Enabled = !ceHideRibbon.Checked;
            ceMinimiseRibbon.Enabled = !ceHideRibbon.Checked;
        }

        /// <summary>
        /// Tabs shown in the ribbon require the ribbon, so Hide Ribbon is locked while this box is
        /// checked.
        /// </summary>
        private void ceShowTabsInRibbon_CheckedChanged(object sender, EventArgs e)
        {
            ceHideRibbon.Enabled = !ceShowTabsInRibbon.Checked;
        }

        private void ceHideDisplay_CheckedChanged(object sender, EventArgs e)
        {
            ceUseThinKioskDisplayResSettings.Enabled = !ceHideDisplay.Checked;
        }

        /// <summary>
        /// The audio device selection options depend on the volume control, so they are disabled
        /// while it is hidden.
        /// </summary>
        private void ceHideVolume_CheckedChanged(object sender, EventArgs e)
        {
            ceShowAudioSelection.Enabled = !ceHideVolume.Checked;
            ceShowAudioGroupName.Enabled = !ceHideVolume.Checked;
        }

        /// <summary>
        /// Sends the raw index rather than a Clock value, so listeners must apply the same 0, 1, 2
        /// mapping used by LoadProfile and SaveProfile. This fires for programmatic changes as well
        /// as user clicks.
        /// </summary>
        private void rgClock_SelectedIndexChanged(object sender, EventArgs e)
        {
            NotifyUpdate("Appearance.RibbonStatusBar.Clock", rgClock.SelectedIndex);
        }

    }
}
