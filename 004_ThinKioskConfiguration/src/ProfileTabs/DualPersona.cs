/*
 * Edits the dual persona part of a TKProfile. LoadProfile copies profile values into the editors
 * and SaveProfile writes them back. GetProfileValidators supplies a rule that flags dual persona
 * being on while the write filter is enabled. Checking or unchecking the enable box turns every
 * other editor on or off. Writable locations are typed into a text box that IsValidPath checks
 * before Add is enabled, and they are listed in a tree that supports Remove and double-click
 * editing. The list is de-duplicated case-insensitively on both load and save, so repeats added in
 * the editor collapse when saved.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using ThinKiosk.Configuration.Controls;
using ThinKiosk.Configuration.Profile;

namespace ThinKiosk.Configuration.ProfileTabs
{
    partial class DualPersona : ProfileTabControl
    {
        private readonly TextEditHint hintWritableLocations;
        private readonly string DefaultTextEditHint = @"Tip: Use <b>Drive:\Folder</b> format for local paths or <b>\\Server\Share</b> format for network paths";
        public DualPersona ()
            : base()
        {
            InitializeComponent();
            // These defaults replace the designer's "600": index 1 of the size type is "GB", so a
            // new profile shows 2 GB. Drive index 18 counts from "A:" = 0, giving "S:".
            teDPVolumeSize.Text = "2";
            this.cbeDPVolumeSizeType.SelectedIndex = 1;
            this.cbeDPDriveLetter.SelectedIndex = 18;

            hintWritableLocations = new ThinKiosk.Configuration.Controls.TextEditHint(this.teWritableLocation, DefaultTextEditHint);
        }
        public override void LoadProfile(TKProfile tkProfile)
        {
            this.ceDPEnable.Checked = tkProfile.EndPointSecurity.DualPersona.Enabled;
            this.teDPVolumeSize.Text = tkProfile.EndPointSecurity.DualPersona.VolumeSize.ToString();
            // The flag maps to the two size-type items: true selects index 0 ("MB") and false
            // selects index 1 ("GB").
            this.cbeDPVolumeSizeType.SelectedIndex = tkProfile.EndPointSecurity.DualPersona.VolumeSizeIsMB ? 0 : 1;
            this.teDPVolumeLabel.Text = tkProfile.EndPointSecurity.DualPersona.VolumeLabel;
            // DriveLetter is a zero-based index into A: to Z:, so only 0 to 25 are usable. Any
            // other value, such as 30 or -1, falls back to 18 ("S:").
            if ((tkProfile.EndPointSecurity.DualPersona.DriveLetter < 0) || (tkProfile.EndPointSecurity.DualPersona.DriveLetter > 25))
            {
                this.cbeDPDriveLetter.SelectedIndex = 18;
            }
            else
            {
                this.cbeDPDriveLetter.SelectedIndex = tkProfile.EndPointSecurity.DualPersona.DriveLetter;
            }
            this.ceDPUseAvailableDrive.Checked = tkProfile.EndPointSecurity.DualPersona.UseAvailableDriveLetter;
            this.ceDPEraseAfterSession.Checked = tkProfile.EndPointSecurity.DualPersona.EraseVolumeAfterSession;
            // Existing nodes are cleared so that loading a second profile does not append to the
            // first one's list.
            tlWritableLocations.Nodes.Clear();
            tlWritableLocations.BeginUnboundLoad();
            // OrdinalIgnoreCase keeps only the first of entries such as "C:\Data" and "c:\data".
            tkProfile.EndPointSecurity.DualPersona.WritableLocations.Distinct(StringComparer.OrdinalIgnoreCase).ToList().ForEach(item =>
            {
                tlWritableLocations.AppendNode(new object[] { item }, -1);
            });
            tlWritableLocations.EndUnboundLoad();
        }
        public override void SaveProfile(TKProfile tkProfile)
        {
            tkProfile.EndPointSecurity.DualPersona.Enabled = this.ceDPEnable.Checked;
            tkProfile.EndPointSecurity.DualPersona.VolumeSizeIsMB = (this.cbeDPVolumeSizeType.SelectedIndex == 0);
            try
            {
                // Text that is not an integer, such as "" or "2.5", makes Convert.ToInt32 throw,
                // which sends control to the catch below.
                int volumeSize = Convert.ToInt32(this.teDPVolumeSize.Text);
                tkProfile.EndPointSecurity.DualPersona.VolumeSize = volumeSize;
            }
            catch
            {

                if (this.ceDPEnable.Checked)
                {
                    // Enabled and VolumeSizeIsMB have already been written to the profile when
                    // this throws.
                    throw new Exception("You must specify a valid Dual Persona volume size");
                }
                else
                {
                    tkProfile.EndPointSecurity.DualPersona.VolumeSize = 2;
                    tkProfile.EndPointSecurity.DualPersona.VolumeSizeIsMB = false;
                }
            }
            tkProfile.EndPointSecurity.DualPersona.VolumeLabel = this.teDPVolumeLabel.Text;
            // The combo index is stored directly, which is the inverse of the mapping in
            // LoadProfile.
            tkProfile.EndPointSecurity.DualPersona.DriveLetter = this.cbeDPDriveLetter.SelectedIndex;
            tkProfile.EndPointSecurity.DualPersona.UseAvailableDriveLetter = this.ceDPUseAvailableDrive.Checked;
            tkProfile.EndPointSecurity.DualPersona.EraseVolumeAfterSession = this.ceDPEraseAfterSession.Checked;
            // string.Format turns a null cell into "". Distinct then removes case-insensitive
            // repeats left by Add, which does not check for them.
            tkProfile.EndPointSecurity.DualPersona.WritableLocations = tlWritableLocations.Nodes.Select(node => { return string.Format("{0}", node[0]); }).Distinct(StringComparer.OrdinalIgnoreCase).ToList();
        }
        public override IEnumerable<ProfileValidationAction> GetProfileValidators()
        {
            return new ProfileValidationAction[]
             {
                 new ProfileValidationAction
                 {
                     Group = ValidationActionGroup.WriteFilterDualPersona,
                     Type = ValidationActionType.Required,
                     Text = "Disable dual persona",
                     Validator = profile => this.ceDPEnable.Checked && profile.EndPointSecurity.WriteFilter.Enabled.Enabled,
                     Action = profile =>
                     {
                         this.ceDPEnable.Checked = false;
                         profile.EndPointSecurity.DualPersona.Enabled = false;
                     }
                 }
             };
        }
        private bool IsValidPath(string value)
        {
            value = value.Trim();
            // Worked example: "\\srv\share" becomes "srv\share", then ["srv","share"], so it is
            // valid. "\\srv\" trims to "srv", giving one part, so it is rejected. A space in the
            // server part is also rejected.
            if (value.StartsWith(@"\\"))
            {
                // Network path
                var parts = value.Substring(2).TrimEnd('\\').Split('\\');
                return ((parts.Length > 1) && (!parts[0].Contains(' ')));
            }
            else if ((value.Length > 2) && (Char.IsLetter(value[0])) && (value.Substring(1,2).Equals(@":\")))
            {
                return true;
            }
            return false;
        }

        private void ceDPEnable_CheckedChanged(object sender, System.EventArgs e)
        {
            this.lcDP1.Enabled = this.ceDPEnable.Checked;
            this.lcDP2.Enabled = this.ceDPEnable.Checked;
            this.lcDP3.Enabled = this.ceDPEnable.Checked;
            this.teDPVolumeSize.Enabled = this.ceDPEnable.Checked;
            this.cbeDPVolumeSizeType.Enabled = this.ceDPEnable.Checked;
            this.teDPVolumeLabel.Enabled = this.ceDPEnable.Checked;
            this.cbeDPDriveLetter.Enabled = this.ceDPEnable.Checked;
            this.ceDPUseAvailableDrive.Enabled = this.ceDPEnable.Checked;
            this.ceDPEraseAfterSession.Enabled = this.ceDPEnable.Checked;
            this.gcWritableLocations.Enabled = ceDPEnable.Checked;
            this.teWritableLocation.Enabled = ceDPEnable.Checked;
            this.tlWritableLocations.Enabled = ceDPEnable.Checked;
            // Add also depends on whether the current text is a valid path. Remove starts off
            // because no row has been clicked since the toggle.
            this.sbWritableLocationAdd.Enabled = ceDPEnable.Checked && IsValidPath(teWritableLocation.Text);
            this.sbWritableLocationRemove.Enabled = false;
        }

        private void teWritableLocation_EditValueChanged(object sender, System.EventArgs e)
        {
            this.sbWritableLocationAdd.Enabled = IsValidPath(teWritableLocation.Text);
        }

        private void tlWritableLocations_MouseDown(object sender, System.Windows.Forms.MouseEventArgs e)
        {
            // Clicking empty space clears the focus and disables Remove. A click on a row (right
            // clicks select rows too, per the designer) enables it.
            if (!tlWritableLocations.CalcHitInfo(e.Location).InRow)
            {
                tlWritableLocations.FocusedNode = null;
                sbWritableLocationRemove.Enabled = false;
            }
            else
            {
                sbWritableLocationRemove.Enabled = true;
            }
        }

        private void tlWritableLocations_DoubleClick(object sender, EventArgs e)
        {
            if (tlWritableLocations.Selection.Count > 0)
            {
                // Double-click moves the first selected entry back into the text box for editing.
                // Setting Text raises EditValueChanged, which re-checks the Add button.
                teWritableLocation.Text = tlWritableLocations.Selection[0][0].ToString();
                tlWritableLocations.DeleteSelectedNodes();
                sbWritableLocationRemove.Enabled = false;
            }
        }

        private void sbWritableLocationAdd_Click(object sender, EventArgs e)
        {
            tlWritableLocations.AppendNode(new object[] { teWritableLocation.Text.Trim() }, -1);
            // Clearing the text raises EditValueChanged, and since an empty path is invalid, Add
            // is disabled until a new path is typed.
            teWritableLocation.Text = string.Empty;
        }

        private void sbWritableLocationRemove_Click(object sender, EventArgs e)
        {
            tlWritableLocations.DeleteSelectedNodes();
            sbWritableLocationRemove.Enabled = false;
        }
    }
}
