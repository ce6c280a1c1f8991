/*
 * Edits a profile's session security settings. These cover an idle action (a timeout in seconds, a
 * power action, and whether the idle timer waits until remote sessions end) and an action to run
 * when the kiosk closes. LoadProfile copies the stored values into the controls, and SaveProfile
 * validates them and writes them back. The two CheckedChanged handlers turn the dependent controls
 * on or off to match their checkbox. In both directions the radio index maps 0 to LogOff, 1 to
 * Reboot, 2 to Shutdown and 3 to Lock, so the switches here must stay in step with the radio item
 * order.
 */
using System;
using System.Linq;
using System.Windows.Forms;
using DevExpress.XtraEditors;
using DevExpress.XtraEditors.DXErrorProvider;
using DevExpress.XtraEditors.Repository;
using ThinKiosk.Configuration.Profile;
using PrileRex.Core.Products;

namespace ThinKiosk.Configuration.ProfileTabs
{
    /// <summary>
    /// Represents the profile tab for SessionSecurity
    /// </summary> 
    partial class SessionSecurity : Controls.ProfileTabControl
    {	
		/// <summary>
		/// Fixed at construction and used twice: to hide the close-action group and to skip saving
		/// it for products with the IsManager capability.
		/// </summary>
		private ProductType currentProduct;

        /// <summary>
        /// Initializes a new instance of <see cref="SessionSecurity"/> class
        /// </summary>
        public SessionSecurity(PrileRex.Core.Products.ProductType product)
        {
			currentProduct = product;

            InitializeComponent();

			// Has to follow InitializeComponent, which creates gcPowerOptions.
			gcPowerOptions.Visible = !PrileRex.Core.Products.ProductManager.IsEnabled(
				currentProduct, PrileRex.Core.Products.ProductCapabilities.IsManager);
        }

        /// <summary>
        /// Loads a profile
        /// </summary>
        /// <param name="tkProfile">The <see cref="TKProfile"/> to load from</param>       
        public override void LoadProfile(TKProfile tkProfile) {
            // Passes the bounds 0 and 86400 and the fallback 3600, the value the warning text says
            // is used when the stored time is invalid.
            Helper.LoadCheckEditValuePair(ceIdleAction, teIdleAction, tkProfile.ComputerSettings.SessionSecurity.PerformIdleAction, 0, 86400, 3600, "The device idle action time was invalid and has been set to 3600 seconds");

            // The action and the no-desktops flag are read only when the helper left the box
            // checked. Otherwise those controls keep their designer state.
            if (ceIdleAction.Checked)
            {
                switch (tkProfile.ComputerSettings.SessionSecurity.PerformIdleActionAction)
                {
                    case PowerAction.LogOff:
                        rgIdleAction.SelectedIndex = 0; 
                        break;
                    case PowerAction.Reboot:
                        rgIdleAction.SelectedIndex = 1; 
                        break;
                    case PowerAction.Shutdown:
                        rgIdleAction.SelectedIndex = 2;
                        break;
					case PowerAction.Lock:
						rgIdleAction.SelectedIndex = 3;
						break;
                    // An unknown enum value unchecks the box, and through
                    // ceIdleAction_CheckedChanged this also disables the dependent controls.
                    default:
                        Helper.AddLoadWarning("The configured idle action was invalid and has been disabled");
                        
                        rgIdleAction.SelectedIndex = 0;
                        ceIdleAction.Checked = false;
                        break;
                }
			
				// Runs even after the default case has unchecked the box, so the flag still shows
				// the stored value.
				ceIdleActionNoDesktops.Checked = tkProfile.ComputerSettings.SessionSecurity.IdleOnlyWithNoRemoteResources;
            }

            if (tkProfile.ComputerSettings.SessionSecurity.ThinKioskShutdownAction.Enabled)
            {
                this.ceThinKioskCloseAction.Checked = true;

                switch (tkProfile.ComputerSettings.SessionSecurity.ThinKioskShutdownAction.Data)
                {
                    case PowerAction.LogOff:
                        rgThinKioskCloseAction.SelectedIndex = 0; 
                        break;
                    case PowerAction.Reboot:
                        rgThinKioskCloseAction.SelectedIndex = 1; 
                        break;
                    case PowerAction.Shutdown:
                        rgThinKioskCloseAction.SelectedIndex = 2;
                        break;
					case PowerAction.Lock:
						rgThinKioskCloseAction.SelectedIndex = 3;
						break;
                    default:
                        Helper.AddLoadWarning("The configured shutdown action was invalid and has been disabled");
                        rgThinKioskCloseAction.SelectedIndex = 0;
                        ceThinKioskCloseAction.Checked = false;
                        break;
                }
            }
            else
            {
                // A disabled close action resets the radio group to its first item, so a later
                // save has a valid index.
                this.rgThinKioskCloseAction.SelectedIndex = 0;
                this.ceThinKioskCloseAction.Checked = false;
            }                       
        }

