/*
 * A settings tab that moves a profile's software package installation options between its
 * checkboxes and text fields and the profile object, and adds one cross-tab validation rule.
 * LoadProfile fills the controls, and SaveProfile reads them back, throwing an exception with a
 * user-facing message when a number is invalid. The CheckedChanged handlers enable or disable
 * dependent controls. Setting Checked in code during a load also runs these handlers, so the
 * enabled states follow the loaded values. The product type passed to the constructor decides
 * whether the secure-apps group is shown and loaded.
 */
#nullable disable

using ThinKiosk.Configuration.Profile;
using PrileRex.Core.Products;
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using ThinKiosk.Configuration.Controls;

namespace ThinKiosk.Configuration.ProfileTabs
{
    internal partial class SoftwarePackageInstallation : ProfileTabControl
    {
        /// <summary>
        /// Kept so LoadProfile can skip the secure-apps values for ReadOnly.
        /// </summary>
        private ProductType _productType;
 
        public SoftwarePackageInstallation(ProductType product)
        {
            _productType = product;

            // Must run before the visibility check, because InitializeComponent is what creates
            // gcSPSecureApps.
            InitializeComponent();

            if (product == ProductType.ReadOnly)
            {
                gcSPSecureApps.Visible = false;
            }
            else
            {               
                gcSPSecureApps.Visible = true;
            }
        }

        public override void LoadProfile(TKProfile tkProfile)
        {           
            // Setting these two boxes runs their handlers, which can force and lock the "don't
            // install on refresh" box before the profile's own value is applied on the next lines.
            ceSPIInstallOnUIStart.Checked = tkProfile.SoftwarePackageInstallation.InstallOnUILaunch;
            ceSPIInstallOnUIEnd.Checked = tkProfile.SoftwarePackageInstallation.InstallOnUIClose;
            ceSPIDontInstallOnProfileRefresh.Checked = tkProfile.SoftwarePackageInstallation.DontInstallOnProfileRefresh;
            ceSPIInstallOnProfileRefreshWhenUIRunning.Checked = tkProfile.SoftwarePackageInstallation.InstallProfileRefreshUIRunning;
            ceSPIDontInstallWhenNotLoggdOn.Checked = tkProfile.SoftwarePackageInstallation.DontInstallOnProfileRefreshLoggedOff;
            ceSPINoPackageListCantDefer.Checked = tkProfile.SoftwarePackageInstallation.DontShowInstallPackageListCantDefer;

            // The helper receives both the defer checkbox and its count field, with the numbers 0,
            // 365 and 10 and the message text to use.
            Helper.LoadCheckEditValuePair(ceSPIDeferInstallation, teSPIDeferInstallation, tkProfile.SoftwarePackageInstallation.CanDefer, 0, 365, 10, "The software package installation defer count was invalid and has been set to 10 times");

            if (ceSPIInstallOnUIStart.Checked || ceSPIInstallOnUIEnd.Checked)
            {
                ceSPIDontInstallOnProfileRefresh.Checked = true;
                ceSPIDontInstallOnProfileRefresh.Enabled = false;
            }

            // ReadOnly skips loading the secure-app values and keeps the designer
            // defaults (600, label, mount point), yet SaveProfile still writes them.
            if (_productType != ProductType.ReadOnly)
            {
                // Checking this runs ceSPEnableSecureApps_CheckedChanged, which enables the size,
                // label and mount point fields.
                ceSPEnableSecureApps.Checked = tkProfile.SoftwarePackageInstallation.SecureApps.Enabled;

                // Index 0 is "MB" and index 1 is "GB", following the combo item order set in the
                // designer.
                cbeSPSAVolumeSizeType.SelectedIndex = tkProfile.SoftwarePackageInstallation.SecureApps.VolumeSizeIsMB ? 0 : 1;
                teSPSAVolumeLabel.Text = tkProfile.SoftwarePackageInstallation.SecureApps.VolumeLabel;
                teSPSAMountPoint.Text = tkProfile.SoftwarePackageInstallation.SecureApps.MountPoint;
                teSPSAVolumeSize.Text = tkProfile.SoftwarePackageInstallation.SecureApps.VolumeSize.ToString();
            }
        }
       
