/*
 * Accepts the typed text only if it matches the salted hash stored as the profile's unlock
 * password, then exposes it as AcceptedCode and closes with OK. A wrong entry shows an alert,
 * clears the box and disables Ok. Return in the box presses Ok when it is enabled.
 */
using DevExpress.XtraEditors;
using System;
using System.Windows.Forms;
using ThinKiosk.Common;
using ThinKiosk.Resources.Language;
using PrileRex.Core.Security;

namespace ThinKiosk.Resources.Dialogs
{
    public partial class frmUnlock : DevExpress.XtraEditors.XtraForm
    {
        public string AcceptedCode { get; private set; }

        public frmUnlock()
        {
            InitializeComponent();
        }

        public frmUnlock(bool centerParent)
        {
            InitializeComponent();
            // Otherwise the start position comes from the form's resources.
            if (centerParent) StartPosition = FormStartPosition.CenterParent;
        }

        private void frmUnlock_Load(object sender, EventArgs e)
        {
            teUnlockPassword.Focus();
        }

        private void btnOk_Click(object sender, EventArgs e)
        {
            // The stored profile value is passed first and the typed text second.
            if (Squiggles.CompareHashWithSalt(Globals.TKProfile.Administration.UnlockPassword, teUnlockPassword.Text))
            {
                AcceptedCode = teUnlockPassword.Text;
                DialogResult = DialogResult.OK;
            }
            else
            {
                Utils.RaiseMsgBox(Strings.UnlockErrTitle, Strings.UnlockErrExt, MsgBoxType.w_Alert);
                teUnlockPassword.Text = "";
                teUnlockPassword.Focus();
                // Ok stays disabled until the next key press in the box re-enables it.
                btnOk.Enabled = false;
            }
        }

        private void btnCancel_Click(object sender, EventArgs e)
        {
            DialogResult = DialogResult.Cancel;
        }

        private void teUnlockPassword_KeyDown(object sender, KeyEventArgs e)
        {
            // KeyDown fires before the key's character is added, so typing "a" into an empty box
            // keeps Ok disabled; the following Return then sees "a", enables Ok and clicks it.
            btnOk.Enabled = teUnlockPassword.Text.Length == 0 ? false : true;

            if (e.KeyData == Keys.Return && btnOk.Enabled)
            {
                btnOk.PerformClick();
            }
        }
    }
}
