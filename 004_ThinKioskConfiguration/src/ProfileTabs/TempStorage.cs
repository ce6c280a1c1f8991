/*
 * Binds the temporary-storage settings of a kiosk profile to the controls on this tab. LoadProfile
 * copies the profile into the controls and SaveProfile copies them back. GetProfileValidators
 * supplies a check that clears this feature when the write filter is also enabled. Ticking the
 * enable box turns on every dependent control, because the designer creates them disabled.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using ThinKiosk.Configuration.Controls;
using ThinKiosk.Configuration.Profile;
using PrileRex.Core.Products;

namespace ThinKiosk.Configuration.ProfileTabs
{
    internal partial class TempStorage : ProfileTabControl
    {
        public TempStorage(ProductType product)
        {
            InitializeComponent();

            // Defaults of 2 GB: index 1 of the size-type list is "GB", and index 19 of the A:–Z:
            // list is "T:".
            teTSVolumeSize.Text = "2";
            cbeTSVolumeSizeType.SelectedIndex = 1;
            cbeTSDriveLetter.SelectedIndex = 19;

            // The Enterprise Plus notice is hidden in the designer and is only shown when the
            // product lacks the Enterprise capability.
            if (!ProductManager.IsEnabled(product, ProductCapabilities.Enterprise))
            {
                lblEntPlusRequired.Visible = true;
            }
        }

        public override void LoadProfile(TKProfile tkProfile)
        {
            // Setting Checked here fires ceTSEnable_CheckedChanged, so the dependent fields are
            // enabled or disabled to match the loaded profile.
            ceTSEnable.Checked = tkProfile.EndPointSecurity.TempStorage.Enabled;
            teTSVolumeSize.Text = tkProfile.EndPointSecurity.TempStorage.VolumeSize.ToString();
            cbeTSVolumeSizeType.SelectedIndex = tkProfile.EndPointSecurity.TempStorage.VolumeSizeIsMB ? 0 : 1;
            teTSVolumeLabel.Text = tkProfile.EndPointSecurity.TempStorage.VolumeLabel;
            // DriveLetter is a zero-based index into A:–Z:, so only 0–25 are valid; anything else,
            // such as the -1 saved when no letter is selected, shows index 18, "S:".
            if (tkProfile.EndPointSecurity.TempStorage.DriveLetter < 0 || tkProfile.EndPointSecurity.TempStorage.DriveLetter > 25)
            {
                cbeTSDriveLetter.SelectedIndex = 18;
            }
            else
            {
                cbeTSDriveLetter.SelectedIndex = tkProfile.EndPointSecurity.TempStorage.DriveLetter;
            }
            ceTSUseAvailableDrive.Checked = tkProfile.EndPointSecurity.TempStorage.UseAvailableDriveLetter;
            ceTSEraseAfterLogoff.Checked = tkProfile.EndPointSecurity.TempStorage.EraseVolumeAfterLogoff;
            ceTSEraseAfterReboot.Checked = tkProfile.EndPointSecurity.TempStorage.EraseVolumeAfterReboot;
        }

        public override void SaveProfile(TKProfile tkProfile)
        {
            tkProfile.EndPointSecurity.TempStorage.Enabled = ceTSEnable.Checked;
            tkProfile.EndPointSecurity.TempStorage.VolumeSizeIsMB = cbeTSVolumeSizeType.SelectedIndex == 0;
            // Non-numeric text such as "abc" or an empty box makes Convert.ToInt32 throw. This
            // block rejects it only when the feature is enabled; otherwise it stores 2 GB,
            // overwriting the unit saved above.
            try
            {
                var size = Convert.ToInt32(teTSVolumeSize.Text);
                tkProfile.EndPointSecurity.TempStorage.VolumeSize = size;
            }
            catch
            {
                if (ceTSEnable.Checked)
                {
                    throw new Exception("You must specify a valid Temporary Storage volume size");
                }
                tkProfile.EndPointSecurity.TempStorage.VolumeSize = 2;
                tkProfile.EndPointSecurity.TempStorage.VolumeSizeIsMB = false;
            }
            tkProfile.EndPointSecurity.TempStorage.VolumeLabel = teTSVolumeLabel.Text;
            tkProfile.EndPointSecurity.TempStorage.DriveLetter = cbeTSDriveLetter.SelectedIndex;
            tkProfile.EndPointSecurity.TempStorage.UseAvailableDriveLetter = ceTSUseAvailableDrive.Checked;
            tkProfile.EndPointSecurity.TempStorage.EraseVolumeAfterLogoff = ceTSEraseAfterLogoff.Checked;
            tkProfile.EndPointSecurity.TempStorage.EraseVolumeAfterReboot = ceTSEraseAfterReboot.Checked;
        }

        public override IEnumerable<ProfileValidationAction> GetProfileValidators()
        {
            return new[]
            {
                new ProfileValidationAction
                {
                    // The validator reads the on-screen checkbox rather than the profile, and
                    // fires only when the write filter is enabled as well. Its action clears both
                    // the checkbox and the saved flag, so the form and the profile stay in step.
                    Group = ValidationActionGroup.WriteFilterTempStorage,
                    Type = ValidationActionType.Required,
                    Text = "Disable temporary storage",
                    Validator = (profile) => ceTSEnable.Checked && profile.EndPointSecurity.WriteFilter.Enabled.Enabled,
                    Action = (profile) => {
                        ceTSEnable.Checked = false;
                        profile.EndPointSecurity.TempStorage.Enabled = false;
                    }
                }
            };
        }

        private void ceTSEnable_CheckedChanged(object sender, EventArgs e)
        {
            lcTS1.Enabled =
                lcTS2.Enabled =
                lcTS3.Enabled =
                teTSVolumeSize.Enabled =
                cbeTSVolumeSizeType.Enabled =
                teTSVolumeLabel.Enabled =
                cbeTSDriveLetter.Enabled =
                ceTSUseAvailableDrive.Enabled =
                ceTSEraseAfterLogoff.Enabled =
                ceTSEraseAfterReboot.Enabled = ceTSEnable.Checked;
        }
    }
}