        public override void SaveProfile(TKProfile tkProfile)
        {          
            tkProfile.SoftwarePackageInstallation.InstallOnUILaunch = ceSPIInstallOnUIStart.Checked;
            tkProfile.SoftwarePackageInstallation.InstallOnUIClose = ceSPIInstallOnUIEnd.Checked;
            tkProfile.SoftwarePackageInstallation.DontInstallOnProfileRefresh = ceSPIDontInstallOnProfileRefresh.Checked;
            tkProfile.SoftwarePackageInstallation.InstallProfileRefreshUIRunning = ceSPIInstallOnProfileRefreshWhenUIRunning.Checked;
            tkProfile.SoftwarePackageInstallation.DontInstallOnProfileRefreshLoggedOff = ceSPIDontInstallWhenNotLoggdOn.Checked;
            tkProfile.SoftwarePackageInstallation.DontShowInstallPackageListCantDefer = ceSPINoPackageListCantDefer.Checked;

            // Every failure inside the try lands in the catch and is replaced by one message. For
            // example, "abc" fails the parse and "400" fails the range check, and both produce it.
            // Only 1 to 365 passes.
            if (ceSPIDeferInstallation.Checked)
            {
                try
                {
                    if (String.IsNullOrEmpty(teSPIDeferInstallation.Text))
                        throw new Exception();

                    int count = Convert.ToInt32(teSPIDeferInstallation.Text);

                    if (count < 1 || count > 365)
                        throw new Exception();

                    tkProfile.SoftwarePackageInstallation.CanDefer = new ValueBool<int>(true,
                        Convert.ToInt32(teSPIDeferInstallation.Text));
                }
                catch
                {
                    throw new Exception("You must specify a valid number of times the software package installations can be deferred ( 1 - 365 )");
                }
            }
            else
            {
                // When deferral is off, the stored count is 0.
                tkProfile.SoftwarePackageInstallation.CanDefer = new ValueBool<int>(false, 0);
            }

            tkProfile.SoftwarePackageInstallation.SecureApps.Enabled = ceSPEnableSecureApps.Checked;
            tkProfile.SoftwarePackageInstallation.SecureApps.VolumeSizeIsMB = cbeSPSAVolumeSizeType.SelectedIndex == 0;

            // The volume size is parsed even when secure apps are disabled.
            try
            {
                var size = Convert.ToInt32(teSPSAVolumeSize.Text);
                tkProfile.SoftwarePackageInstallation.SecureApps.VolumeSize = size;
            }
            catch
            {
                if (ceSPEnableSecureApps.Checked)
                {
                    throw new Exception("You must specify a valid Secure Session App volume size");
                }
                else
                {
                    tkProfile.SoftwarePackageInstallation.SecureApps.VolumeSize = 4;
                    tkProfile.SoftwarePackageInstallation.SecureApps.VolumeSizeIsMB = false;
                }
            }
 
            tkProfile.SoftwarePackageInstallation.SecureApps.VolumeLabel = teSPSAVolumeLabel.Text;
            tkProfile.SoftwarePackageInstallation.SecureApps.MountPoint = teSPSAMountPoint.Text;
        }

        public override IEnumerable<ProfileValidationAction> GetProfileValidators()
        {
            // One rule is returned for the WriteFilterSecureApps group.
            return new[]
            {
                new ProfileValidationAction
                {
                    Group = ValidationActionGroup.WriteFilterSecureApps,
                    Type = ValidationActionType.Required,
                    Text = "Disable secure session apps",
                    Validator = (profile) => ceSPEnableSecureApps.Checked && profile.EndPointSecurity.WriteFilter.Enabled.Enabled,
                    Action = (profile) =>
                    {
                        // Clears both the checkbox and the profile flag, so the UI and the profile
                        // agree without needing another save.
                        ceSPEnableSecureApps.Checked = false;
                        profile.SoftwarePackageInstallation.SecureApps.Enabled = false;
                    }
                }
            };
        }

