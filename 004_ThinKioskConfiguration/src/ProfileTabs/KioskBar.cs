/*
 * Binds the kiosk bar part of a TKProfile to the tab's editors. LoadProfile copies profile values
 * into the controls and SaveProfile copies them back, while GetProfileValidators offers fixes that
 * change the profile and the matching check box together. The CheckedChanged handlers form a
 * cascade of enabled states rooted at ceShowKioskBar: its handler calls the grouping handler and
 * the tray handler, and the tray handler calls the tray-list handler. So a change near the root
 * re-derives every dependent control. Three lists (window-control exclusions, button exclusions,
 * tray processes) each pair a text edit and a tree list with Add and Remove buttons, and
 * duplicates are dropped case-insensitively when lists are loaded and saved.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using DevExpress.XtraTreeList.Nodes;
using ThinKiosk.Configuration.Controls;
using ThinKiosk.Configuration.Profile;

namespace ThinKiosk.Configuration.ProfileTabs
{
    internal partial class KioskBar : ProfileTabControl
    {
        /// <summary>
        /// Shown beside the two title-text lists; the bold tags and percent placeholders are passed
        /// through unchanged as part of the hint string.
        /// </summary>
        private readonly string DefaultTextEditHint = "Tip: Use <b>*</b> as a wildcard or <b>%PRODUCT%</b> for %PRODUCT_NAME%";
        private readonly string DefaultTaskBarAppHint = "Tip: Enter full process names without file paths. For example <b>explorer</b>.";

        /// <summary>
        /// Each hint object is built in the constructor, once per list text edit, from that edit
        /// and one of the two hint strings above.
        /// </summary>
        private readonly TextEditHint hintWindowControlExclusions;
        private readonly TextEditHint hintTaskButtonExclusions;
        private readonly TextEditHint hintTaskBarAppExclusions;

        public KioskBar()
        {
            // Must run first: every control used below is created inside InitializeComponent.
            InitializeComponent();

            this.hintWindowControlExclusions = new TextEditHint(teControlExclusions, this.DefaultTextEditHint);
            this.hintTaskButtonExclusions = new TextEditHint(teTaskButtonExclusions, this.DefaultTextEditHint);
            this.hintTaskBarAppExclusions = new TextEditHint(teKioskBarSysTrayApp, this.DefaultTaskBarAppHint);

            // The item order is part of the saved format, because LoadProfile and SaveProfile cast
            // between SelectedIndex and the Clock enum. Index 0 and index 1 must match Clock's
            // integer values, and the same holds for the date items and DateDisplay.
            cbeKioskBarTime.Properties.Items.Add("12 Hour Clock");
            cbeKioskBarTime.Properties.Items.Add("24 Hour Clock");

            cbeKioskBarDate.Properties.Items.Add("Short Date Format");
            cbeKioskBarDate.Properties.Items.Add("Long Date Format");

            // Defaults for a new tab: index 1 of the time list and index 0 of the date list.
            // LoadProfile only replaces them when the profile's format is not Hidden.
            cbeKioskBarTime.SelectedIndex = 1;
            cbeKioskBarDate.SelectedIndex = 0;

            rgKioskBarSysTrayAllowPrevent.SelectedIndex = 0;

            // Runs the root of the enable cascade once so every dependent control matches the
            // initial state of the show-kioskbar box.
            ceShowKioskBar_CheckedChanged(null, null);
        }

        /// <summary>
        /// Setting Checked on the boxes raises their CheckedChanged handlers when the value
        /// changes, so the enable cascade follows the loaded values without an explicit call here.
        /// </summary>
        public override void LoadProfile(TKProfile tkProfile)
        {
            ceShowKioskBar.Checked = tkProfile.ThinKiosk.ShowTaskbar;
            // NumericUpDown throws ArgumentOutOfRangeException for values outside its range, so a
            // DelayStartupSeconds outside 0 to 999 fails here.
            nupDelayStartupSeconds.Value = tkProfile.ThinKiosk.DelayStartupSeconds;
            ceKioskBarAllDisplays.Checked = tkProfile.ThinKiosk.KioskBar.UseAllDisplays;
            ceAlwaysOnTop.Checked = tkProfile.ThinKiosk.KioskBar.AlwaysOnTop;
            ceUseBackgroundAppearance.Checked = tkProfile.ThinKiosk.KioskBar.UseBackgroundAppearance;
            ceDiagnosticLogging.Checked = tkProfile.ThinKiosk.KioskBar.EnableLogging;
            ceKioskBarShowTray.Checked = tkProfile.ThinKiosk.KioskBar.ShowTray;
            ceKioskBarUserInteraction.Checked = tkProfile.ThinKiosk.KioskBar.BlockTrayInteraction;
            ceKioskBarBlockBalloonTips.Checked = tkProfile.ThinKiosk.KioskBar.BlockBalloonTips;
            ceBlockCalendar.Checked = tkProfile.ThinKiosk.KioskBar.BlockCalendar;
            // A Hidden format is shown as an unchecked box, not as a list entry. For any other
            // value the box is checked and the list index is taken straight from the enum's
            // integer value.
            ceKioskBarTime.Checked = tkProfile.ThinKiosk.KioskBar.TimeFormat != Clock.Hidden;
            ceKioskBarDate.Checked = tkProfile.ThinKiosk.KioskBar.DateFormat != DateDisplay.Hidden;
            if (tkProfile.ThinKiosk.KioskBar.TimeFormat != Clock.Hidden)
            {
                cbeKioskBarTime.SelectedIndex = (int)tkProfile.ThinKiosk.KioskBar.TimeFormat;
            }

            if (tkProfile.ThinKiosk.KioskBar.DateFormat != DateDisplay.Hidden)
            {
                cbeKioskBarDate.SelectedIndex = (int)tkProfile.ThinKiosk.KioskBar.DateFormat;
            }

            ceWindowControl.Checked = tkProfile.ThinKiosk.KioskBar.AllowWindowControl;
            ceControlExclusions.Checked = tkProfile.ThinKiosk.KioskBar.AllowWindowControlExclusions;
            ceTaskButtonExclusions.Checked = tkProfile.ThinKiosk.KioskBar.AllowTaskButtonExclusions;

            // Each list is cleared and then refilled between BeginUnboundLoad and EndUnboundLoad.
            // Distinct with OrdinalIgnoreCase keeps the first spelling, so "Notepad" followed by
            // "notepad" loads one node, "Notepad".
            tlControlExclusions.Nodes.Clear();
            tlControlExclusions.BeginUnboundLoad();
            tkProfile.ThinKiosk.KioskBar.WindowControlExclusions.Distinct(StringComparer.OrdinalIgnoreCase).ToList().ForEach(item => { tlControlExclusions.AppendNode(new object[] { item }, -1);});
            tlControlExclusions.EndUnboundLoad();

            tlTaskButtonExclusions.Nodes.Clear();
            tlTaskButtonExclusions.BeginUnboundLoad();
            tkProfile.ThinKiosk.KioskBar.TaskButtonExclusions.Distinct(StringComparer.OrdinalIgnoreCase).ToList().ForEach(item => { tlTaskButtonExclusions.AppendNode(new object[] { item }, -1);});
            tlTaskButtonExclusions.EndUnboundLoad();

            // Clears any half-typed entry from a previous profile and disables Remove, because the
            // reloaded lists have no selected row.
            teControlExclusions.Text = string.Empty;
            sbControlExclusionsRemove.Enabled =false;
            teTaskButtonExclusions.Text = string.Empty;
            sbTaskButtonExclusionsRemove.Enabled = false;

            ceKioskBarLimitTrayApps.Checked = tkProfile.ThinKiosk.KioskBar.LimitTrayApps.Enabled;
            // Index 1 is the "Prevent these processes" item, so true selects prevent and false
            // selects allow.
            rgKioskBarSysTrayAllowPrevent.SelectedIndex = tkProfile.ThinKiosk.KioskBar.LimitTrayAppsPrevent ? 1 : 0;

            tlKioskBarSysTrayApps.Nodes.Clear();
            // The tray list data may be null in a profile; in that case the tree list is simply
            // left empty after the Clear above.
            if (tkProfile.ThinKiosk.KioskBar.LimitTrayApps.Data != null)
            {
                tlKioskBarSysTrayApps.BeginUnboundLoad();
                tkProfile.ThinKiosk.KioskBar.LimitTrayApps.Data.Distinct(StringComparer.OrdinalIgnoreCase).ToList().ForEach(item => { tlKioskBarSysTrayApps.AppendNode(new object[] { item }, -1); });
                tlKioskBarSysTrayApps.EndUnboundLoad();
            }

            ceGroupButtons.Checked = tkProfile.ThinKiosk.KioskBar.UseGrouping;
            ceStackButtons.Checked = tkProfile.ThinKiosk.KioskBar.Stacking.Enabled;
            // Stack size must lie within the designer range 1 to 15, or the NumericUpDown
            // assignment throws.
            nupStackSize.Value = tkProfile.ThinKiosk.KioskBar.Stacking.Data;
            ceExpandOnClick.Checked = tkProfile.ThinKiosk.KioskBar.UseExpandClick;
            ceExpandOnHover.Checked = tkProfile.ThinKiosk.KioskBar.UseExpandOver;
            ceAutoExpand.Checked = tkProfile.ThinKiosk.KioskBar.UseAutoExpand;
            cePrioritiseWhenHidden.Checked = tkProfile.ThinKiosk.KioskBar.PrioritiseWhenHidden;
            cePreviewOnHover.Checked = tkProfile.ThinKiosk.KioskBar.UseTaskPreview;
            // The hover time enum is used as the track bar position, which runs from 0 to the
            // designer maximum of 2.
            tbHoverSpeed.Value = (int)tkProfile.ThinKiosk.KioskBar.HoverTime;

            this.ceShowKeyboardLayout.Checked = tkProfile.ThinKiosk.KioskBar.ShowKeyboardLayout;
        }

        public override void SaveProfile(TKProfile tkProfile)
        {
            tkProfile.ThinKiosk.ShowTaskbar = ceShowKioskBar.Checked;
            // The up-down has no decimal places set, so the cast to int takes a whole number of
            // seconds.
            tkProfile.ThinKiosk.DelayStartupSeconds = (int) nupDelayStartupSeconds.Value;
            tkProfile.ThinKiosk.KioskBar.UseAllDisplays = ceKioskBarAllDisplays.Checked;
            tkProfile.ThinKiosk.KioskBar.AlwaysOnTop = ceAlwaysOnTop.Checked;
            tkProfile.ThinKiosk.KioskBar.UseBackgroundAppearance = ceUseBackgroundAppearance.Checked;
            tkProfile.ThinKiosk.KioskBar.EnableLogging = ceDiagnosticLogging.Checked;
            tkProfile.ThinKiosk.KioskBar.ShowTray = ceKioskBarShowTray.Checked;
            tkProfile.ThinKiosk.KioskBar.BlockTrayInteraction = ceKioskBarUserInteraction.Checked;
            tkProfile.ThinKiosk.KioskBar.BlockBalloonTips = ceKioskBarBlockBalloonTips.Checked;
            tkProfile.ThinKiosk.KioskBar.BlockCalendar = ceBlockCalendar.Checked;
 
            // An unchecked box always saves Hidden, whatever item the list still shows. When
            // checked, the index is cast back to the enum; for example, checked with index 1 saves
            // (Clock)1.
            tkProfile.ThinKiosk.KioskBar.TimeFormat = ceKioskBarTime.Checked ? (Clock)cbeKioskBarTime.SelectedIndex : Clock.Hidden;
            tkProfile.ThinKiosk.KioskBar.DateFormat = ceKioskBarDate.Checked ? (DateDisplay)cbeKioskBarDate.SelectedIndex : DateDisplay.Hidden;

            tkProfile.ThinKiosk.KioskBar.AllowWindowControl = ceWindowControl.Checked;
            tkProfile.ThinKiosk.KioskBar.AllowWindowControlExclusions = ceControlExclusions.Checked;
            // Lists are rebuilt from the tree nodes on every save. Interpolating node[0] turns
            // each cell into a string, and Distinct drops case-only duplicates that Add allowed
            // into the list.
            tkProfile.ThinKiosk.KioskBar.WindowControlExclusions = tlControlExclusions.Nodes.Select(node => $"{node[0]}").Distinct(StringComparer.OrdinalIgnoreCase).ToList();

            tkProfile.ThinKiosk.KioskBar.AllowTaskButtonExclusions = ceTaskButtonExclusions.Checked;
            tkProfile.ThinKiosk.KioskBar.TaskButtonExclusions = tlTaskButtonExclusions.Nodes.Select(node => $"{node[0]}").Distinct(StringComparer.OrdinalIgnoreCase).ToList();
            // The tray list is saved whether or not limiting is enabled. ValueBool pairs the
            // enabled flag with the data, so switching limiting off does not lose the entries.
            tkProfile.ThinKiosk.KioskBar.LimitTrayApps = new ValueBool<List<string>>(ceKioskBarLimitTrayApps.Checked, tlKioskBarSysTrayApps.Nodes.Select(node => $"{node[0]}").Distinct(StringComparer.OrdinalIgnoreCase).ToList());
            tkProfile.ThinKiosk.KioskBar.LimitTrayAppsPrevent = rgKioskBarSysTrayAllowPrevent.SelectedIndex == 1;

            tkProfile.ThinKiosk.KioskBar.UseGrouping = ceGroupButtons.Checked;
            // The stack size is kept even when stacking is off, for the same reason as the tray
            // list.
            tkProfile.ThinKiosk.KioskBar.Stacking = new ValueBool<int>(ceStackButtons.Checked, (int)nupStackSize.Value);
            tkProfile.ThinKiosk.KioskBar.UseExpandClick = ceExpandOnClick.Checked;
            tkProfile.ThinKiosk.KioskBar.UseExpandOver = ceExpandOnHover.Checked;
            tkProfile.ThinKiosk.KioskBar.UseAutoExpand = ceAutoExpand.Checked;
            tkProfile.ThinKiosk.KioskBar.PrioritiseWhenHidden = cePrioritiseWhenHidden.Checked;
            tkProfile.ThinKiosk.KioskBar.UseTaskPreview = cePreviewOnHover.Checked;
            tkProfile.ThinKiosk.KioskBar.HoverTime = (KioskBarHoverTime)tbHoverSpeed.Value;

            tkProfile.ThinKiosk.KioskBar.ShowKeyboardLayout = this.ceShowKeyboardLayout.Checked;

        }

        /// <summary>
        /// Each validator inspects a profile. When it returns true, the action both repairs the
        /// profile and unticks the matching box on this tab, so a later SaveProfile does not write
        /// the old value back.
        /// </summary>
        public override IEnumerable<ProfileValidationAction> GetProfileValidators()
        {
            return new ProfileValidationAction[]
            {
                new ProfileValidationAction
                {
                    // Optional check: this one only fires when the kiosk bar is shown and both the
                    // ribbon status bar clock and the kiosk bar clock are visible. The offered
                    // action hides the kiosk bar clock.
                    Type = ValidationActionType.Optional,
                    Group = ValidationActionGroup.Clock,
                    Text = $"Disable clock on KioskBar",
                    Validator =
                        profile => profile.ThinKiosk.ShowTaskbar &&
                                   profile.Appearance.RibbonStatusBar.Clock != Clock.Hidden &&
                                   profile.ThinKiosk.KioskBar.TimeFormat != Clock.Hidden,
                    Action = profile =>
                    {
                        // The profile and the check box are changed together. Unticking the box
                        // fires its handler, which disables the time list and re-evaluates the
                        // calendar option.
                        profile.ThinKiosk.KioskBar.TimeFormat = Clock.Hidden;
                        this.ceKioskBarTime.Checked = false;
                    }
                },
                new ProfileValidationAction
                {
                    Type = ValidationActionType.Required,
                    Group = ValidationActionGroup.KioskBarTrayList,
                    Text = $"Disable tray process limiting",
                    Validator =
                        profile => profile.ThinKiosk.ShowTaskbar &&
                                   profile.ThinKiosk.KioskBar.ShowTray &&
                                   profile.ThinKiosk.KioskBar.LimitTrayApps.Enabled && profile.ThinKiosk.KioskBar.LimitTrayApps.Data.Count == 0,
                    Action = profile =>
                    {
                        // Replaces the whole ValueBool with an empty, disabled one rather than
                        // flipping only the flag. This required check catches limiting switched on
                        // with no processes listed.
                        profile.ThinKiosk.KioskBar.LimitTrayApps = new ValueBool<List<string>>(false, new List<string>());
                        this.ceKioskBarLimitTrayApps.Checked = false;
                    }
                },
                new ProfileValidationAction
                {
                    Type = ValidationActionType.Required,
                    Group = ValidationActionGroup.KioskBarWindowList,
                    Text = $"Disable KioskBar window control blocking",
                    Validator =
                        profile => profile.ThinKiosk.ShowTaskbar &&
                                   profile.ThinKiosk.KioskBar.AllowWindowControlExclusions &&
                                   profile.ThinKiosk.KioskBar.WindowControlExclusions.Count == 0,
                    Action = profile =>
                    {
                        // Required check: exclusion blocking is on but the title list is empty, so
                        // blocking is switched off in both the profile and the UI.
                        profile.ThinKiosk.KioskBar.AllowWindowControlExclusions = false;
                        this.ceControlExclusions.Checked = false;
                    }

                },
                new ProfileValidationAction
                {
                    Type = ValidationActionType.Required,
                    Group = ValidationActionGroup.KioskBarButtonList,
                    Text = $"Disable application window button hiding",
                    Validator = profile => profile.ThinKiosk.ShowTaskbar &&
                                           profile.ThinKiosk.KioskBar.AllowTaskButtonExclusions && profile.ThinKiosk.KioskBar.TaskButtonExclusions.Count == 0,
                    Action = profile =>
                    {
                        // The same rule for hidden-window titles: an enabled but empty list is
                        // turned off.
                        profile.ThinKiosk.KioskBar.AllowTaskButtonExclusions = false;
                        this.ceTaskButtonExclusions.Checked = false;
                    }
                }
            };
        }

        /// <summary>
        /// The tray sub-options are usable only when the kiosk bar and the tray are both shown. The
        /// next three controls copy that one result.
        /// </summary>
        private void ceKioskBarShowTray_CheckedChanged(object sender, EventArgs e)
        {
            ceKioskBarUserInteraction.Enabled = ceShowKioskBar.Checked && ceKioskBarShowTray.Checked;
            this.ceShowKeyboardLayout.Enabled = ceKioskBarUserInteraction.Enabled;
            ceKioskBarBlockBalloonTips.Enabled = ceKioskBarUserInteraction.Enabled;
            ceKioskBarLimitTrayApps.Enabled = ceKioskBarUserInteraction.Enabled;

            // The tray-list editors depend on the limit box being enabled, which just changed, so
            // their state is re-derived here.
            ceKioskBarSysTrayApps_CheckedChanged(null, null);
        }

        private void ceKioskBarTime_CheckedChanged(object sender, EventArgs e)
        {
            // The time list needs both the kiosk bar and its own box. The calendar option stays
            // usable while either the time list or the date list is usable.
            cbeKioskBarTime.Enabled = ceShowKioskBar.Checked && ceKioskBarTime.Checked;
            ceBlockCalendar.Enabled = cbeKioskBarTime.Enabled || cbeKioskBarDate.Enabled;
        }

        private void ceKioskBarDate_CheckedChanged(object sender, EventArgs e)
        {
            // This mirrors the time handler, so whichever box changes, the calendar option is
            // recomputed from both lists.
            cbeKioskBarDate.Enabled = ceShowKioskBar.Checked && ceKioskBarDate.Checked;
            ceBlockCalendar.Enabled = cbeKioskBarTime.Enabled || cbeKioskBarDate.Enabled;
        }

        /// <summary>
        /// Root of the cascade: every control here follows the show-kioskbar box. The three group
        /// controls disable whole sections at once, so the window-control handlers are not called
        /// from here.
        /// </summary>
        private void ceShowKioskBar_CheckedChanged(object sender, EventArgs e)
        {
            labelDelay.Enabled = ceShowKioskBar.Checked;
            nupDelayStartupSeconds.Enabled = ceShowKioskBar.Checked;
            labelSeconds.Enabled = ceShowKioskBar.Checked;

            ceKioskBarAllDisplays.Enabled = ceShowKioskBar.Checked;
            ceAlwaysOnTop.Enabled = ceShowKioskBar.Checked;
            ceUseBackgroundAppearance.Enabled = ceShowKioskBar.Checked;
            ceDiagnosticLogging.Enabled = ceShowKioskBar.Checked;

            ceKioskBarShowTray.Enabled = ceShowKioskBar.Checked;
 
            ceKioskBarTime.Enabled = ceShowKioskBar.Checked;
            cbeKioskBarTime.Enabled = ceShowKioskBar.Checked && ceKioskBarTime.Checked;

            ceKioskBarDate.Enabled = ceShowKioskBar.Checked;
            cbeKioskBarDate.Enabled = ceShowKioskBar.Checked && ceKioskBarDate.Checked;

            // This must come after both lists above, since it reads their freshly set Enabled
            // values.
            ceBlockCalendar.Enabled = cbeKioskBarTime.Enabled || cbeKioskBarDate.Enabled;

            ceGroupButtons.Enabled = ceShowKioskBar.Checked;
            cePrioritiseWhenHidden.Enabled = ceShowKioskBar.Checked;
            cePreviewOnHover.Enabled = ceShowKioskBar.Checked;

            labelHoverSpeed.Enabled = ceShowKioskBar.Checked;
            tbHoverSpeed.Enabled = ceShowKioskBar.Checked;
            labelHoverSpeedValue.Enabled = ceShowKioskBar.Checked;

            gcNotificationsArea.Enabled = ceShowKioskBar.Checked;
            gcWindowControl.Enabled = ceShowKioskBar.Checked;
            gcTaskButtonExclusions.Enabled = ceShowKioskBar.Checked;

            // These calls come last because the grouping and tray handlers read Enabled values
            // that were just set above.
            ceGroupButtons_CheckedChanged(null, null);
            ceKioskBarShowTray_CheckedChanged(null, null);
        }

        /// <summary>
        /// Exclusion blocking is only offered when window control is allowed. When it is not, the
        /// list editors are forced off even if the exclusion box is still ticked.
        /// </summary>
        private void ceWindowControl_CheckedChanged(object sender, EventArgs e)
        {
            if (ceWindowControl.Checked)
            {
                ceControlExclusions.Enabled = true;
                SetControlExclusionsState(ceControlExclusions.Checked);
            }
            else
            {
                ceControlExclusions.Enabled = false;
                SetControlExclusionsState(false);
            }
        }

        private void ceControlExclusions_CheckedChanged(object sender, EventArgs e)
        {
            SetControlExclusionsState(ceControlExclusions.Checked);
        }

        /// <summary>
        /// Shared by both window-control handlers. Add follows IsValid on the current text. Remove
        /// always starts disabled, because a row must be clicked again before it can be removed.
        /// </summary>
        private void SetControlExclusionsState(bool isChecked)
        {
            if (isChecked)
            {
                teControlExclusions.Enabled = true;
                tlControlExclusions.Enabled = true;
                sbControlExclusionsAdd.Enabled = IsValid(teControlExclusions);
                sbControlExclusionsRemove.Enabled = false;
            }
            else
            {
                teControlExclusions.Enabled = false;
                tlControlExclusions.Enabled = false;
                sbControlExclusionsAdd.Enabled = false;
                sbControlExclusionsRemove.Enabled = false;
            }
        }

        private void teControlExclusions_EditValueChanged(object sender, EventArgs e)
        {
            // This re-runs on every text change, including the clears done after Add and the
            // refill done by a double-click.
            sbControlExclusionsAdd.Enabled = IsValid(teControlExclusions);
        }

        private void tlControlExclusions_MouseClick(object sender, MouseEventArgs e)
        {
            // Only a click on a row enables Remove. A click on empty space clears the focused node
            // and disables Remove, so nothing stays marked for deletion.
            if (tlControlExclusions.CalcHitInfo(e.Location).InRow)
            {
                sbControlExclusionsRemove.Enabled = true;
            }
            else
            {
                tlControlExclusions.FocusedNode = null;
                sbControlExclusionsRemove.Enabled = false;
            }
        }

        private void tlControlExclusions_DoubleClick(object sender, EventArgs e)
        {
            // Double-click moves an entry back into the text box for editing. The first selected
            // row's text is copied, then all selected rows are deleted.
            if (tlControlExclusions.Selection.Count > 0)
            {
                teControlExclusions.Text = tlControlExclusions.Selection[0][0].ToString() ;
                tlControlExclusions.DeleteSelectedNodes();
                sbControlExclusionsRemove.Enabled = false;
            }
        }

        private void sbControlExclusionsAdd_Click(object sender, EventArgs e)
        {
            // The text is trimmed before it is stored. No duplicate check happens here; case-only
            // duplicates are removed later by SaveProfile.
            tlControlExclusions.AppendNode(new object[] {teControlExclusions.Text.Trim()}, -1);
            // Clearing the box fires EditValueChanged, and IsValid of an empty string is false, so
            // Add is disabled again until new text is typed.
            teControlExclusions.Text = string.Empty;
        }

        private void sbControlExclusionsRemove_Click(object sender, EventArgs e)
        {
            tlControlExclusions.DeleteSelectedNodes();
            sbControlExclusionsRemove.Enabled = false;
        }
        private void ceTaskButtonExclusions_CheckedChanged(object sender, EventArgs e)
        {
            // This is the same pattern as SetControlExclusionsState, applied inline to the
            // button-exclusion list.
            if (ceTaskButtonExclusions.Checked)
            {
                teTaskButtonExclusions.Enabled = true;
                tlTaskButtonExclusions.Enabled = true;
                sbTaskButtonExclusionsAdd.Enabled = IsValid(teTaskButtonExclusions);
                sbTaskButtonExclusionsRemove.Enabled = false;
            }
            else
            {
                teTaskButtonExclusions.Enabled = false;
                tlTaskButtonExclusions.Enabled = false;
                sbTaskButtonExclusionsAdd.Enabled = false;
                sbTaskButtonExclusionsRemove.Enabled = false;
            }
        }

        private void teTaskButtonExclusions_EditValueChanged(object sender, EventArgs e)
        {
            sbTaskButtonExclusionsAdd.Enabled = IsValid(teTaskButtonExclusions);
        }

        private void tlTaskButtonExclusions_MouseClick(object sender, MouseEventArgs e)
        {
            if (tlTaskButtonExclusions.CalcHitInfo(e.Location).InRow)
            {
                sbTaskButtonExclusionsRemove.Enabled = true;
            }
            else
            {
                tlTaskButtonExclusions.FocusedNode = null;
                sbTaskButtonExclusionsRemove.Enabled = false;
            }
        }

        private void tlTaskButtonExclusions_DoubleClick(object sender, EventArgs e)
        {
            if (tlTaskButtonExclusions.Selection.Count > 0)
            {
                teTaskButtonExclusions.Text = tlTaskButtonExclusions.Selection[0][0].ToString();
                tlTaskButtonExclusions.DeleteSelectedNodes();
                sbTaskButtonExclusionsRemove.Enabled = false;
            }
        }

        private void sbTaskButtonExclusionsAdd_Click(object sender, EventArgs e)
        {
            // The button-exclusion Add works like the window-control one: it trims the text,
            // appends the node and clears the box, which disables Add again.
            tlTaskButtonExclusions.AppendNode(new object[] { teTaskButtonExclusions.Text.Trim() }, -1);
            teTaskButtonExclusions.Text = string.Empty;
        }

        private void sbTaskButtonExclusionsRemove_Click(object sender, EventArgs e)
        {
            tlTaskButtonExclusions.DeleteSelectedNodes();
            sbTaskButtonExclusionsRemove.Enabled = false;
        }

        /// <summary>
        /// A valid entry is non-blank after trimming and is not a lone wildcard, which would match
        /// every title. For example "  *  " trims to "*" and is rejected, while "*Setup*" is
        /// accepted.
        /// </summary>
        private bool IsValid(DevExpress.XtraEditors.TextEdit cotnrol)
        {
            string value = cotnrol.Text.Trim();
            return !string.IsNullOrWhiteSpace(value) && !value.Equals("*");
        }

        private void ceKioskBarSysTrayApps_CheckedChanged(object sender, EventArgs e)
        {
            // Each tray-list editor needs the limit box both checked and enabled. It is enabled
            // only when the kiosk bar and the tray are shown, so hiding either one disables the
            // whole list.
            teKioskBarSysTrayApp.Enabled = ceKioskBarLimitTrayApps.Checked && ceKioskBarLimitTrayApps.Enabled;
            tlKioskBarSysTrayApps.Enabled = ceKioskBarLimitTrayApps.Checked && ceKioskBarLimitTrayApps.Enabled;
            // Unlike the title lists, Add here needs only some text to be present; IsValid is not
            // applied to process names.
            sbKioskBarSysTrayAppAdd.Enabled = ceKioskBarLimitTrayApps.Checked && ceKioskBarLimitTrayApps.Enabled && teKioskBarSysTrayApp.Text.Length > 0;
            sbKioskBarSysTrayAppRemove.Enabled = ceKioskBarLimitTrayApps.Checked && ceKioskBarLimitTrayApps.Enabled && tlKioskBarSysTrayApps.Selection.Count > 0;
            rgKioskBarSysTrayAllowPrevent.Enabled = ceKioskBarLimitTrayApps.Checked && ceKioskBarLimitTrayApps.Enabled;
        }

        private void sbKioskBarSysTrayAppAdd_Click(object sender, EventArgs e)
        {
            // The process name is trimmed before it is appended, and clearing the box afterwards
            // disables Add through EditValueChanged.
            tlKioskBarSysTrayApps.AppendNode(new object[] { teKioskBarSysTrayApp.Text.Trim() }, -1);
            teKioskBarSysTrayApp.Text = string.Empty;

            // Remove is enabled straight after an add, without checking the tree list's selection.
            sbKioskBarSysTrayAppRemove.Enabled = true;
        }

        private void teKioskBarSysTrayApp_EditValueChanged(object sender, EventArgs e)
        {
            sbKioskBarSysTrayAppAdd.Enabled = teKioskBarSysTrayApp.Text.Length > 0;
        }

        private void sbKioskBarSysTrayAppRemove_Click(object sender, EventArgs e)
        {
            tlKioskBarSysTrayApps.DeleteSelectedNodes();
            // After the delete, Remove stays enabled only if the tree list still reports a
            // selection.
            sbKioskBarSysTrayAppRemove.Enabled = tlKioskBarSysTrayApps.Selection.Count > 0;
        }

        private void tlKioskBarSysTrayApps_MouseClick(object sender, MouseEventArgs e)
        {
            // This row-click rule matches the title lists: a click on a row enables Remove, and a
            // click on empty space clears focus and disables it.
            if (tlKioskBarSysTrayApps.CalcHitInfo(e.Location).InRow)
            {
                sbKioskBarSysTrayAppRemove.Enabled = true;
            }
            else
            {
                tlKioskBarSysTrayApps.FocusedNode = null;
                sbKioskBarSysTrayAppRemove.Enabled = false;
            }
        }

        private void tlKioskBarSysTrayApps_DoubleClick(object sender, EventArgs e)
        {
            if (tlKioskBarSysTrayApps.Selection.Count > 0)
            {
                // The first selected process goes back into the text box for editing, and every
                // selected row is removed from the list.
                teKioskBarSysTrayApp.Text = tlKioskBarSysTrayApps.Selection[0][0].ToString();
                tlKioskBarSysTrayApps.DeleteSelectedNodes();
                sbKioskBarSysTrayAppRemove.Enabled = false;
            }
        }

        private void ceGroupButtons_CheckedChanged(object sender, EventArgs e)
        {
            // The chain of dependent options is group, then stack, then the size and expand
            // options. ceStackButtons.Enabled is set before it is read two lines below, so this
            // order must stay. For example, with the kiosk bar hidden, grouping is disabled, so
            // stacking and stack size are disabled even if both are ticked.
            ceStackButtons.Enabled = ceGroupButtons.Enabled && ceGroupButtons.Checked;
            lcStackSize.Enabled = ceGroupButtons.Enabled && ceGroupButtons.Checked;

            nupStackSize.Enabled = ceStackButtons.Enabled && ceStackButtons.Checked;

            ceExpandOnClick.Enabled = ceStackButtons.Enabled && ceStackButtons.Checked;
            ceExpandOnHover.Enabled = ceStackButtons.Enabled && ceStackButtons.Checked;
            ceAutoExpand.Enabled = ceStackButtons.Enabled && ceStackButtons.Checked;
        }

        private void ceStackButtons_CheckedChanged(object sender, EventArgs e)
        {
            // Only the options below stacking are re-derived here, since grouping does not depend
            // on this box.
            nupStackSize.Enabled = ceStackButtons.Enabled && ceStackButtons.Checked;

            ceExpandOnClick.Enabled = ceStackButtons.Enabled && ceStackButtons.Checked;
            ceExpandOnHover.Enabled = ceStackButtons.Enabled && ceStackButtons.Checked;
            ceAutoExpand.Enabled = ceStackButtons.Enabled && ceStackButtons.Checked;
        }

        private void tbHoverSpeed_ValueChanged(object sender, EventArgs e)
        {
            // Casting to the enum makes the interpolation print the member name for the track bar
            // position, in parentheses; a position with no named member prints its number.
            this.labelHoverSpeedValue.Text = $"({(KioskBarHoverTime)tbHoverSpeed.Value})";
        }
    }
}
