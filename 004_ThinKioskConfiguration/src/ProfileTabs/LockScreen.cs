/*
 * Lock screen settings of a profile are shown as check boxes: LoadProfile copies them in,
 * SaveProfile writes them back. The enable box greys out the three allow boxes and their caption
 * through one handler.
 */
using System;
using System.Windows.Forms;
using ThinKiosk.Configuration.Controls;
using ThinKiosk.Configuration.Profile;
using PrileRex.Core.Products;

namespace ThinKiosk.Configuration.ProfileTabs
{
    internal partial class LockScreen : ProfileTabControl
    {
        public LockScreen(ProductType product)
        {
            InitializeComponent();

            // Without the Policies capability only the licence note is shown; the check boxes stay
            // editable.
            if (!ProductManager.IsEnabled(product, ProductCapabilities.Policies))
            {
                lblLSEntPlusRequired.Visible = true;
            }

        }

        public override void LoadProfile(TKProfile tkProfile)
        {
            ceLSEnable.Checked = tkProfile.ComputerSettings.LockScreen.Enabled;
            // Setting Checked raises CheckedChanged only when the value changes, so the handler is
            // called directly to match the dependent controls to the loaded value either way.
            ceLSEnable_CheckedChanged(null, null);

            ceLSAllowLogoff.Checked = tkProfile.ComputerSettings.LockScreen.AllowLogoff;
            ceLSAllowShutdown.Checked = tkProfile.ComputerSettings.LockScreen.AllowShutdown;
            ceLSAllowRestart.Checked = tkProfile.ComputerSettings.LockScreen.AllowRestart;
        }

        public override void SaveProfile(TKProfile tkProfile)
        {
            tkProfile.ComputerSettings.LockScreen.Enabled = ceLSEnable.Checked;
            tkProfile.ComputerSettings.LockScreen.AllowLogoff = ceLSAllowLogoff.Checked;
            tkProfile.ComputerSettings.LockScreen.AllowShutdown = ceLSAllowShutdown.Checked;
            tkProfile.ComputerSettings.LockScreen.AllowRestart = ceLSAllowRestart.Checked;
        }

        public override void UpdateProfile(string name, object value)
        {
            base.UpdateProfile(name, value);

            // Only this exact path is handled here; its value must be a boxed bool or the cast
            // throws.
            if (name.Equals(@"ComputerSettings.LockScreen.Enabled"))
                ceLSEnable.Checked = (bool)value;
        }        

        /// <summary>
        /// Each dependent control follows the enable box.
        /// </summary>
        private void ceLSEnable_CheckedChanged(object sender, EventArgs e)
        {
            ceLSAllowLogoff.Enabled = ceLSEnable.Checked;
            ceLSAllowShutdown.Enabled = ceLSEnable.Checked;
            ceLSAllowRestart.Enabled = ceLSEnable.Checked;
            lcLockOptions.Enabled = ceLSEnable.Checked;
        }

    }
}