        /// <summary>
        /// Saves a profile
        /// </summary>
        /// <param name="tkProfile">The <see cref="TKProfile"/> to save all the settings to</param>
        public override void SaveProfile(TKProfile tkProfile) {
            // When the box is unchecked, nothing is written, and the profile's existing idle
            // values stay as they were.
            if (ceIdleAction.Checked)
            {
                if (string.IsNullOrEmpty(teIdleAction.Text))
                {
                    throw new Exception("You must specify a valid number of seconds for the idle action");
                }
                else
                {
                    // The catch also swallows the below-1 exception thrown inside it. Text such as
                    // "abc", "0", "-5" or a number too large for Int32 therefore all end in the
                    // same message.
                    try
                    {
                        int intIdleTimeout = Convert.ToInt32(teIdleAction.Text);
                        if (intIdleTimeout < 1)
                        {
                            throw new Exception("You must specify a valid number of seconds for the idle action");
                        }
                        tkProfile.ComputerSettings.SessionSecurity.PerformIdleAction
                            = new ValueBool<int>(true, intIdleTimeout);
                    }
                    catch
                    {
                        throw new Exception("You must specify a valid number of seconds for the idle action");
                    }
                }

                // An index of -1, meaning nothing is selected, falls to the default case and
                // aborts the save.
                switch (rgIdleAction.SelectedIndex)
                {
                    case 0: tkProfile.ComputerSettings.SessionSecurity.PerformIdleActionAction = PowerAction.LogOff; break;
                    case 1: tkProfile.ComputerSettings.SessionSecurity.PerformIdleActionAction = PowerAction.Reboot; break;
                    case 2: tkProfile.ComputerSettings.SessionSecurity.PerformIdleActionAction = PowerAction.Shutdown; break;
					case 3: tkProfile.ComputerSettings.SessionSecurity.PerformIdleActionAction = PowerAction.Lock; break;
                    default: throw new Exception("An invalid device idle action was configured");
                }

                tkProfile.ComputerSettings.SessionSecurity.IdleOnlyWithNoRemoteResources = this.ceIdleActionNoDesktops.Checked;
            }

            // These defaults are written whenever the close action is off or hidden: disabled,
            // with LogOff.
            PowerAction tkPowerAction = PowerAction.LogOff;
            bool blnEnabled= false;
			// For IsManager products, the close action is always saved as disabled, whatever the
			// hidden checkbox holds.
			if (!PrileRex.Core.Products.ProductManager.IsEnabled(
				currentProduct, PrileRex.Core.Products.ProductCapabilities.IsManager) && this.ceThinKioskCloseAction.Checked)
            {
                switch (rgThinKioskCloseAction.SelectedIndex)
                {
                    case 0: tkPowerAction = PowerAction.LogOff; break;
                    case 1: tkPowerAction = PowerAction.Reboot; break;
                    case 2: tkPowerAction = PowerAction.Shutdown; break;
					case 3: tkPowerAction = PowerAction.Lock; break;
                    default: throw new Exception("The configured close action was invalid");
                }

                blnEnabled = true;                
            }
            // The whole value is replaced on every save, so any previously stored action is
            // overwritten.
            tkProfile.ComputerSettings.SessionSecurity.ThinKioskShutdownAction
                    = new ValueBool<PowerAction>(blnEnabled, tkPowerAction);
        }

        /// <summary>
        /// Also fires when LoadProfile sets Checked, which keeps the dependent controls in line
        /// with loaded data.
        /// </summary>
        private void ceIdleAction_CheckedChanged(object sender, EventArgs e)
        {
            teIdleAction.Enabled = this.ceIdleAction.Checked;
            rgIdleAction.Enabled = this.ceIdleAction.Checked;
            ceIdleActionNoDesktops.Enabled = this.ceIdleAction.Checked;
        }

        /// <summary>
        /// The radio group is usable only while its checkbox is ticked, matching its designer
        /// default of disabled.
        /// </summary>
        private void ceThinKioskCloseAction_CheckedChanged(object sender, EventArgs e)
        {
            rgThinKioskCloseAction.Enabled = this.ceThinKioskCloseAction.Checked;
        }
    }
}
