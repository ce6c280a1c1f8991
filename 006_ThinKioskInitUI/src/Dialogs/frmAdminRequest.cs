/*
 * Shows a top-most warning for a pending admin action and lets the user accept or cancel it,
 * accepting on their behalf once a countdown runs out. The constructor fixes the action, Load
 * picks the message and starts the one-second timer, and each tick advances the progress bar until
 * the timeout forces the same OK path as the OK button. Callers read DialogResult, and TimedOut
 * tells an automatic acceptance apart from a click.
 */
using System;
using System.Windows.Forms;

using DevExpress.XtraEditors;

using ThinKiosk.Configuration;
using ThinKiosk.Init.UI.Language;
using ThinKiosk.Init.UI.Properties;

using PrileRex.Management.Interface;

namespace ThinKiosk.Init.UI.Dialogs
{
    public partial class frmAdminRequest : XtraForm
    {
        public bool TimedOut { get; private set; }
        private readonly AdminAction _actionType;
        /// <summary>
        /// Number of ticks counted so far; it starts at zero and only the timer raises it.
        /// </summary>
        private int countdown;
        /// <summary>
        /// Measured in timer ticks, which are one second apart, and also used as the progress bar
        /// maximum.
        /// </summary>
        private int timeout = 10;

        public frmAdminRequest(AdminAction actionType)
        {
            _actionType = actionType;
            InitializeComponent();
            // Closing the form any way other than OK or the countdown reports Cancel.
            DialogResult = DialogResult.Cancel;
        }

        private void frmAdminRequest_Load(object sender, EventArgs e)
        {
            // Any other AdminAction keeps the label text set in the designer.
            switch (_actionType)
            {
                case AdminAction.Lockdown:
                    lblWarningMSG.Text = Strings.AdminRefresh;
                    break;
                case AdminAction.Logoff:
                    lblWarningMSG.Text = Strings.AdminLogoff;
                    break;
                case AdminAction.Restart:
                    lblWarningMSG.Text = Strings.AdminRestart;
                    break;
                case AdminAction.Shutdown:
                    lblWarningMSG.Text = Strings.AdminShutdown;
                    break;
                case AdminAction.VNC:
                    lblWarningMSG.Text = Strings.AdminRemoteControl;
                    Text = Strings.AdminRemoteControlTitle;
                    // Only the remote-control case changes the title and hides the extra label.
                    lblextended.Visible = false;
                    break;
            }

            // The texts name the product through its macros.
            this.ExpandMacros();

            pbcProgress.Properties.Maximum = timeout;
            tmrPowerWarning.Enabled = true;
            TopMost = true;
        }

        private void tmrPowerWarning_Tick(object sender, EventArgs e)
        {
            // Runs on every tick, so the dialog keeps coming back in front of other windows while
            // it waits.
            BringToFront();

            // With timeout 10, ticks 1 to 11 raise countdown from 0 to 11, and tick 12 finds 11 >
            // 10 and accepts, so acceptance comes on the twelfth second.
            if (countdown <= timeout)
            {
                countdown++;
                pbcProgress.EditValue = countdown;
            }
            else
            {
                // Set before closing so callers can see it once the dialog returns.
                TimedOut = true;
                // Stopping first keeps a later tick from accepting a second time while the form
                // closes.
                tmrPowerWarning.Stop();
                OnAcceptDialog();
            }
        }

        private void OnAcceptDialog()
        {
            DialogResult = DialogResult.OK;
            Close();
        }

        private void sbOk_Click(object sender, EventArgs e)
        {
            OnAcceptDialog();
        }

        private void sbCancel_Click(object sender, EventArgs e)
        {
            DialogResult = DialogResult.Cancel;
            Close();
        }

        private void frmAdminRequest_Shown(object sender, EventArgs e)
        {
            TopMost = true;
            BringToFront();
        }
    }
}