        /// <summary>
        /// The two refresh sub-options are enabled only while refresh installs are allowed.
        /// </summary>
        private void ceSPIDontInstallOnProfileRefresh_CheckedChanged(object sender, EventArgs e)
        {
            ceSPIInstallOnProfileRefreshWhenUIRunning.Enabled = !ceSPIDontInstallOnProfileRefresh.Checked;
            ceSPIDontInstallWhenNotLoggdOn.Enabled = !ceSPIDontInstallOnProfileRefresh.Checked;
        }

        /// <summary>
        /// This handler and ceSPINoPackageListCantDefer_CheckedChanged disable each other's
        /// checkbox, so the user can check at most one of them.
        /// </summary>
        private void ceSPIDeferInstallation_CheckedChanged(object sender, EventArgs e)
        {
            teSPIDeferInstallation.Enabled = ceSPIDeferInstallation.Checked;
            lcSPIDeferInstallation.Enabled = ceSPIDeferInstallation.Checked;
            ceSPINoPackageListCantDefer.Enabled = !ceSPIDeferInstallation.Checked;
        }

        /// <summary>
        /// Forcing the box to checked runs its own handler, which in turn disables the two refresh
        /// sub-options.
        /// </summary>
        private void ceSPIInstallOnUIStart_CheckedChanged(object sender, EventArgs e)
        {
            if (ceSPIInstallOnUIStart.Checked || ceSPIInstallOnUIEnd.Checked)
            {
                ceSPIDontInstallOnProfileRefresh.Checked = true;
                ceSPIDontInstallOnProfileRefresh.Enabled = false;
            }
            else
            {
                ceSPIDontInstallOnProfileRefresh.Enabled = true;
            }
        }

        /// <summary>
        /// Repeats the UI start rule, because either box alone is enough to lock the refresh
        /// option.
        /// </summary>
        private void ceSPIInstallOnUIEnd_CheckedChanged(object sender, EventArgs e)
        {
            if (ceSPIInstallOnUIStart.Checked || ceSPIInstallOnUIEnd.Checked)
            {
                ceSPIDontInstallOnProfileRefresh.Checked = true;
                ceSPIDontInstallOnProfileRefresh.Enabled = false;
            }
            else
            {
                ceSPIDontInstallOnProfileRefresh.Enabled = true;
            }       
        }

        /// <summary>
        /// Checking this disables the defer checkbox without changing its Checked value.
        /// </summary>
        private void ceSPINoPackageListCantDefer_CheckedChanged(object sender, EventArgs e)
        {
            ceSPIDeferInstallation.Enabled = !ceSPINoPackageListCantDefer.Checked;
        }

        /// <summary>
        /// All secure-apps inputs and their labels follow the enable box. The designer starts them
        /// disabled.
        /// </summary>
        private void ceSPEnableSecureApps_CheckedChanged(object sender, EventArgs e)
        {
            lcSPSA1.Enabled = ceSPEnableSecureApps.Checked;
            lcSPSA2.Enabled = ceSPEnableSecureApps.Checked;
            lcSPSA3.Enabled = ceSPEnableSecureApps.Checked;

            teSPSAVolumeSize.Enabled = ceSPEnableSecureApps.Checked;
            teSPSAVolumeLabel.Enabled = ceSPEnableSecureApps.Checked;
            teSPSAMountPoint.Enabled = ceSPEnableSecureApps.Checked;
            cbeSPSAVolumeSizeType.Enabled = ceSPEnableSecureApps.Checked;
        }
    }
}
